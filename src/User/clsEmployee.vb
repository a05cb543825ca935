' Maps one pbEmployee row to a record object whose values live in the inherited PropertyValue
' store, keyed by the names registered in New. FillValue loads a row by EmpNo, together with names
' looked up from the department, academic record, duty and duty type tables, and copies each
' result column into the store under its column name. The typed properties read and write that
' store, and their setters set Modified only when a value really changes. Save first calls
' ValidBeforeSave, then runs a parameterized insert or update, reads EmpNo back and clears
' Modified. SetTableField records the table and its key column names.
Option Explicit On 

Imports ComFun
Imports System.Windows.Forms

Namespace User
    Friend Class clsEmployee
        Inherits User.BraviLin.clsBraviLin

        ''' <summary>
        ''' Exposes the base class record number as EmpNo, so reading or setting RecNo goes through
        ''' the EmpNo property and its change tracking.
        ''' </summary>
        Public Overrides Property RecNo() As Integer
            Get
                Return EmpNo
            End Get
            Set(ByVal Value As Integer)
                EmpNo = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True only when a row was found and every column was copied; with no data set, no
        ''' table or no row it returns False and leaves the current values as they were.
        ''' </summary>
        Public Overrides Function FillValue(ByVal RecNo As Integer) As Boolean
            Dim SQLStr As String
            Dim ds As DataSet
            Dim r As DataRow
            Dim cols As DataColumnCollection
            Dim i As Integer
            ' Each selected column name, including the aliases AcademicRecordsName, DutyTypeNo and
            ' DutyTypeName, must match a key registered in New, because the loop below stores
            ' values by column name.
            SQLStr = "Select pbEmployee.EmpNo,"
            SQLStr += "pbEmployee.EmpID,"
            SQLStr += "pbEmployee.EmpName,"
            SQLStr += "pbEmployee.Sex,"
            SQLStr += "pbEmployee.EmpPhoto,"
            SQLStr += "pbEmployee.[ID],"
            SQLStr += "pbEmployee.BirthDate,"
            SQLStr += "pbEmployee.HiredDate,"
            SQLStr += "pbEmployee.Address,"
            SQLStr += "pbEmployee.Email,"
            SQLStr += "pbEmployee.PostalCode,"
            SQLStr += "pbEmployee.HomePhone,"
            SQLStr += "pbEmployee.WorkPhone,"
            SQLStr += "pbEmployee.EmergencyContactName,"
            SQLStr += "pbEmployee.EmergencyContactPhone,"
            SQLStr += "pbEmployee.IsMarried,"
            SQLStr += "pbEmployee.SpouseName,"
            SQLStr += "pbEmployee.DepartmentNo,"
            SQLStr += "pbDepartment.DepartmentID,"
            SQLStr += "pbDepartment.DepartmentName,"
            SQLStr += "pbEmployee.AcademicRecords,"
            SQLStr += "pbAcademicRecords.TypeName As AcademicRecordsName,"
            SQLStr += "pbEmployee.DutyNo,"
            SQLStr += "pbDuty.DutyName,"
            SQLStr += "pbDutyType.TypeNo As DutyTypeNo,"
            SQLStr += "pbDutyType.TypeName As DutyTypeName,"
            SQLStr += "pbEmployee.SalaryBank,"
            SQLStr += "pbEmployee.SalaryAccount,"
            SQLStr += "pbEmployee.Remark,"
            SQLStr += "pbEmployee.bFired "
            ' Left joins keep the employee row when its department, academic record or duty number
            ' has no match, and the looked-up columns then come back null. pbDutyType is reached
            ' through pbDuty.TypeNo, so the duty type follows the duty, not the employee.
            SQLStr += "From ((((pbEmployee Left Join pbDepartment On pbDepartment.DepartmentNo = pbEmployee.DepartmentNo) "
            SQLStr += "Left Join pbAcademicRecords On pbAcademicrecords.TypeNo = pbEmployee.AcademicRecords) "
            SQLStr += "Left Join pbDuty On pbDuty.DutyNo = pbEmployee.DutyNo) "
            SQLStr += "Left Join pbDutyType On pbDutyType.TypeNo = pbDuty.TypeNo) "
            ' RecNo is an Integer, so concatenating it adds only digits; for example, RecNo 12
            ' gives " Where pbEmployee.EmpNo = 12".
            SQLStr += " Where pbEmployee.EmpNo = " & RecNo
            ds = GetDataSet(SQLStr)
            If ds Is Nothing Then Exit Function
            If ds.Tables.Count = 0 Then
                Exit Function
            End If
            If ds.Tables(0).Rows.Count <= 0 Then
                Exit Function
            End If
            Try
                r = ds.Tables(0).Rows(0)
                cols = ds.Tables(0).Columns
                ' Values go straight into the store rather than through the typed setters, so the
                ' setters' equality checks and Modified = True lines do not run while loading.
                ' EmpPhoto arrives here in its stored form, and its getter turns it back into an
                ' image.
                For i = 0 To r.Table.Columns.Count - 1
                    PropertyValue(cols(i).ColumnName) = _
                        vDBNull(r(i), cols(i).DataType)
                Next
                FillValue = True
            Catch ex As Exception
                AlertError(ex)
            Finally
                ' ds cannot be Nothing here, because the Try is only reached after the null check;
                ' a failure while disposing is ignored so it does not replace the result.
                Try
                    ds.Dispose()
                Catch ex As Exception
                    'Just Ignore It
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Returns False when validation fails, when ExecuteCommand reports failure or when an
        ''' exception is alerted; returns True once the row is written and EmpNo holds its key.
        ''' </summary>
        Public Overrides Function Save(ByVal IsAddNew As Boolean) As Boolean
            Dim Cmd As SqlClient.SqlCommand
            Dim SqlStr As String
            If Not ValidBeforeSave() Then
                Save = False
                Exit Function
            End If
            If IsAddNew Then
            Else
                IsAddNew = False
            End If
            ' The photo column, its value slot and its parameter are each added only when a photo
            ' is set, so all three lists stay aligned. On update, a photo of Nothing leaves the
            ' stored photo unchanged.
            If IsAddNew Then
                SqlStr = "Insert Into pbEmployee(EmpID,EmpName,Sex,"
                If Not EmpPhoto Is Nothing Then SqlStr += "EmpPhoto,"
                SqlStr += "[ID], BirthDate, HiredDate, Address,Email,PostalCode,HomePhone,WorkPhone,EmergencyContactName,EmergencyContactPhone,IsMarried,SpouseName,DepartmentNo,AcademicRecords,DutyNo,SalaryBank,SalaryAccount,bFired, Remark)"
                SqlStr += "Values(@EmpID,@EmpName,@Sex,"
                If Not EmpPhoto Is Nothing Then SqlStr += "@EmpPhoto,"
                SqlStr += "@ID,@BirthDate,@HiredDate,@Address,@Email,@PostalCode,@HomePhone,@WorkPhone,@EmergencyContactName,@EmergencyContactPhone,@IsMarried,@SpouseName,@DepartmentNo,@AcademicRecords,@DutyNo,@SalaryBank,@SalaryAccount,@bFired,@Remark) "
                ' The trailing Select puts the new identity into @EmpNo, which is made InputOutput
                ' below so the insert can hand the generated key back.
                SqlStr += "Select @EmpNo = @@Identity "
            Else
                ' Only pbEmployee's own columns are written; the department, academic record and
                ' duty names that FillValue loads are never saved.
                SqlStr = "Update pbEmployee Set EmpID = @EmpID,EmpName = @EmpName,Sex = @Sex,"
                If Not EmpPhoto Is Nothing Then SqlStr += "EmpPhoto = @EmpPhoto,"
                SqlStr += "[ID] = @ID,BirthDate = @BirthDate,HiredDate = @HiredDate,Address = @Address,Email = @Email,PostalCode = @PostalCode,HomePhone = @HomePhone,WorkPhone = @WorkPhone,EmergencyContactName = @EmergencyContactName,EmergencyContactPhone = @EmergencyContactPhone,IsMarried = @IsMarried,SpouseName = @SpouseName,DepartmentNo = @DepartmentNo,AcademicRecords = @AcademicRecords,DutyNo = @DutyNo,SalaryBank = @SalaryBank,SalaryAccount = @SalaryAccount,bFired = @bFired,Remark = @Remark "
                SqlStr += " Where EmpNo = @EmpNo "
            End If
            Cmd = New SqlClient.SqlCommand(SqlStr)
            Try
                Cmd.CommandType = CommandType.Text
                ' @EmpNo is added for both statements: for an update it selects the row, and for
                ' an insert it only carries the identity out.
                Cmd.Parameters.AddWithValue("@EmpNo", EmpNo)
                Cmd.Parameters("@EmpNo").Direction = ParameterDirection.InputOutput
                Cmd.Parameters.AddWithValue("@EmpID", EmpID)
                Cmd.Parameters.AddWithValue("@EmpName", EmpName)
                Cmd.Parameters.AddWithValue("@Sex", Sex)
                If Not EmpPhoto Is Nothing Then
                    ' The image is stored as the byte array that SerializeObject produces, with
                    ' the parameter typed Binary explicitly instead of through AddWithValue.
                    Cmd.Parameters.Add("@EmpPhoto", SqlDbType.Binary)
                    Cmd.Parameters("@EmpPhoto").Value = _
                        SerializeObject(EmpPhoto)
                End If
                Cmd.Parameters.AddWithValue("@ID", ID)
                Cmd.Parameters.AddWithValue("@BirthDate", BirthDate)
                Cmd.Parameters.AddWithValue("@HiredDate", HiredDate)
                Cmd.Parameters.AddWithValue("@Address", Address)
                Cmd.Parameters.AddWithValue("@Email", Email)
                Cmd.Parameters.AddWithValue("@PostalCode", PostalCode)
                Cmd.Parameters.AddWithValue("@HomePhone", HomePhone)
                Cmd.Parameters.AddWithValue("@WorkPhone", WorkPhone)
                Cmd.Parameters.AddWithValue("@EmergencyContactName", EmergencyContactName)
                Cmd.Parameters.AddWithValue("@EmergencyContactPhone", EmergencyContactPhone)
                Cmd.Parameters.AddWithValue("@IsMarried", IsMarried)
                Cmd.Parameters.AddWithValue("@SpouseName", SpouseName)
                Cmd.Parameters.AddWithValue("@DepartmentNo", DepartmentNo)
                Cmd.Parameters.AddWithValue("@AcademicRecords", AcademicRecords)
                Cmd.Parameters.AddWithValue("@DutyNo", DutyNo)
                Cmd.Parameters.AddWithValue("@SalaryBank", SalaryBank)
                Cmd.Parameters.AddWithValue("@SalaryAccount", SalaryAccount)
                Cmd.Parameters.AddWithValue("@bFired", bFired)
                Cmd.Parameters.AddWithValue("@Remark", Remark)
                ' Return False still runs the Finally block, so Cmd is disposed on every path.
                If Not ExecuteCommand(Cmd, True) Then Return False
                ' This assignment goes through the EmpNo setter, which sets Modified when the key
                ' changes (for example 0 to the new identity after an insert), so Modified must be
                ' cleared after this line, not before it.
                EmpNo = Cmd.Parameters("@EmpNo").Value
                Modified = False
                Save = True
            Catch ex As Exception
                AlertError(ex)
            Finally
                Cmd.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Stores, under fixed keys, the table and the columns that hold the record number, code
        ''' and name; these match the table and columns used by FillValue, Save and ValidBeforeSave.
        ''' </summary>
        Protected Overrides Sub SetTableField()
            PropertyValue("TableName") = "pbEmployee"
            PropertyValue("RecNoFieldName") = "EmpNo"
            PropertyValue("RecIDFieldName") = "EmpID"
            PropertyValue("RecNameFieldName") = "EmpName"
        End Sub

        ''' <summary>
        ''' Requires a non-empty code and name, then rejects a code already used by another
        ''' employee. It returns False with no message of its own when ExistsRecord2 reports an
        ''' error. After an exception it returns False once AlertError has run, because the function
        ''' then ends without assigning a result.
        ''' </summary>
        Public Overrides Function ValidBeforeSave() As Boolean
            Dim SqlStr As String
            If IsEmptyStr(EmpID) Then
                ' The messages say that the employee code, and then the employee name, cannot be
                ' empty.
                Alert("职员代码不能为空。")
                Return False
            End If
            If IsEmptyStr(EmpName) Then
                Alert("职员名称不能为空。")
                Return False
            End If

            Try
                SqlStr = "Select EmpNo From pbEmployee Where "
                ' Excluding the record's own EmpNo lets an existing employee be saved with an
                ' unchanged code. Quotes in EmpID are doubled inside the literal; for example,
                ' EmpNo 5 and code O'Neil give "Select EmpNo From pbEmployee Where EmpNo <> 5 And
                ' EmpID = 'O''Neil' ".
                SqlStr += "EmpNo <> " & EmpNo & " "
                SqlStr += "And EmpID = '" & Replace(EmpID, "'", "''") & "' "
                Select Case ExistsRecord2(SqlStr)
                    Case Enum_ExistsRecord.ER_Yes
                        ' The message says that the given employee code already exists.
                        Alert("职员代码：" & EmpID & " 已经存在。")
                        Return False
                    Case Enum_ExistsRecord.ER_Error
                        Return False
                    Case Else
                        Return True
                End Select
            Catch ex As Exception
                AlertError(ex)
            End Try

        End Function

