Namespace User
''' <summary>
''' The list window of the user diary (pbUserDaily, clsUserDiary): the record list with the
''' diary's columns and selection.
''' </summary>
Public Class frmUserDiary
    Inherits frmRecordListForm
End Class
End Namespace
