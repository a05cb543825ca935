' A form that closes on request or, once the user picks a path, passes that path to SaveGrid to
' write tab-separated UTF-8 text.
Imports ComFun.ModuleCommonFunction

Namespace User
Public Class frmBatchCheck
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Members take the default values 0, 1 and 2 in declaration order, so reordering them changes
    ''' each value.
    ''' </summary>
    Friend Enum Enum_BatchCheckCol
        EntryNo
        RecID
        Remark
    End Enum

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim fFileShow As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Dim strFile As String = ""

        With fFileShow
            .Title = "保存批量审核结果"
            .AddExtension = True
            ' CheckFileExists is off so a new file name can be chosen, and OverwritePrompt asks
            ' before an existing file is replaced.
            .CheckFileExists = False
            .OverwritePrompt = True
            .Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
            ' On cancel strFile stays empty, so the check below returns without saving.
            If (.ShowDialog = DialogResult.OK) Then
                strFile = .FileName
            Else
                .Dispose()
            End If
        End With

        If (IsEmptyStr(strFile)) Then Return
        fFileShow = Nothing
        vs.SaveGrid(strFile, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, System.Text.Encoding.UTF8)
    End Sub
End Class
End Namespace