#Region "Public property"

        ''' <summary>
        ''' Each typed property reads its value from the store by key and converts it implicitly to
        ''' the declared type. Each setter returns early when the new value equals the current one,
        ''' so only a real change sets Modified.
        ''' </summary>
        Public Property EmpNo() As Integer
            Get
                EmpNo = PropertyValue("EmpNo")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(EmpNo) Then Exit Property
                PropertyValue("EmpNo") = Value
                Modified = True
            End Set
        End Property

        Public Property EmpID() As String
            Get
                EmpID = PropertyValue("EmpID")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(EmpID) Then Exit Property
                PropertyValue("EmpID") = Value
                Modified = True
            End Set
        End Property

        Public Property EmpName() As String
            Get
                EmpName = PropertyValue("EmpName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(EmpName) Then Exit Property
                PropertyValue("EmpName") = Value
                Modified = True
            End Set
        End Property

        Public Property Sex() As String
            Get
                Sex = PropertyValue("Sex")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(Sex) Then Exit Property
                PropertyValue("Sex") = Value
                Modified = True
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other properties, this setter has no equality check, so assigning any image,
        ''' even the same one or Nothing, sets Modified.
        ''' </summary>
        Public Property EmpPhoto() As System.Drawing.Image
            Get
                ' Null gives Nothing, and an image assigned through the setter is returned as it
                ' is.
                If IsNull(PropertyValue("EmpPhoto")) Then
                    Return Nothing
                ElseIf TypeOf PropertyValue("EmpPhoto") Is Byte() Then
                    ' A photo read from the table holds the bytes Save wrote with SerializeObject.
                    Return DeSerializeObject(PropertyValue("EmpPhoto"))
                Else
                    Return PropertyValue("EmpPhoto")
                End If
            End Get
            Set(ByVal Value As System.Drawing.Image)
                PropertyValue("EmpPhoto") = Value
                Modified = True
            End Set
        End Property

        Public Property ID() As String
            Get
                ID = PropertyValue("ID")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(ID) Then Exit Property
                PropertyValue("ID") = Value
                Modified = True
            End Set
        End Property

        Public Property BirthDate() As Date
            Get
                BirthDate = PropertyValue("BirthDate")
            End Get
            Set(ByVal Value As Date)
                If Value.Equals(BirthDate) Then Exit Property
                PropertyValue("BirthDate") = Value
                Modified = True
            End Set
        End Property

        Public Property HiredDate() As Date
            Get
                HiredDate = PropertyValue("HiredDate")
            End Get
            Set(ByVal Value As Date)
                If Value.Equals(HiredDate) Then Exit Property
                PropertyValue("HiredDate") = Value
                Modified = True
            End Set
        End Property

        Public Property Address() As String
            Get
                Address = PropertyValue("Address")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(Address) Then Exit Property
                PropertyValue("Address") = Value
                Modified = True
            End Set
        End Property

        Public Property Email() As String
            Get
                Email = PropertyValue("Email")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(Email) Then Exit Property
                PropertyValue("Email") = Value
                Modified = True
            End Set
        End Property

        Public Property PostalCode() As String
            Get
                PostalCode = PropertyValue("PostalCode")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(PostalCode) Then Exit Property
                PropertyValue("PostalCode") = Value
                Modified = True
            End Set
        End Property

        Public Property HomePhone() As String
            Get
                HomePhone = PropertyValue("HomePhone")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(HomePhone) Then Exit Property
                PropertyValue("HomePhone") = Value
                Modified = True
            End Set
        End Property

        Public Property WorkPhone() As String
            Get
                WorkPhone = PropertyValue("WorkPhone")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(WorkPhone) Then Exit Property
                PropertyValue("WorkPhone") = Value
                Modified = True
            End Set
        End Property

        Public Property EmergencyContactName() As String
            Get
                EmergencyContactName = PropertyValue("EmergencyContactName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(EmergencyContactName) Then Exit Property
                PropertyValue("EmergencyContactName") = Value
                Modified = True
            End Set
        End Property

        Public Property EmergencyContactPhone() As String
            Get
                EmergencyContactPhone = PropertyValue("EmergencyContactPhone")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(EmergencyContactPhone) Then Exit Property
                PropertyValue("EmergencyContactPhone") = Value
                Modified = True
            End Set
        End Property

        Public Property IsMarried() As Boolean
            Get
                IsMarried = PropertyValue("IsMarried")
            End Get
            Set(ByVal Value As Boolean)
                If Value.Equals(IsMarried) Then Exit Property
                PropertyValue("IsMarried") = Value
                Modified = True
            End Set
        End Property

        Public Property SpouseName() As String
            Get
                SpouseName = PropertyValue("SpouseName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(SpouseName) Then Exit Property
                PropertyValue("SpouseName") = Value
                Modified = True
            End Set
        End Property

        ''' <summary>
        ''' DepartmentNo, AcademicRecords and DutyNo are the keys that Save writes, and FillValue
        ''' joins on them to fetch the matching names.
        ''' </summary>
        Public Property DepartmentNo() As Integer
            Get
                DepartmentNo = PropertyValue("DepartmentNo")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(DepartmentNo) Then Exit Property
                PropertyValue("DepartmentNo") = Value
                Modified = True
            End Set
        End Property

        ''' <summary>
        ''' DepartmentID and DepartmentName, like AcademicRecordsName, DutyName, DutyTypeNo and
        ''' DutyTypeName, are filled by FillValue's joins, but Save never writes them, so changing
        ''' them only sets Modified.
        ''' </summary>
        Public Property DepartmentID() As String
            Get
                DepartmentID = PropertyValue("DepartmentID")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(DepartmentID) Then Exit Property
                PropertyValue("DepartmentID") = Value
                Modified = True
            End Set
        End Property

        Public Property DepartmentName() As String
            Get
                DepartmentName = PropertyValue("DepartmentName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(DepartmentName) Then Exit Property
                PropertyValue("DepartmentName") = Value
                Modified = True
            End Set
        End Property

        Public Property AcademicRecords() As Integer
            Get
                AcademicRecords = PropertyValue("AcademicRecords")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(AcademicRecords) Then Exit Property
                PropertyValue("AcademicRecords") = Value
                Modified = True
            End Set
        End Property

        Public Property AcademicRecordsName() As String
            Get
                AcademicRecordsName = PropertyValue("AcademicRecordsName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(AcademicRecordsName) Then Exit Property
                PropertyValue("AcademicRecordsName") = Value
                Modified = True
            End Set
        End Property

        Public Property DutyNo() As Integer
            Get
                DutyNo = PropertyValue("DutyNo")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(DutyNo) Then Exit Property
                PropertyValue("DutyNo") = Value
                Modified = True
            End Set
        End Property

        Public Property DutyName() As String
            Get
                DutyName = PropertyValue("DutyName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(DutyName) Then Exit Property
                PropertyValue("DutyName") = Value
                Modified = True
            End Set
        End Property

        Public Property DutyTypeNo() As Integer
            Get
                DutyTypeNo = PropertyValue("DutyTypeNo")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(DutyTypeNo) Then Exit Property
                PropertyValue("DutyTypeNo") = Value
                Modified = True
            End Set
        End Property

        Public Property DutyTypeName() As String
            Get
                DutyTypeName = PropertyValue("DutyTypeName")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(DutyTypeName) Then Exit Property
                PropertyValue("DutyTypeName") = Value
                Modified = True
            End Set
        End Property

        Public Property SalaryBank() As String
            Get
                SalaryBank = PropertyValue("SalaryBank")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(SalaryBank) Then Exit Property
                PropertyValue("SalaryBank") = Value
                Modified = True
            End Set
        End Property

        Public Property SalaryAccount() As String
            Get
                SalaryAccount = PropertyValue("SalaryAccount")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(SalaryAccount) Then Exit Property
                PropertyValue("SalaryAccount") = Value
                Modified = True
            End Set
        End Property

        Public Property Remark() As String
            Get
                Remark = PropertyValue("Remark")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(Remark) Then Exit Property
                PropertyValue("Remark") = Value
                Modified = True
            End Set
        End Property

        Public Property bFired() As Boolean
            Get
                bFired = PropertyValue("bFired")
            End Get
            Set(ByVal Value As Boolean)
                If Value.Equals(bFired) Then Exit Property
                PropertyValue("bFired") = Value
                Modified = True
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Registers every key with its default before any property is read. The keys must be the
        ''' same names as the columns FillValue selects, because FillValue assigns values by column
        ''' name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddProp("EmpNo", 0)
            AddProp("EmpID", "")
            AddProp("EmpName", "")
            AddProp("Sex", "")
            ' A new employee has no photo, so Save leaves EmpPhoto out of its statement until one
            ' is assigned.
            AddProp("EmpPhoto", CType(Nothing, System.Drawing.Image))
            AddProp("ID", "")
            ' CType parses the text into a Date, and HiredDate defaults to the current date,
            ' without the time, when the object is constructed.
            AddProp("BirthDate", CType("1970-01-01", Date))
            AddProp("HiredDate", Now.Date)
            AddProp("Address", "")
            AddProp("Email", "")
            AddProp("PostalCode", "")
            AddProp("HomePhone", "")
            AddProp("WorkPhone", "")
            AddProp("EmergencyContactName", "")
            AddProp("EmergencyContactPhone", "")
            AddProp("IsMarried", False)
            AddProp("SpouseName", "")
            AddProp("DepartmentNo", 0)
            AddProp("DepartmentID", "")
            AddProp("DepartmentName", "")
            AddProp("AcademicRecords", 0)
            AddProp("AcademicRecordsName", "")
            AddProp("DutyNo", 0)
            AddProp("DutyName", "")
            AddProp("DutyTypeNo", 0)
            AddProp("DutyTypeName", "")
            AddProp("SalaryBank", "")
            AddProp("SalaryAccount", "")
            AddProp("Remark", "")
            AddProp("bFired", False)
        End Sub

    End Class
End Namespace
