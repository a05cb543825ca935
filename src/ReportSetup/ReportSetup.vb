' ReportSetup: the maker's list/report helper library (column lists, list formats with find, filter
' and sort, printing, and the edit grid PSFlexGrid), written for the members the program calls.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports ComFun

Namespace ReportSetup

    ''' <summary>
    ''' The paired names in each of these enums share one value, so CDT_String and String are the
    ''' same member and a comparison written with either name matches a value set with the other.
    ''' </summary>
    Public Enum Enum_ColDataType
        CDT_String = 0
        [String] = 0
        CDT_Boolean = 1
        [Boolean] = 1
        CDT_Date = 2
        DateTime = 2
        CDT_Number = 3
    End Enum
    Public Enum Enum_ColApplyFor
        CAF_All = 0
        All = 0
        CAF_List = 1
        CAF_Report = 2
    End Enum
    Public Enum Enum_FindFrom
        AllContent = 0
        Begin = 0
        CurrentRow = 1
    End Enum

    ''' <summary>
    ''' Carries one cell's edit to PSFlexGrid handlers. Handlers set Cancel, and only PSBeforeEdit
    ''' copies it back to the grid's own edit event.
    ''' </summary>
    Public Class PSEditEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Value As Object
        Public ItemData As Object
        Public Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal value As Object, ByVal itemData As Object)
            Me.Row = row
            Me.Col = col
            Me.Value = value
            Me.ItemData = itemData
        End Sub
    End Class
    Public Delegate Sub PSEditEventHandler(ByVal sender As Object, ByVal e As PSEditEventArgs)

    ''' <summary>The edit grid: raises PSBeforeEdit/PSAfterEdit with the cell value and, for a
    ''' "#value;text|..." combo list, the value of the chosen item.</summary>
    Public Class PSFlexGrid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Public Event PSBeforeEdit As PSEditEventHandler
        Public Event PSAfterEdit As PSEditEventHandler
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        ''' <summary>
        ''' Value and ItemData both get the cell's stored data here, since before the edit there is
        ''' no chosen combo item to map to display text.
        ''' </summary>
        Private Sub Me_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.BeforeEdit
            Dim a As New PSEditEventArgs(e.Row, e.Col, GetData(e.Row, e.Col), GetData(e.Row, e.Col))
            RaiseEvent PSBeforeEdit(Me, a)
            ' A handler that sets Cancel stops the grid from opening its editor.
            e.Cancel = a.Cancel
        End Sub
        ''' <summary>
        ''' For a "#" combo list, the cell stores the item's key. Value is sent as the matching
        ''' display text and ItemData as the raw stored key. For list "#1;Yes|#2;No" and a stored 2,
        ''' the item "#2;No" has semi = 2, Substring(1, 1) = "2" matches, so Value = "No" and
        ''' ItemData = 2.
        ''' </summary>
        Private Sub Me_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.AfterEdit
            Dim v As Object = GetData(e.Row, e.Col)
            Dim text As Object = v
            ' A grid-wide ComboList takes precedence; only when it is empty is the edited column's
            ' own list used.
            Dim list As String = If(ComboList <> "", ComboList, Cols(e.Col).ComboList)
            If list IsNot Nothing AndAlso list.StartsWith("#") AndAlso v IsNot Nothing Then
                For Each it As String In list.Split("|"c)
                    Dim semi As Integer = it.IndexOf(";"c)
                    ' The key is read from after the first character up to the first ';'. The text
                    ' is everything after that ';'. With no ';' (semi = -1) or a ';' in first
                    ' place (semi = 0), the item is skipped and Value stays the raw data.
                    If semi > 0 AndAlso it.Substring(1, semi - 1) = v.ToString() Then text = it.Substring(semi + 1)
                Next
            End If
            RaiseEvent PSAfterEdit(Me, New PSEditEventArgs(e.Row, e.Col, text, v))
        End Sub
    End Class

    ''' <summary>
    ''' One list column's settings. EntryNo is its 1-based display position, and Width is kept three
    ''' times the grid width (see SetupFlex and AutoSizeColWidth).
    ''' </summary>
    Public Class clsColumn
        Public EntryNo As Integer
        Public ColName As String
        Public Caption As String
        Public Width As Integer
        Public TextAlign As C1.Win.C1FlexGrid.TextAlignEnum
        Public DataType As Enum_ColDataType
        Public ApplyFor As Enum_ColApplyFor
        Public Format As String
        Public IsSum As Boolean
        Public ComboList As String
        Public IsHidden As Boolean
        Public IsFixed As Boolean
        Public ColAliasName As String
    End Class

    Public Class clsColumns
        Implements IEnumerable
        ''' <summary>
        ''' Insertion order is kept here and is independent of EntryNo. Display order comes only
        ''' from EntryNo lookups.
        ''' </summary>
        Private ReadOnly mList As New List(Of clsColumn)
        ''' <summary>
        ''' Builds the column, appends it and returns it so the caller can still adjust fields.
        ''' Duplicate names or entry numbers are not checked, so the first match wins in the ItemBy
        ''' lookups.
        ''' </summary>
        Public Function Add(ByVal entryNo As Integer, ByVal colName As String, ByVal caption As String, ByVal width As Integer, _
                Optional ByVal textAlign As C1.Win.C1FlexGrid.TextAlignEnum = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, _
                Optional ByVal dataType As Enum_ColDataType = Enum_ColDataType.CDT_String, Optional ByVal applyFor As Enum_ColApplyFor = Enum_ColApplyFor.CAF_All, _
                Optional ByVal format As String = "", Optional ByVal isSum As Boolean = False, Optional ByVal comboList As String = "", _
                Optional ByVal isHidden As Boolean = False, Optional ByVal isFixed As Boolean = False, Optional ByVal colAliasName As String = "") As clsColumn
            Dim c As New clsColumn
            c.EntryNo = entryNo
            c.ColName = colName
            c.Caption = caption
            c.Width = width
            c.TextAlign = textAlign
            c.DataType = dataType
            c.ApplyFor = applyFor
            c.Format = format
            c.IsSum = isSum
            c.ComboList = comboList
            c.IsHidden = isHidden
            c.IsFixed = isFixed
            c.ColAliasName = colAliasName
            mList.Add(c)
            Return c
        End Function
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsColumn
            Get
                Return mList(index)
            End Get
        End Property
        ''' <summary>
        ''' Linear search. It returns Nothing when no column has that position.
        ''' </summary>
        Public Function ItemByEntry(ByVal entryNo As Integer) As clsColumn
            For Each c As clsColumn In mList
                If c.EntryNo = entryNo Then Return c
            Next
            Return Nothing
        End Function
        ''' <summary>By alias; a column without alias answers to its ColName.</summary>
        Public Function ItemByAliasName(ByVal name As String) As clsColumn
            ' The match ignores case, and an empty alias falls back to ColName. A column with
            ' alias "Amt" therefore answers "amt" but not its ColName.
            For Each c As clsColumn In mList
                Dim a As String = If(String.IsNullOrEmpty(c.ColAliasName), c.ColName, c.ColAliasName)
                If String.Equals(a, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
        Public Function ItemByName(ByVal name As String) As clsColumn
            ' Brackets are stripped from both ends, so "[Amount]" and "amount" both find the
            ' column named Amount.
            Dim n As String = name.Trim("["c, "]"c)
            For Each c As clsColumn In mList
                If String.Equals(c.ColName, n, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
        ''' <summary>Moves the column at display position fromEntry to toEntry.</summary>
        Public Sub SetColEntry(ByVal toEntry As Integer, ByVal fromEntry As Integer)
            Dim c As clsColumn = ItemByEntry(fromEntry)
            If c Is Nothing Then Return
            For Each o As clsColumn In mList
                If o IsNot c Then
                    If fromEntry < toEntry AndAlso o.EntryNo > fromEntry AndAlso o.EntryNo <= toEntry Then o.EntryNo -= 1
                    If fromEntry > toEntry AndAlso o.EntryNo >= toEntry AndAlso o.EntryNo < fromEntry Then o.EntryNo += 1
                End If
            Next
            c.EntryNo = toEntry
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Grid layout settings. The defaults give one fixed row for captions and one fixed column for
    ''' row numbers. The Frozen counts are applied by SetupFlex and stored by FormatXml.
    ''' </summary>
    Public Class clsFlexFormat
        Public FixedRows As Integer = 1
        Public FixedCols As Integer = 1
        Public MergeCells As Integer
        Public MergeStartCol As Integer
        Public MergeEndCol As Integer
        Public MergeStartFixedRow As Integer
        Public MergeEndFixedRow As Integer
        Public FrozenRows As Integer
        Public FrozenCols As Integer
        Public DisplayColumns As New clsColumns
    End Class

    Public Class clsPageSetup
        Public FlexFormat As New clsFlexFormat
        Public PageSettings As New PageSettings
        ''' <summary>
        ''' The reference is read-only but the list contents are not, which is why
        ''' InitialInsertSymbols refills it in place.
        ''' </summary>
        Public ReadOnly InsertSymbols As New List(Of String)
        ''' <summary>The symbols a header or footer may hold: company, title, report date.</summary>
        Public Sub InitialInsertSymbols()
            ' Clearing first means repeated calls leave exactly these three symbols rather than
            ' appending duplicates.
            InsertSymbols.Clear()
            InsertSymbols.AddRange(New String() {"#CN", "#T", "#R"})
        End Sub
    End Class

    Public Class clsReport
        Public PageSetup As New clsPageSetup
        Public DispColumns As New clsColumns
        ''' <summary>
        ''' Forwards to PageSetup.FlexFormat, so both paths reach one shared object and assigning
        ''' either replaces it for both.
        ''' </summary>
        Public Property FlexFormat() As clsFlexFormat
            Get
                Return PageSetup.FlexFormat
            End Get
            Set(ByVal value As clsFlexFormat)
                PageSetup.FlexFormat = value
            End Set
        End Property
    End Class

    Public Class clsFindString
        Public FindString As String = ""
        Public FindFrom As Enum_FindFrom
        Public IsCaseSensitive As Boolean
        Public IsFullMatch As Boolean
    End Class

    Public Class ApplyFormatEventArgs
        Inherits EventArgs
        Public FormatNo As Integer
        Public FormatName As String
        Public Sub New(ByVal formatNo As Integer, ByVal formatName As String)
            Me.FormatNo = formatNo
            Me.FormatName = formatName
        End Sub
    End Class
    Public Delegate Sub ApplyFormatEventHandler(ByVal sender As Object, ByVal e As ApplyFormatEventArgs)

    Public Class TranslateSymbolEventArgs
        Inherits EventArgs
        Public Symbol As String
        Public Result As String = ""
        Public Sub New(ByVal symbol As String)
            Me.Symbol = symbol
        End Sub
    End Class
    Public Delegate Sub TranslateSymbolEventHandler(ByVal sender As Object, ByVal e As TranslateSymbolEventArgs)

    ''' <summary>A list's format: columns, filter, sort and find; saved per title in pbReportFormat.</summary>
    Public Class clsReportFormat
        Public Title As String = ""
        Public FormatNo As Integer
        Public FormatName As String = ""
        Public Report As New clsReport
        Public FindString As New clsFindString
        ''' <summary>
        ''' Filter and sort are kept as plain text. This class only stores them and the caller's
        ''' handlers interpret them.
        ''' </summary>
        Private mFilter As String = ""
        Private mSort As String = ""
        ''' <summary>
        ''' Raised by the FilterString and SortString setters and by AutoSizeColWidth. Cleared by
        ''' FillValue and Save, so it tracks unsaved changes since the last load or save.
        ''' </summary>
        Private mModified As Boolean

        ''' <summary>
        ''' ApplyFilter, ApplyFind and ApplySort are raised by the DockToForm buttons after the new
        ''' text is stored, and SaveCurrentFormat by its format button. TranslateSymbol is how
        ''' DoPrint gets header text.
        ''' </summary>
        Public Event ApplyFilter As EventHandler
        Public Event ApplyFind As EventHandler
        Public Event ApplySort As EventHandler
        Public Event ApplyFormat As ApplyFormatEventHandler
        Public Event SaveCurrentFormat As ApplyFormatEventHandler
        Public Event TranslateSymbol As TranslateSymbolEventHandler

        Public Property FilterString() As String
            Get
                Return mFilter
            End Get
            Set(ByVal value As String)
                mFilter = value
                mModified = True
            End Set
        End Property
        Public Property SortString() As String
            Get
                Return mSort
            End Get
            Set(ByVal value As String)
                mSort = value
                mModified = True
            End Set
        End Property
        Public Property WholeModified() As Boolean
            Get
                Return mModified
            End Get
            Set(ByVal value As Boolean)
                mModified = value
            End Set
        End Property

        ''' <summary>Takes the list's columns; with bKeepFormat the saved widths and order stay.</summary>
        Public Sub InitialColumns(ByVal cols As clsColumns, Optional ByVal bKeepFormat As Boolean = False, Optional ByVal bReserved As Boolean = False)
            Dim old As clsColumns = Report.DispColumns
            Dim n As New clsColumns
            For Each c As clsColumn In cols
                Dim k As clsColumn = If(bKeepFormat, old.ItemByName(c.ColName), Nothing)
                n.Add(If(k Is Nothing, c.EntryNo, k.EntryNo), c.ColName, c.Caption, If(k Is Nothing, c.Width, k.Width), c.TextAlign, c.DataType, c.ApplyFor, c.Format, c.IsSum, c.ComboList, c.IsHidden, c.IsFixed, c.ColAliasName)
            Next
            ' Both references get the same new instance, so layout code reading either sees the
            ' same columns.
            Report.DispColumns = n
            Report.FlexFormat.DisplayColumns = n
        End Sub

        ''' <summary>Lays the grid out: one fixed row of captions, one fixed column of row numbers.</summary>
        Public Sub SetupFlex(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase)
            Dim ff As clsFlexFormat = Report.FlexFormat
            Dim cols As clsColumns = Report.DispColumns
            ' Redraw is switched off so the many property changes below repaint once at the end.
            vs.Redraw = False
            ' Rows.Count is raised to at least FixedRows before Fixed is set, so the fixed-row
            ' count never exceeds the row count. Existing data rows are kept.
            vs.Rows.Count = Math.Max(vs.Rows.Count, ff.FixedRows)
            vs.Rows.Fixed = ff.FixedRows
            vs.Cols.Count = ff.FixedCols + cols.Count
            vs.Cols.Fixed = ff.FixedCols
            For i As Integer = 0 To ff.FixedCols - 1
                vs.Cols(i).Width = 40
                vs.Cols(i).Name = ""
            Next
            For e As Integer = 1 To cols.Count
                Dim c As clsColumn = cols.ItemByEntry(e)
                If c Is Nothing Then Continue For
                Dim gc As C1.Win.C1FlexGrid.Column = vs.Cols(ff.FixedCols + e - 1)
                gc.Name = c.ColName
                ' The stored width is divided by three with a floor of 20. A saved 300 gives 100,
                ' and a saved 30 would give 10 and is raised to 20.
                gc.Width = Math.Max(20, c.Width \ 3)
                gc.Visible = Not c.IsHidden
                gc.Format = c.Format
                ' Captions go only in row 0, so with several fixed rows the others are left for
                ' the caller.
                If ff.FixedRows > 0 Then vs.SetData(0, ff.FixedCols + e - 1, c.Caption)
            Next
            vs.Rows.Frozen = ff.FrozenRows
            vs.Cols.Frozen = ff.FrozenCols
            vs.Redraw = True
        End Sub

        ''' <summary>
        ''' After the grid fits its columns to their content, each named column's new width is
        ''' written back times three, matching the divide in SetupFlex. A grid width of 80 is stored
        ''' as 240.
        ''' </summary>
        Public Sub AutoSizeColWidth(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase)
            vs.AutoSizeCols()
            For c As Integer = vs.Cols.Fixed To vs.Cols.Count - 1
                Dim col As clsColumn = Report.DispColumns.ItemByName(vs.Cols(c).Name)
                ' Grid columns whose names match no display column, such as the fixed row-number
                ' column, are skipped.
                If col IsNot Nothing Then col.Width = vs.Cols(c).Width * 3
            Next
            mModified = True
        End Sub

        ''' <summary>
        ''' Returns True only when the user confirms. The dialog works on the report's own
        ''' PageSettings object, so confirmed changes are what DoPrint uses next.
        ''' </summary>
        Public Function DoPageSetup() As Boolean
            Using dlg As New PageSetupDialog
                dlg.PageSettings = Report.PageSetup.PageSettings
                Return dlg.ShowDialog() = DialogResult.OK
            End Using
        End Function

        ''' <summary>
        ''' With no handler, or one that leaves Result alone, the symbol becomes an empty string in
        ''' the printed header.
        ''' </summary>
        Private Function Translate(ByVal symbol As String) As String
            Dim e As New TranslateSymbolEventArgs(symbol)
            RaiseEvent TranslateSymbol(Me, e)
            Return e.Result
        End Function

        ''' <summary>Prints the grid: title line, then the rows as text columns.</summary>
        Public Sub DoPrint(ByVal vs As C1.Win.C1FlexGrid.C1FlexGridBase, Optional ByVal preview As Boolean = False, Optional ByVal choosePrinter As Boolean = False)
            Dim doc As New PrintDocument
            doc.DefaultPageSettings = Report.PageSetup.PageSettings
            ' Captured by the page handler, so the position carries from one page to the next and
            ' the header prints only while no row has been printed yet.
            Dim row As Integer = 0
            Dim header As String = Translate("#CN") & "  " & Translate("#T")
            AddHandler doc.PrintPage, Sub(s As Object, e As PrintPageEventArgs)
                                          Dim f As Font = vs.Font
                                          Dim y As Single = e.MarginBounds.Top
                                          If row = 0 Then
                                              e.Graphics.DrawString(header, f, Brushes.Black, e.MarginBounds.Left, y)
                                              y += f.Height * 2
                                          End If
                                          ' A row is drawn only if it fits above the bottom
                                          ' margin. With font height 18 and a 1000-unit margin
                                          ' area, the first page loses 36 units to the header and
                                          ' fits 48 rows at 20 each, and later pages fit 50.
                                          While row < vs.Rows.Count AndAlso y + f.Height < e.MarginBounds.Bottom
                                              Dim x As Single = e.MarginBounds.Left
                                              For c As Integer = 0 To vs.Cols.Count - 1
                                                  If Not vs.Cols(c).Visible Then Continue For
                                                  e.Graphics.DrawString(vs.GetDataDisplay(row, c), f, Brushes.Black, New RectangleF(x, y, vs.Cols(c).Width, f.Height))
                                                  x += vs.Cols(c).Width
                                              Next
                                              y += f.Height + 2
                                              row += 1
                                          End While
                                          ' Another page is requested while rows remain, and the
                                          ' PrintPage handler runs again from the saved row.
                                          e.HasMorePages = row < vs.Rows.Count
                                      End Sub
            If choosePrinter Then
                Using pd As New PrintDialog
                    pd.Document = doc
                    ' Cancelling the printer choice ends the call with nothing printed or
                    ' previewed.
                    If pd.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            If preview Then
                Using pv As New PrintPreviewDialog
                    pv.Document = doc
                    pv.ShowDialog()
                End Using
            Else
                doc.Print()
            End If
        End Sub

        ''' <summary>
        ''' Only filter, sort, the frozen counts and each column's name, position and width are
        ''' stored. Captions, formats and other column settings come back from the list's own
        ''' definition.
        ''' </summary>
        Private Function FormatXml() As String
            Dim doc As New Xml.XmlDocument
            Dim root As Xml.XmlElement = doc.CreateElement("Format")
            root.SetAttribute("Filter", mFilter)
            root.SetAttribute("Sort", mSort)
            root.SetAttribute("FrozenRows", Report.FlexFormat.FrozenRows.ToString())
            root.SetAttribute("FrozenCols", Report.FlexFormat.FrozenCols.ToString())
            For Each c As clsColumn In Report.DispColumns
                Dim ce As Xml.XmlElement = doc.CreateElement("Col")
                ce.SetAttribute("Name", c.ColName)
                ce.SetAttribute("Entry", c.EntryNo.ToString())
                ce.SetAttribute("Width", c.Width.ToString())
                root.AppendChild(ce)
            Next
            doc.AppendChild(root)
            Return doc.OuterXml
        End Function

        ''' <summary>Loads a saved format (filter, sort, column order and widths).</summary>
        Public Function FillValue(ByVal formatNo As Integer) As Boolean
            If formatNo <= 0 Then Return False
            Try
                Using cn As SqlConnection = ModuleCommonFunction.NewConnection()
                    cn.Open()
                    Dim cmd As New SqlCommand("Select Title, FormatName, Format From pbReportFormat Where FormatNo = @FormatNo", cn)
                    cmd.Parameters.AddWithValue("@FormatNo", formatNo)
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        ' Returning from inside the Using blocks still closes the reader and
                        ' connection.
                        If Not r.Read() Then Return False
                        Title = CStr(r("Title"))
                        FormatName = CStr(r("FormatName"))
                        Dim doc As New Xml.XmlDocument
                        doc.LoadXml(CStr(r("Format")))
                        mFilter = doc.DocumentElement.GetAttribute("Filter")
                        mSort = doc.DocumentElement.GetAttribute("Sort")
                        ' Val turns a missing attribute's empty text into 0 instead of throwing,
                        ' so formats saved without frozen counts load as no frozen rows or
                        ' columns.
                        Report.FlexFormat.FrozenRows = CInt(Val(doc.DocumentElement.GetAttribute("FrozenRows")))
                        Report.FlexFormat.FrozenCols = CInt(Val(doc.DocumentElement.GetAttribute("FrozenCols")))
                        Dim cols As New clsColumns
                        For Each ce As Xml.XmlElement In doc.DocumentElement.SelectNodes("Col")
                            ' Rebuilt columns have an empty caption and default settings. Only
                            ' name, entry and width are restored, and only Report.DispColumns is
                            ' replaced, not FlexFormat.DisplayColumns.
                            cols.Add(CInt(ce.GetAttribute("Entry")), ce.GetAttribute("Name"), "", CInt(ce.GetAttribute("Width")))
                        Next
                        Report.DispColumns = cols
                    End Using
                End Using
                Me.FormatNo = formatNo
                mModified = False
                Return True
            Catch ex As Exception
                AlertError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A FormatNo of 0 or less inserts a new record, and a positive one updates that record.
        ''' Errors are reported by AlertError and return False without clearing the modified flag.
        ''' </summary>
        Public Function Save() As Boolean
            Try
                Using cn As SqlConnection = ModuleCommonFunction.NewConnection()
                    cn.Open()
                    Dim cmd As New SqlCommand
                    cmd.Connection = cn
                    If FormatNo > 0 Then
                        cmd.CommandText = "Update pbReportFormat Set Title = @Title, FormatName = @FormatName, Format = @Format Where FormatNo = @FormatNo"
                    Else
                        ' SCOPE_IDENTITY is read in the same batch as the insert, so the output
                        ' parameter returns that row's new key.
                        cmd.CommandText = "Insert Into pbReportFormat(Title, FormatName, Format) Values(@Title, @FormatName, @Format) Select @FormatNo = SCOPE_IDENTITY()"
                    End If
                    cmd.Parameters.AddWithValue("@Title", Title)
                    cmd.Parameters.AddWithValue("@FormatName", If(FormatName, ""))
                    cmd.Parameters.AddWithValue("@Format", FormatXml())
                    ' The parameter is in-out so one command shape serves both branches. An update
                    ' sends the current number back unchanged, and an insert replaces it. A new
                    ' format saved with 0 might come back as 17, and the next Save then updates
                    ' record 17.
                    Dim p As SqlParameter = cmd.Parameters.Add("@FormatNo", SqlDbType.Int)
                    p.Direction = ParameterDirection.InputOutput
                    p.Value = FormatNo
                    cmd.ExecuteNonQuery()
                    FormatNo = CInt(p.Value)
                End Using
                mModified = False
                Return True
            Catch ex As Exception
                AlertError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fields are assigned directly instead of through the properties, so copying does not mark
        ''' this format as modified. Columns are matched by name, and only EntryNo and Width are
        ''' taken from rf. Columns that rf lacks keep their positions, and rf's extra columns are
        ''' ignored.
        ''' </summary>
        Public Sub CopyProperties(ByVal rf As clsReportFormat)
            Title = rf.Title
            FormatNo = rf.FormatNo
            FormatName = rf.FormatName
            mFilter = rf.FilterString
            mSort = rf.SortString
            Report.FlexFormat.FrozenRows = rf.Report.FlexFormat.FrozenRows
            Report.FlexFormat.FrozenCols = rf.Report.FlexFormat.FrozenCols
            For Each c As clsColumn In rf.Report.DispColumns
                Dim mine As clsColumn = Report.DispColumns.ItemByName(c.ColName)
                If mine IsNot Nothing Then
                    mine.EntryNo = c.EntryNo
                    mine.Width = c.Width
                End If
            Next
        End Sub

        ''' <summary>
        ''' Looks up the toolbar manager by reflection, trying the field "_uMenu" and then "uMenu",
        ''' including non-public ones. A form without either field, or with a field of another type,
        ''' gives Nothing, and the docking methods then do nothing.
        ''' </summary>
        Private Shared Function Manager(ByVal form As Form) As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
            Dim f As Reflection.FieldInfo = form.GetType().GetField("_uMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
            If f Is Nothing Then f = form.GetType().GetField("uMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
            If f Is Nothing Then Return Nothing
            Return TryCast(f.GetValue(form), Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        End Function

        Private Shared Sub SetPopup(ByVal m As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, ByVal key As String, ByVal c As Control)
            ' A missing manager or tool key is skipped silently. So is a tool of another kind,
            ' through the TryCast. Passing Nothing for c detaches the current control.
            If m Is Nothing OrElse Not m.Tools.Exists(key) Then Return
            Dim t As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = TryCast(m.Tools(key), Infragistics.Win.UltraWinToolbars.PopupControlContainerTool)
            If t IsNot Nothing Then t.Control = c
        End Sub

        ''' <summary>
        ''' Lays out label, input box (fixed at 200 wide) and button in one unwrapped row sized to
        ''' its contents. The button runs onClick, so each caller decides what a click stores and
        ''' raises.
        ''' </summary>
        Private Function Panel(ByVal label As String, ByVal box As Control, ByVal button As String, ByVal onClick As Action) As Control
            Dim p As New FlowLayoutPanel
            p.AutoSize = True
            p.WrapContents = False
            p.Controls.Add(New Label With {.Text = label, .AutoSize = True})
            box.Width = 200
            p.Controls.Add(box)
            Dim b As New Button With {.Text = button, .AutoSize = True}
            AddHandler b.Click, Sub(s As Object, e As EventArgs) onClick()
            p.Controls.Add(b)
            p.Size = p.PreferredSize
            Return p
        End Function

        ''' <summary>Fills the form's Find, Filter, Sort and FormatList drop-downs.</summary>
        Public Sub DockToForm(ByVal form As Form)
            Dim m As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager = Manager(form)
            If m Is Nothing Then Return
            Dim txtFind As New TextBox With {.Text = FindString.FindString}
            SetPopup(m, "Find", Panel("查找内容", txtFind, "查找", Sub()
                                                                  ' The text is stored before the event is raised, so
                                                                  ' ApplyFind handlers read the new search from
                                                                  ' FindString.
                                                                  FindString.FindString = txtFind.Text
                                                                  RaiseEvent ApplyFind(Me, EventArgs.Empty)
                                                              End Sub))
            Dim txtFilter As New TextBox With {.Text = mFilter}
            SetPopup(m, "Filter", Panel("过滤条件", txtFilter, "应用", Sub()
                                                                    ' This goes through FilterString, unlike the direct
                                                                    ' field writes elsewhere, so applying a filter sets
                                                                    ' the modified flag before ApplyFilter fires.
                                                                    FilterString = txtFilter.Text
                                                                    RaiseEvent ApplyFilter(Me, EventArgs.Empty)
                                                                End Sub))
            Dim cmbSort As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            ' The empty first item lets the user clear the sort. Each column then adds an
            ' ascending and a descending choice, so a column Amount adds "Amount" and "Amount
            ' Desc".
            cmbSort.Items.Add("")
            For Each c As clsColumn In Report.DispColumns
                cmbSort.Items.Add(c.ColName)
                cmbSort.Items.Add(c.ColName & " Desc")
            Next
            SetPopup(m, "Sort", Panel("排序", cmbSort, "应用", Sub()
                                                               SortString = CStr(cmbSort.SelectedItem)
                                                               RaiseEvent ApplySort(Me, EventArgs.Empty)
                                                           End Sub))
            Dim cmbFormat As New ComboBox
            cmbFormat.Text = FormatName
            ' The button only raises SaveCurrentFormat with the current FormatNo and the name
            ' typed or chosen. Any saving happens in the handler.
            SetPopup(m, "FormatList", Panel("格式", cmbFormat, "保存", Sub()
                                                                      Dim e As New ApplyFormatEventArgs(FormatNo, cmbFormat.Text)
                                                                      RaiseEvent SaveCurrentFormat(Me, e)
                                                                  End Sub))
        End Sub

        ''' <summary>
        ''' Clears all four drop-downs by detaching their controls. A form without the toolbar field
        ''' is left untouched, because SetPopup ignores a missing manager.
        ''' </summary>
        Public Sub UnDockToForm(ByVal form As Form)
            Dim m As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager = Manager(form)
            For Each k As String In New String() {"Find", "Filter", "Sort", "FormatList"}
                SetPopup(m, k, Nothing)
            Next
        End Sub

        ''' <summary>
        ''' The filter, find and sort refreshes each rebuild all four drop-downs through DockToForm,
        ''' not just the one named.
        ''' </summary>
        Public Sub RefreshFilter(ByVal form As Form)
            DockToForm(form)
        End Sub
        Public Sub RefreshFind(ByVal form As Form)
            DockToForm(form)
        End Sub
        Public Sub RefreshSort(ByVal form As Form)
            DockToForm(form)
        End Sub
    End Class
End Namespace
