using System;
using System.Windows.Forms;

namespace User
{
    //Show or hide the columns of StorageInterface's history grid (the logic stands in HideColumns)
    public partial class HideColumnsS1 : HideColumns
    {
        public HideColumnsS1() : base("HideColumnsS1", () => StorageInterface.dgcopy1, () => Main.storagehistory1)
        {
        }
    }
}
