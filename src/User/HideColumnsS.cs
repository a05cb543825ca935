using System;
using System.Windows.Forms;

namespace User
{
    //Show or hide the columns of StorageInterface's items grid (the logic stands in HideColumns)
    public partial class HideColumnsS : HideColumns
    {
        public HideColumnsS() : base("HideColumnsS", () => StorageInterface.dgcopy, () => Main.storagedata1)
        {
        }
    }
}
