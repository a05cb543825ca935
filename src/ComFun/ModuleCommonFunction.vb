' ComFun: the maker's common library (messages, data access, serialisation, profile, grid helpers).
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text

Namespace ComFun

    ''' <summary>The connection and the logged-in user.</summary>
    Public Class clsDataParam
        Public DirectAccess As Boolean = True
        Public Server As String
        Public Database As String
        Public User As String
        Public Password As String
        Public LoginUserNo As Integer
        Public LoginUserID As String = ""
        Public LoginPassword As String = ""
        Public SoftSerialNo As String = ""
        Public SoftRegisterName As String = ""

        ''' <summary>Reads the connection from the profile (section "Database"); it points at this machine unless set.</summary>
        Public Sub New()
            ' Each value is read from the per-user profile file when the object is built. A later
            ' WriteProKeyValue does not change an instance that already exists; only a new
            ' clsDataParam, or setting the fields, picks up the new values.
            Server = GetProKeyValue("Database", "Server", "127.0.0.1,14330")
            Database = GetProKeyValue("Database", "Database", "UserRight")
            User = GetProKeyValue("Database", "User", "sa")
            Password = GetProKeyValue("Database", "Password", "StandIn-1")
        End Sub

        ''' <summary>
        ''' The getter rebuilds the string from the four fields on every read. The setter parses any
        ''' connection string through SqlConnectionStringBuilder and keeps only the server, catalog,
        ''' user and password. Any other keywords in the assigned value are dropped, and the getter
        ''' never emits them.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return "Data Source=" & Server & ";Initial Catalog=" & Database & ";User ID=" & User & ";Password=" & Password
            End Get
            Set(ByVal value As String)
                Dim b As New SqlConnectionStringBuilder(value)
                Server = b.DataSource
                Database = b.InitialCatalog
                User = b.UserID
                Password = b.Password
            End Set
        End Property
    End Class

    Public Module ModuleCommonFunction

        ''' <summary>
        ''' Holds the module-wide connection settings. Every data call below builds a new connection
        ''' from its ConnectionString, so changing its fields affects the next call. It is created
        ''' when the module is first used, and that reads the profile.
        ''' </summary>
        Public CurDataParam As New clsDataParam

        ''' <summary>When set, messages go here instead of a message box (the answer is returned).</summary>
        Public MessageHandler As Func(Of String, MsgBoxStyle, MsgBoxResult)

        ''' <summary>
        ''' Every message helper below goes through here. When MessageHandler is set, it gets the
        ''' text and style, and its answer is returned unchanged. Otherwise a message box titled
        ''' with the application's product name is shown.
        ''' </summary>
        Private Function ShowMessage(ByVal msg As String, ByVal style As MsgBoxStyle) As MsgBoxResult
            If MessageHandler IsNot Nothing Then Return MessageHandler(msg, style)
            Return MsgBox(msg, style, Application.ProductName)
        End Function

        Public Sub Alert(ByVal msg As String)
            ShowMessage(msg, MsgBoxStyle.Information)
        End Sub

        Public Sub AlertError(ByVal msg As String)
            ShowMessage(msg, MsgBoxStyle.Critical)
        End Sub

        Public Sub AlertError(ByVal ex As Exception)
            ShowMessage(ex.Message, MsgBoxStyle.Critical)
        End Sub

        Public Function Confirm(ByVal msg As String, Optional ByVal defaultYes As Boolean = True) As Boolean
            ' Combines Yes/No buttons, a question icon and the chosen default button. Only a Yes
            ' result gives True, so a MessageHandler that returns anything else counts as No.
            Return ShowMessage(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or If(defaultYes, MsgBoxStyle.DefaultButton1, MsgBoxStyle.DefaultButton2)) = MsgBoxResult.Yes
        End Function

        Public Function ConfirmCancel(ByVal msg As String, Optional ByVal defaultYes As Boolean = True) As MsgBoxResult
            ' Returns the raw result, so the caller can tell Yes, No and Cancel apart.
            Return ShowMessage(msg, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or If(defaultYes, MsgBoxStyle.DefaultButton1, MsgBoxStyle.DefaultButton2))
        End Function

        Public Function InputText(ByVal prompt As String, Optional ByVal title As String = "", Optional ByVal defaultText As String = "", Optional ByVal maxLength As Integer = 0) As String
            Dim s As String = InputBox(prompt, title, defaultText)
            ' InputBox returns an empty string when the prompt is cancelled, so a cancel and an
            ' empty entry look alike. A maxLength of zero or less means no cut. For example,
            ' maxLength 3 with the input "abcdef" gives "abc".
            If maxLength > 0 AndAlso s.Length > maxLength Then s = s.Substring(0, maxLength)
            Return s
        End Function

        ''' <summary>
        ''' Nothing, DBNull and any value whose text is blank after Trim count as empty. A number
        ''' such as 0 is not empty, because its text is "0".
        ''' </summary>
        Public Function IsEmptyStr(ByVal value As Object) As Boolean
            If value Is Nothing OrElse IsDBNull(value) Then Return True
            Return Trim(value.ToString()) = ""
        End Function

        Public Function IsNull(ByVal value As Object) As Boolean
            Return value Is Nothing OrElse IsDBNull(value)
        End Function

        ''' <summary>Trims spaces, full-width spaces included.</summary>
        Public Function TrimB(ByVal s As String) As String
            If s Is Nothing Then Return ""
            ' vbTab(0) takes the tab character out of the string constant. Tabs, ASCII spaces and
            ' full-width spaces (U+3000) are therefore removed from both ends, and Nothing becomes
            ' "".
            Return s.Trim(" "c, ChrW(&H3000), vbTab(0))
        End Function

        ''' <summary>Simplified to Traditional Chinese when the system asks for it; this system shows Simplified.</summary>
        Public Function Map_S_T(ByVal s As String) As String
            ' Returns its input unchanged.
            Return s
        End Function

        ''' <summary>The value, or for DBNull/Nothing the default of the given type or the given default.</summary>
        Public Function vDBNull(ByVal value As Object, ByVal typeOrDefault As Object) As Object
            ' A value that is not null comes back as it is, even when its type differs from the
            ' one asked for. When typeOrDefault is not a Type, it is itself the fallback, so
            ' vDBNull(DBNull.Value, 5) gives 5.
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then Return value
            Dim t As Type = TryCast(typeOrDefault, Type)
            If t Is Nothing Then Return typeOrDefault
            If t Is GetType(String) Then Return ""
            ' Dates fall back to a fixed date rather than Date's default value. Callers testing
            ' for a blank date must compare against this same value.
            If t Is GetType(Date) Then Return New Date(1900, 1, 1)
            If t Is GetType(Byte()) Then Return Nothing
            ' Other value types get their zero value, so GetType(Integer) gives 0 and
            ' GetType(Boolean) gives False. Reference types other than String and Byte() fall
            ' through to Nothing.
            If t.IsValueType Then Return Activator.CreateInstance(t)
            Return Nothing
        End Function

        Public Function NewConnection() As SqlConnection
            ' Each call makes a new connection that is not yet open. The caller owns it and must
            ' dispose it; the methods below do so with Using.
            Return New SqlConnection(CurDataParam.ConnectionString)
        End Function

        ''' <summary>Runs a batch; one table per result. Nothing on error.</summary>
        Public Function GetDataSet(ByVal sql As String) As DataSet
            Try
                Using cn As SqlConnection = NewConnection()
                    Dim da As New SqlDataAdapter(sql, cn)
                    Dim ds As New DataSet
                    ' Fill opens and closes the connection by itself, so no Open call is needed.
                    ' Each result set of the batch becomes one table, named Table, Table1 and so
                    ' on. Errors are shown and Nothing is returned, so callers must test for
                    ' Nothing.
                    da.Fill(ds)
                    Return ds
                End Using
            Catch ex As Exception
                AlertError(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>Runs a command with its parameters; one table per result. Nothing on error.</summary>
        Public Function GetDataSet(ByVal cmd As SqlCommand) As DataSet
            Try
                Using cn As SqlConnection = NewConnection()
                    ' Uses the caller's command. It attaches the temporary connection for the fill
                    ' and detaches it again after a successful fill, so the command does not keep
                    ' a connection that Using is about to dispose.
                    cmd.Connection = cn
                    Dim ds As New DataSet
                    Call New SqlDataAdapter(cmd).Fill(ds)
                    cmd.Connection = Nothing
                    Return ds
                End Using
            Catch ex As Exception
                AlertError(ex)
                Return Nothing
            End Try
        End Function

        Public Function ExecuteCommand(ByVal sql As String, Optional ByVal showError As Boolean = True) As Boolean
            ' Wraps the text in a new command with no parameters and passes it to the overload
            ' below.
            Return ExecuteCommand(New SqlCommand(sql), showError)
        End Function

        Public Function ExecuteCommand(ByVal cmd As SqlCommand, Optional ByVal showError As Boolean = True) As Boolean
            Try
                Using cn As SqlConnection = NewConnection()
                    ' ExecuteNonQuery, unlike Fill, needs an open connection. The number of rows
                    ' affected is ignored, so True means only that no exception was raised.
                    cn.Open()
                    cmd.Connection = cn
                    cmd.ExecuteNonQuery()
                    cmd.Connection = Nothing
                End Using
                Return True
            Catch ex As Exception
                ' With showError False the caller can test a statement quietly; a failure still
                ' returns False.
                If showError Then AlertError(ex)
                Return False
            End Try
        End Function

        ''' <summary>Runs a command tree in one transaction: the parent, then each group of children.
        ''' A child's ParentRecNoParamName gets the parent's RecNoParamName value; a child's output of
        ''' that parameter goes back to the parent.</summary>
        Public Function ExecuteCommands(ByVal parent As clsSqlCommand, Optional ByVal showError As Boolean = True) As Boolean
            ' One connection and one transaction cover the whole tree. An exception at any depth
            ' of RunTree lands here and rolls back everything run so far. Errors from the rollback
            ' itself are swallowed, so the original exception is the one shown.
            Using cn As SqlConnection = NewConnection()
                Dim tr As SqlTransaction = Nothing
                Try
                    cn.Open()
                    tr = cn.BeginTransaction()
                    RunTree(parent, cn, tr)
                    tr.Commit()
                    Return True
                Catch ex As Exception
                    Try
                        If tr IsNot Nothing Then tr.Rollback()
                    Catch
                    End Try
                    If showError Then AlertError(ex)
                    Return False
                End Try
            End Using
        End Function

        Private Sub RunTree(ByVal c As clsSqlCommand, ByVal cn As SqlConnection, ByVal tr As SqlTransaction)
            ' When RunCommand is False, the command is skipped but its children are still walked
            ' and still receive the parent's key value.
            If c.RunCommand Then
                c.Command.Connection = cn
                c.Command.Transaction = tr
                c.Command.ExecuteNonQuery()
                ' The connection and transaction are detached after running, so the same command
                ' objects can be run again later on another connection.
                c.Command.Connection = Nothing
                c.Command.Transaction = Nothing
            End If
            Dim key As String = c.RecNoParamName
            For Each group As clsSqlCommands In c.ChildCommandsCollection
                For Each child As clsSqlCommand In group
                    ' A child that lacks the named parameter is skipped here without error. The
                    ' parent's key, however, must name one of its own parameters. Otherwise the
                    ' lookup throws, and the whole transaction rolls back.
                    If key <> "" AndAlso child.ParentRecNoParamName <> "" AndAlso child.Command.Parameters.Contains(child.ParentRecNoParamName) Then
                        child.Command.Parameters(child.ParentRecNoParamName).Value = c.Command.Parameters(key).Value
                    End If
                    RunTree(child, cn, tr)
                    ' The child is checked for a parameter with the parent's key name, not for its
                    ' own RecNoParamName.
                    If key <> "" AndAlso child.Command.Parameters.Contains(key) Then
                        Dim p As SqlParameter = child.Command.Parameters(key)
                        If p.Direction <> ParameterDirection.Input AndAlso Not IsDBNull(p.Value) Then c.Command.Parameters(key).Value = p.Value
                    End If
                Next
            Next
        End Sub

        Public Function ExistsRecord2(ByVal sql As String) As Enum_ExistsRecord
            Try
                Using cn As SqlConnection = NewConnection()
                    cn.Open()
                    Using r As SqlDataReader = New SqlCommand(sql, cn).ExecuteReader()
                        ' Only whether the query returns at least one row counts; the row's
                        ' contents are never read. Errors are shown and give ER_Error (-1).
                        Return If(r.Read(), Enum_ExistsRecord.ER_Exists, Enum_ExistsRecord.ER_NotExists)
                    End Using
                End Using
            Catch ex As Exception
                AlertError(ex)
                Return Enum_ExistsRecord.ER_Error
            End Try
        End Function

        Private Function Scalar(ByVal sql As String, ByVal value As Object) As Object
            Using cn As SqlConnection = NewConnection()
                cn.Open()
                Dim cmd As New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@Value", If(value, DBNull.Value))
                Dim o As Object = cmd.ExecuteScalar()
                Return If(IsDBNull(o), Nothing, o)
            End Using
        End Function

        ''' <summary>The field of the row whose keyField equals keyValue; Nothing when there is none.</summary>
        Public Function GetFieldValue(ByVal table As String, ByVal field As String, ByVal keyField As String, ByVal keyValue As Object) As Object
            Try
                ' The table, field and key field are placed in the SQL text as given; only
                ' keyValue is passed as a parameter.
                Return Scalar("Select " & field & " From " & table & " Where " & keyField & " = @Value", keyValue)
            Catch ex As Exception
                AlertError(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>As GetFieldValue, for tables keyed by a short number.</summary>
        Public Function GetFieldValueForShortNumberOrder(ByVal table As String, ByVal field As String, ByVal keyField As String, ByVal keyValue As Object) As Object
            ' Passes the same arguments to GetFieldValue, so the result is identical.
            Return GetFieldValue(table, field, keyField, keyValue)
        End Function

        ''' <summary>Whether a row of the table has that value in the field.</summary>
        Public Function CheckIDNo(ByVal table As String, ByVal field As String, ByVal value As Object) As Boolean
            Try
                ' Count(*) never returns null, so Scalar returns a number here, and the comparison
                ' with 0 is made by late binding on that boxed count.
                Return Scalar("Select Count(*) From " & table & " Where " & field & " = @Value", value) > 0
            Catch ex As Exception
                AlertError(ex)
                Return False
            End Try
        End Function

        ''' <summary>Runs the procedure with @RecNo; it returns how often the record is used.</summary>
        Public Function RecordIsUsed(ByVal procedure As String, ByVal recNo As Integer, Optional ByVal showMessage As Boolean = True) As Enum_RecordIsUsed
            Try
                Using cn As SqlConnection = NewConnection()
                    cn.Open()
                    Dim cmd As New SqlCommand(procedure, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@RecNo", recNo)
                    Dim o As Object = cmd.ExecuteScalar()
                    ' Any result above zero means the record is in use. Nothing, DBNull and 0 all
                    ' mean it is not. The message appears only when showMessage is True.
                    If o IsNot Nothing AndAlso Not IsDBNull(o) AndAlso CInt(o) > 0 Then
                        If showMessage Then Alert("该记录已经被使用，不能删除。")
                        Return Enum_RecordIsUsed.Yes
                    End If
                    Return Enum_RecordIsUsed.No
                End Using
            Catch ex As Exception
                If showMessage Then AlertError(ex)
                Return Enum_RecordIsUsed.Error
            End Try
        End Function

        ''' <summary>The value of a system parameter (pbSystemParam); 0 when not set.</summary>
        Public Function ReadSystemParam(ByVal param As Enum_SystemParam) As Object
            Try
                ' The enum is converted to its number to match ParamNo. A missing row, a null
                ' value and any exception all give 0, and no error is shown, so a failure cannot
                ' be told apart from a stored 0.
                Dim o As Object = Scalar("Select ParamValue From pbSystemParam Where ParamNo = @Value", CInt(param))
                If o Is Nothing Then Return 0
                Return o
            Catch ex As Exception
                Return 0
            End Try
        End Function

        Public Function SerializeString(ByVal s As String) As Byte()
            ' Nothing is stored as an empty byte array, so DeSerializeString returns "" whether
            ' the stored text was empty or Nothing.
            Return Encoding.UTF8.GetBytes(If(s, ""))
        End Function

        Public Function DeSerializeString(ByVal data As Object) As String
            If data Is Nothing OrElse IsDBNull(data) Then Return ""
            ' data must be a Byte array; any other non-null type throws InvalidCastException.
            Return Encoding.UTF8.GetString(DirectCast(data, Byte()))
        End Function

        Public Function SerializeObject(ByVal o As Object) As Byte()
            ' Nothing maps to Nothing rather than to an empty array, so it can be stored as a
            ' database null. The object graph must be marked serialisable, or Serialize throws.
            If o Is Nothing Then Return Nothing
            Using ms As New MemoryStream
                Dim bf As New BinaryFormatter
                bf.Serialize(ms, o)
                Return ms.ToArray()
            End Using
        End Function

        Public Function DeSerializeObject(ByVal data As Object) As Object
            If data Is Nothing OrElse IsDBNull(data) Then Return Nothing
            Using ms As New MemoryStream(DirectCast(data, Byte()))
                Return New BinaryFormatter().Deserialize(ms)
            End Using
        End Function

        ''' <summary>A deep copy: a record through its XML form, anything else through binary serialisation.</summary>
        Public Function Clone(ByVal o As Object) As Object
            If o Is Nothing Then Return Nothing
            If TypeOf o Is clsPSObject Then
                ' Records are created through their own parameterless constructor, with non-public
                ' constructors allowed by the True argument. The defaults that constructor adds
                ' exist first and are then overwritten from the XML. The copy keeps the exact
                ' runtime type, including subclasses that are not marked serialisable.
                Dim c As clsPSObject = DirectCast(Activator.CreateInstance(o.GetType(), True), clsPSObject)
                c.XmlDeSerialize(DirectCast(o, clsPSObject).XmlSerialize())
                Return c
            End If
            Return DeSerializeObject(SerializeObject(o))
        End Function

        Private ReadOnly Property ProfileFile() As String
            Get
                ' The folder under the user's roaming application data is created on every read of
                ' this property, so a read or write never fails for a missing folder.
                ' CreateDirectory does nothing when the folder already exists.
                Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ComFun")
                Directory.CreateDirectory(dir)
                Return Path.Combine(dir, "profile.ini")
            End Get
        End Property

        Private Function ReadProfile() As List(Of String)
            ' A missing file reads as no lines, so every lookup falls back to its default.
            If File.Exists(ProfileFile) Then Return New List(Of String)(File.ReadAllLines(ProfileFile, Encoding.UTF8))
            Return New List(Of String)
        End Function

        ''' <summary>A value of this machine's profile (an ini file per user), or the default.</summary>
        Public Function GetProKeyValue(ByVal section As String, ByVal key As String, Optional ByVal defaultValue As String = "") As String
            ' Reads the file anew on each call; nothing is cached. Section names are compared
            ' after stripping brackets, and keys match case-insensitively as a "key=" prefix. The
            ' first match in the section wins, and the value is the rest of the line, untrimmed.
            ' For example, "[Database]" followed by "server=x" gives "x" for ("Database",
            ' "Server"). Lines before any header belong to the section "".
            Dim cur As String = ""
            For Each line As String In ReadProfile()
                If line.StartsWith("[") Then
                    cur = line.Trim("["c, "]"c)
                ElseIf String.Equals(cur, section, StringComparison.OrdinalIgnoreCase) AndAlso line.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(key.Length + 1)
                End If
            Next
            Return defaultValue
        End Function

        ''' <summary>
        ''' Rewrites the whole file, in one of three ways. If the key exists, its line is replaced
        ''' in place and written at once. If the section exists without the key, the key is inserted
        ''' after the section's last line, which secEnd tracks. If the section is missing, the
        ''' header and key are appended at the end.
        ''' </summary>
        Public Sub WriteProKeyValue(ByVal section As String, ByVal key As String, ByVal value As Object)
            Dim lines As List(Of String) = ReadProfile()
            Dim cur As String = "", secEnd As Integer = -1
            For i As Integer = 0 To lines.Count - 1
                If lines(i).StartsWith("[") Then
                    cur = lines(i).Trim("["c, "]"c)
                    If String.Equals(cur, section, StringComparison.OrdinalIgnoreCase) Then secEnd = i + 1
                ElseIf String.Equals(cur, section, StringComparison.OrdinalIgnoreCase) Then
                    If lines(i).StartsWith(key & "=", StringComparison.OrdinalIgnoreCase) Then
                        ' CStr turns a value of Nothing into an empty string, so the line becomes
                        ' "key=".
                        lines(i) = key & "=" & CStr(value)
                        File.WriteAllLines(ProfileFile, lines.ToArray(), Encoding.UTF8)
                        Return
                    End If
                    secEnd = i + 1
                End If
            Next
            If secEnd < 0 Then
                lines.Add("[" & section & "]")
                secEnd = lines.Count
            End If
            lines.Insert(secEnd, key & "=" & CStr(value))
            File.WriteAllLines(ProfileFile, lines.ToArray(), Encoding.UTF8)
        End Sub

        ''' <summary>Selects the combo item whose DataValue is the value.</summary>
        Public Sub SetUComboListIndex(ByVal ucmb As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal value As Object)
            For i As Integer = 0 To ucmb.Items.Count - 1
                ' Tries Equals first, then compares text, so the integer 3 matches an item whose
                ' DataValue is the string "3". When nothing matches, the selection is cleared with
                ' -1.
                If Object.Equals(ucmb.Items(i).DataValue, value) OrElse (value IsNot Nothing AndAlso ucmb.Items(i).DataValue IsNot Nothing AndAlso ucmb.Items(i).DataValue.ToString() = value.ToString()) Then
                    ucmb.SelectedIndex = i
                    Return
                End If
            Next
            ucmb.SelectedIndex = -1
        End Sub

        Private Function GridText(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase) As String
            Dim sb As New StringBuilder
            ' Includes every row and column, fixed header rows too, using the formatted display
            ' text. Rows are separated by line breaks and cells by tabs.
            For r As Integer = 0 To vs.Rows.Count - 1
                Dim cells As New List(Of String)
                For c As Integer = 0 To vs.Cols.Count - 1
                    cells.Add(vs.GetDataDisplay(r, c))
                Next
                sb.AppendLine(String.Join(vbTab, cells.ToArray()))
            Next
            Return sb.ToString()
        End Function

        Public Sub CopyVSToClipBoard(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase)
            ' The True argument keeps the text on the clipboard after the application exits.
            Clipboard.SetDataObject(GridText(vs), True)
        End Sub

        ''' <summary>Asks for a file and writes the grid to it as tab separated text.</summary>
        Public Function ExportVSToFile(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase) As Boolean
            Using dlg As New SaveFileDialog
                dlg.Filter = "文本文件(*.txt)|*.txt|所有文件(*.*)|*.*"
                ' Cancelling the dialog writes nothing and returns False.
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                File.WriteAllText(dlg.FileName, GridText(vs), Encoding.UTF8)
                Return True
            End Using
        End Function

        ''' <summary>Pastes tab separated clipboard text into the grid from the current cell.</summary>
        Public Sub CopyClipBoardToVS(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase)
            Dim text As String = Clipboard.GetText()
            If String.IsNullOrEmpty(text) Then Return
            ' Pasting starts at the current cell, but never inside the fixed header rows or
            ' columns.
            Dim r0 As Integer = Math.Max(vs.Row, vs.Rows.Fixed), c0 As Integer = Math.Max(vs.Col, vs.Cols.Fixed)
            ' Carriage returns and trailing line feeds are removed, so a final newline does not
            ' add an empty row. For example, "a<TAB>b<CR><LF>c<CR><LF>" becomes the two lines
            ' "a<TAB>b" and "c".
            Dim lines() As String = text.Replace(vbCr, "").TrimEnd(vbLf(0)).Split(vbLf(0))
            For i As Integer = 0 To lines.Length - 1
                ' The grid grows rows to fit extra lines. Cells beyond the last existing column
                ' are dropped instead of adding columns.
                If r0 + i >= vs.Rows.Count Then vs.Rows.Count = r0 + i + 1
                Dim cells() As String = lines(i).Split(vbTab(0))
                For j As Integer = 0 To cells.Length - 1
                    If c0 + j < vs.Cols.Count Then vs.SetData(r0 + i, c0 + j, cells(j))
                Next
            Next
        End Sub
    End Module

    Public Module WebModule
        ''' <summary>Points a web service proxy at the service address of the profile.</summary>
        Public Sub ConfigProxy(ByVal proxy As System.Web.Services.Protocols.SoapHttpClientProtocol)
            ' Reads the key "Url" of the section "WebService", and falls back to the local address
            ' when it is unset.
            proxy.Url = GetProKeyValue("WebService", "Url", "http://127.0.0.1/ServiceFileTransfer30.asmx")
        End Sub
    End Module
End Namespace
