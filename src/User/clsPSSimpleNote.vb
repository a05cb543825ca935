' A base class for simple lookup records, each a number and name pair stored as one row of a
' database table. The subclass's SetTableField supplies the table and column names during
' construction, and all values live in the inherited property bag. DoAction asks for a name and
' adds, renames or deletes the row with text SQL, checking for duplicates first. The fill methods
' load the whole table into a ListBox, an UltraComboEditor or a delimited string, using NewInstace
' to create one object per row, and ShowList opens frmSimpleList over a fresh instance and passes
' back the number that was picked.
Imports ComFun
Imports ComFun.ModuleEnum
Imports ComFun.ModuleCommonFunction
Imports System.Data.SqlClient


Namespace User
Public MustInherit Class clsPSSimpleNote
    Inherits ComFun.clsPSObject
    Implements User.BraviLin.IPSSimpleNote

    Public Property Editable() As Boolean Implements User.BraviLin.IPSSimpleNote.Editable
        Get
            Return PropertyValue("Editable")
        End Get
        Set(ByVal Value As Boolean)
            PropertyValue("Editable") = Value
        End Set
    End Property

    Public Property RecNoFieldName() As String Implements User.BraviLin.IPSSimpleNote.RecNoFieldName
        Get
            Return PropertyValue("RecNoFieldName")
        End Get
        Set(ByVal Value As String)
            PropertyValue("RecNoFieldName") = Value
        End Set
    End Property

    Public Property RecNameFieldName() As String Implements User.BraviLin.IPSSimpleNote.RecNameFieldName
        Get
            Return PropertyValue("RecNameFieldName")
        End Get
        Set(ByVal Value As String)
            PropertyValue("RecNameFieldName") = Value
        End Set
    End Property

    Public Property TableName() As String Implements User.BraviLin.IPSSimpleNote.TableName
        Get
            Return PropertyValue("TableName")
        End Get
        Set(ByVal Value As String)
            PropertyValue("TableName") = Value
        End Set
    End Property

    Public Property ListFormCaption() As String Implements User.BraviLin.IPSSimpleNote.ListFormCaption
        Get
            Return PropertyValue("ListFormCaption")
        End Get
        Set(ByVal Value As String)
            PropertyValue("ListFormCaption") = Value
        End Set
    End Property

    Public Property TM_Title() As String Implements User.BraviLin.IPSSimpleNote.TM_Title
        Get
            Return PropertyValue("TM_Title")
        End Get
        Set(ByVal Value As String)
            PropertyValue("TM_Title") = Value
        End Set
    End Property

    Public Property TypeNo() As Integer Implements User.BraviLin.IPSSimpleNote.TypeNo
        Get
            Return PropertyValue("TypeNo")
        End Get
        Set(ByVal Value As Integer)
            ' Returning early on an equal value means Modified is set only on a real change.
            If Value.Equals(TypeNo) Then Exit Property
            PropertyValue("TypeNo") = Value
            Modified = True
        End Set
    End Property

    Public Property TypeName() As String Implements User.BraviLin.IPSSimpleNote.TypeName
        Get
            Return PropertyValue("TypeName")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(TypeName) Then Exit Property
            PropertyValue("TypeName") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Add and Modify both ask for a name first, and each action checks the table before it writes;
    ''' the return value is True only when the database write succeeded.
    ''' </summary>
    Public Function DoAction(ByVal eAction As Enum_Action) As Boolean Implements User.BraviLin.IPSSimpleNote.DoAction
        Dim str As String = ""
        ' The prompt is prefilled with the current TypeName and allows 100 characters; empty input
        ' cancels with False, and Drop never prompts.
        If eAction = Enum_Action.Add Or eAction = Enum_Action.Modify Then
            str = InputText("请输入记录内容：", Me.ListFormCaption, Me.TypeName, 100)
            If IsEmptyStr(str) Then Return False
        End If
        Dim sqlstr As String = ""
        Select Case eAction
            Case Enum_Action.Add
                ' Single quotes in the name are doubled so they stay inside the SQL literal.
                sqlstr = String.Format("Select * From {0} Where {1} = '{2}' ", Me.TableName, Me.RecNameFieldName, str.Replace("'", "''"))
                ' Any result other than RecordExist or Failed is treated as "no duplicate" and the
                ' insert goes ahead.
                Select Case ExistsRecord2(sqlstr)
                    Case Enum_ExistsRecord.RecordExist
                        AlertError("记录名称 '" & str & "' 已经存在，请重新输入。")
                        Return False
                    Case Enum_ExistsRecord.Failed
                        Return False
                    Case Else
                        sqlstr = String.Format("Insert Into {0} (" & Me.RecNameFieldName & ") Values('{1}') ", Me.TableName, str.Replace("'", "''"))
                        ' A second statement in the same batch copies @@Identity into an output
                        ' parameter named after RecNoFieldName, e.g. "ID" gives "@ID".
                        sqlstr = String.Format("{0} Select @{1} = @@Identity ", sqlstr, Me.RecNoFieldName)
                        Dim sqlCmd As New SqlCommand(sqlstr)
                        sqlCmd.CommandType = CommandType.Text
                        Dim param As SqlParameter = sqlCmd.Parameters.Add(String.Format("@{0}", Me.RecNoFieldName), SqlDbType.Int)
                        param.Direction = ParameterDirection.Output
                        ' On success, parameter 0 is that output parameter and holds the new row
                        ' number, which becomes TypeNo.
                        If ExecuteCommand(sqlCmd, True) Then
                            Me.TypeNo = sqlCmd.Parameters(0).Value
                            Me.TypeName = str
                            Return True
                        Else
                            Return False
                        End If
                End Select

            Case Enum_Action.Modify
                ' A rename needs the row for the current TypeNo to exist first.
                sqlstr = String.Format("Select * from {0} Where {1} = {2} ", Me.TableName, Me.RecNoFieldName, Me.TypeNo)
                If ExistsRecord2(sqlstr) <> Enum_ExistsRecord.RecordExist Then
                    AlertError("记录不存在，不能修改。")
                    Return False
                End If
                ' Rows with the same TypeNo are excluded, so setting a record's name to its
                ' current value is not counted as a duplicate.
                sqlstr = String.Format("Select * from {0} Where {1} <>  {2} And {3} = '{4}' ", _
                                                                                                                 Me.TableName, Me.RecNoFieldName, Me.TypeNo, Me.RecNameFieldName, str.Replace("'", "''"))
                Select Case ExistsRecord2(sqlstr)
                    Case Enum_ExistsRecord.RecordExist
                        Alert("记录名称 '" & str & "' 已经存在，请重新输入。")
                        Return False
                    Case Enum_ExistsRecord.Failed
                        Return False
                    Case Else
                        sqlstr = String.Format("Update {0} Set {1} = '{2}' Where {3} = {4}", Me.TableName, Me.RecNameFieldName, str.Replace("'", "''"), Me.RecNoFieldName, Me.TypeNo)
                        If ExecuteCommand(sqlstr) Then
                            Me.TypeName = str
                            Return True
                        Else
                            Return False
                        End If
                End Select

            Case Enum_Action.Drop
                ' Deleting checks that the row exists and leaves TypeNo and TypeName unchanged in
                ' memory.
                sqlstr = String.Format("Select * from {0} Where {1} = {2} ", Me.TableName, Me.RecNoFieldName, Me.TypeNo)
                If ExistsRecord2(sqlstr) <> Enum_ExistsRecord.RecordExist Then
                    Alert("记录不存在，不能删除。")
                    Return False
                End If
                sqlstr = String.Format("Delete from {0} Where {1} = {2} ", Me.TableName, Me.RecNoFieldName, Me.TypeNo)
                Return ExecuteCommand(sqlstr)

            Case Else
                Alert("Invalid operation parameter.")
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rows (1,"A") and (2,"B") give "项目名称|#1;A|#2;B", with a leading "|" added when bEditable;
    ''' display-only gives "A|B", or "|A|B" when bEditable. A failed query returns "".
    ''' </summary>
    Public Function ComboList(Optional ByVal bEditable As Boolean = False, Optional ByVal IsOnlyDisplayText As Boolean = False) As String
        Dim sqlstr As String = String.Format("Select * From {0} ", Me.TableName)
        Dim ds As DataSet = GetDataSet(sqlstr)
        If ds Is Nothing Then Return ""
        If ds.Tables.Count = 0 Then Return ""
        Dim strTemp As String = ""
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            strTemp &= "|"
            If Not IsOnlyDisplayText Then
                strTemp &= "#"
                strTemp &= ds.Tables(0).Rows(i).Item(Me.RecNoFieldName) & ";"
            End If
            strTemp &= ds.Tables(0).Rows(i).Item(Me.RecNameFieldName)
        Next
        If Not IsOnlyDisplayText Then
            strTemp = "项目名称" & strTemp
            If bEditable Then strTemp = "|" & strTemp
        Else
            If Microsoft.VisualBasic.Left(strTemp, 1) = "|" And Not bEditable Then
                strTemp = Microsoft.VisualBasic.Right(strTemp, Len(strTemp) - 1)
            End If
        End If
        Return strTemp
    End Function

    ''' <summary>
    ''' Reads column 0 as the number and column 1 as the name by position, so the table's first two
    ''' columns must be in that order. The ListBox shows TypeName because ToString returns it, and
    ''' the last row matching DefaultRecNo stays selected.
    ''' </summary>
    Public Function FillList(ByVal lst As ListBox, Optional ByVal DefaultRecNo As Integer = -1) As Boolean Implements User.BraviLin.IPSSimpleNote.FillList
        ' A missing ListBox leaves the default result, False.
        If lst Is Nothing Then Exit Function
        Dim sqlstr As String = String.Format("Select * From {0} ", Me.TableName)
        Dim ds As DataSet = GetDataSet(sqlstr)
        If ds Is Nothing Then Return False
        If ds.Tables.Count = 0 Then Return False
        Dim Items As ListBox.ObjectCollection = lst.Items
        Items.Clear()
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            Dim objRecord As User.BraviLin.IPSSimpleNote = Me.NewInstace
            objRecord.TypeNo = ds.Tables(0).Rows(i).Item(0)
            objRecord.TypeName = ds.Tables(0).Rows(i).Item(1)
            Items.Add(objRecord)
            If objRecord.TypeNo = DefaultRecNo Then
                lst.SelectedItem = objRecord
            End If
        Next
        Items = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Numbers and names are read by field name here. When bAddAll is set, value 0 labelled
    ''' "&lt;所有&gt;" comes first, and Items.Count-1 selects the row just added, so that extra entry
    ''' is allowed for.
    ''' </summary>
    Public Function Fillucmb(ByVal cmb As Infragistics.Win.UltraWinEditors.UltraComboEditor, Optional ByVal DefaultRecNo As Integer = -1, Optional ByVal bAddAll As Boolean = False) As Boolean
        If cmb Is Nothing Then Exit Function
        Dim sqlstr As String = String.Format("Select * From {0} ", Me.TableName)
        Dim ds As DataSet = GetDataSet(sqlstr)
        If ds Is Nothing Then Return False
        If ds.Tables.Count = 0 Then Return False
        Dim Items As Infragistics.Win.ValueListItemsCollection = cmb.Items
        Items.Clear()
        If bAddAll Then Items.Add(0, "<所有>")
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            Dim objRecord As User.BraviLin.IPSSimpleNote = Me.NewInstace
            objRecord.TypeNo = ds.Tables(0).Rows(i).Item(Me.RecNoFieldName)
            objRecord.TypeName = ds.Tables(0).Rows(i).Item(Me.RecNameFieldName)
            Items.Add(objRecord.TypeNo, objRecord.TypeName)
            If objRecord.TypeNo = DefaultRecNo Then
                cmb.SelectedIndex = Items.Count - 1
            End If
        Next
        Items = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Returns False if no row has that number; otherwise it sets TypeNo and TypeName through their
    ''' setters, which raise Modified when the values differ.
    ''' </summary>
    Public Function FillValue(ByVal TypeNo As Integer) As Boolean Implements User.BraviLin.IPSSimpleNote.FillValue
        Dim sqlstr As String = String.Format("Select * From {0} Where {1} = {2} ", Me.TableName, Me.RecNoFieldName, TypeNo)
        Dim ds As DataSet = GetDataSet(sqlstr)
        If ds Is Nothing Then Exit Function
        If ds.Tables.Count = 0 Then Exit Function
        If ds.Tables(0).Rows.Count = 0 Then Exit Function
        Me.TypeNo = TypeNo
        Me.TypeName = ds.Tables(0).Rows(0).Item(Me.RecNameFieldName)
        Return True
    End Function

    ''' <summary>
    ''' RecNo is ByRef: its value seeds the form's record, and it is overwritten only when the
    ''' dialog closes with OK.
    ''' </summary>
    Public Sub ShowList(Optional ByVal bLookup As Boolean = False, Optional ByRef RecNo As Integer = -1) Implements User.BraviLin.IPSSimpleNote.ShowList
        Dim frm As New frmSimpleList
        With frm
            .Lookup = bLookup
            .Title = Me.TM_Title
            .cRecord = NewInstace()
            .cRecord.TypeNo = RecNo
            .Text = ListFormCaption
            If .ShowDialog = DialogResult.OK Then
                RecNo = .cRecord.TypeNo
            End If
        End With
        frm.Dispose()
        frm = Nothing
    End Sub

    Public Function ValidRecord(ByVal TypeNo As Integer) As Boolean Implements User.BraviLin.IPSSimpleNote.ValidRecord
        Return CheckIDNo(Me.TableName, Me.RecNoFieldName, TypeNo)
    End Function

    Public Function ValidRecord(ByVal TypeName As String) As Boolean Implements User.BraviLin.IPSSimpleNote.ValidRecord
        Return CheckIDNo(Me.TableName, Me.RecNameFieldName, TypeName)
    End Function

    ''' <summary>
    ''' Returns "" when the lookup yields Nothing or raises an error (which is also shown through
    ''' AlertError).
    ''' </summary>
    Public Function GetRecNameFromNo(ByVal RecNo As Integer) As String Implements User.BraviLin.IPSSimpleNote.GetRecNameFromNo
        Try
            Dim obj As Object = GetFieldValue(Me.TableName, Me.RecNameFieldName, Me.RecNoFieldName, RecNo)
            If obj Is Nothing Then
                Return ""
            Else
                Return obj
            End If
        Catch ex As Exception
            AlertError(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when no number is found or the lookup fails.
    ''' </summary>
    Public Function GetRecNoFromName(ByVal RecName As String) As Integer Implements User.BraviLin.IPSSimpleNote.GetRecNoFromName
        Try
            Dim obj As Object = GetFieldValue(Me.TableName, Me.RecNoFieldName, Me.RecNameFieldName, RecName)
            If obj Is Nothing Then
                Return 0
            Else
                Return obj
            End If
        Catch ex As Exception
            AlertError(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Used by FillList, Fillucmb and ShowList to create an empty record of the concrete type for
    ''' each row or form.
    ''' </summary>
    Protected MustOverride Function NewInstace() As User.BraviLin.IPSSimpleNote Implements User.BraviLin.IPSSimpleNote.NewInstace
    ''' <summary>
    ''' Called from the base constructor before the subclass constructor body runs, so it must not
    ''' depend on fields that the subclass constructor sets.
    ''' </summary>
    Protected MustOverride Sub SetTableField()

    Public Overrides Function ToString() As String
        Return Me.TypeName
    End Function

    ''' <summary>
    ''' The keys are registered before SetTableField runs, so the subclass can overwrite TableName
    ''' and the field names through the property setters.
    ''' </summary>
    Public Sub New()
        AddProp("Editable", True)
        AddProp("TableName", "")
        AddProp("RecNoFieldName", "")
        AddProp("RecNameFieldName", "")
        AddProp("ListFormCaption", "")
        AddProp("TM_Title", "")
        AddProp("TypeNo", 0)
        AddProp("TypeName", "")
        SetTableField()
    End Sub
End Class

End Namespace
