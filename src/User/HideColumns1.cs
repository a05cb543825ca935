using System;
using System.Windows.Forms;

namespace User
{
    //Show or hide the columns of DataInterface's history grid (the logic stands in HideColumns)
    public partial class HideColumns1 : HideColumns
    {
        public HideColumns1() : base("HideColumns1", () => DataInterface.dgcopy1, () => Main.dghistory1)
        {
        }
    }
}
