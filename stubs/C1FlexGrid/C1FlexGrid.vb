' Stand-in for the ComponentOne C1FlexGrid 2.x WinForms grid (C1.Win.C1FlexGrid), which is not
' available here. Only the members the VB program calls, on top of a WinForms DataGridView in
' virtual mode: the cells live in this class (fixed rows and columns included, indexes as in C1).
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Namespace C1.Win.C1FlexGrid

    Public Enum CheckEnum
        None = 0
        Checked = 1
        Unchecked = 2
        TSChecked = 3
        TSUnchecked = 4
        TSGrayed = 5
    End Enum
    Public Enum CellStyleEnum
        Normal = 0
        Fixed = 1
        Highlight = 2
    End Enum
    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
        GeneralTop = 9
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum
    Public Enum DisplayEnum
        None = 0
        UserFormat = 1
    End Enum
    Public Enum AllowFreezingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum
    Public Enum AllowMergingEnum
        None = 0
        Free = 1
    End Enum
    Public Enum AllowResizingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum
    Public Enum AllowSortingEnum
        None = 0
        SingleColumn = 1
        MultiColumn = 2
    End Enum
    Public Enum FileFormatEnum
        TextTab = 0
        TextComma = 1
    End Enum
    <Flags()> Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum
            None = 0
            FixedSingle = 1
            Fixed3D = 2
        End Enum
    End Namespace

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class
    Public Class SortColEventArgs
        Inherits EventArgs
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal col As Integer)
            Me.Col = col
        End Sub
    End Class
    Public Class DragRowColEventArgs
        Inherits EventArgs
        Public Col As Integer
        Public Position As Integer
        Public Sub New(ByVal col As Integer, ByVal position As Integer)
            Me.Col = col
            Me.Position = position
        End Sub
    End Class
    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub SortColEventHandler(ByVal sender As Object, ByVal e As SortColEventArgs)
    Public Delegate Sub DragRowColEventHandler(ByVal sender As Object, ByVal e As DragRowColEventArgs)

    Public Class CellStyle
        Public Name As String
        Public BackColor As Color = SystemColors.Window
        Public ForeColor As Color = SystemColors.WindowText
        Public Font As Font
        Public TextAlign As TextAlignEnum
        Public Display As DisplayEnum
        Public Format As String
        Public DataType As Type
        Public ComboList As String
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Public Sub New()
            mStyles("Normal") = New CellStyle("Normal")
            Dim f As New CellStyle("Fixed")
            f.BackColor = SystemColors.Control
            mStyles("Fixed") = f
            Dim h As New CellStyle("Highlight")
            h.BackColor = SystemColors.Highlight
            h.ForeColor = SystemColors.HighlightText
            mStyles("Highlight") = h
        End Sub
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                mStyles.TryGetValue(name, s)
                Return s
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal e As CellStyleEnum) As CellStyle
            Get
                Return Item(e.ToString())
            End Get
        End Property
        Public Function Add(ByVal name As String, ByVal basedOn As CellStyle) As CellStyle
            Dim s As New CellStyle(name)
            If basedOn IsNot Nothing Then
                s.BackColor = basedOn.BackColor
                s.ForeColor = basedOn.ForeColor
                s.Font = basedOn.Font
                s.TextAlign = basedOn.TextAlign
            End If
            mStyles(name) = s
            Return s
        End Function
        Public Function Add(ByVal name As String) As CellStyle
            Return Add(name, Item("Normal"))
        End Function
    End Class

    Public MustInherit Class RowCol
        Friend Grid As C1FlexGridBase
        Public UserData As Object
        Public Style As CellStyle
        Public Visible As Boolean = True
        Public AllowEditing As Boolean = True
        Public DataType As Type
        Public Format As String
        Public TextAlign As TextAlignEnum
        Public MustOverride ReadOnly Property Index() As Integer
    End Class

    Public Class Row
        Inherits RowCol
        Friend Cells As New List(Of Object)
        Private mHeight As Integer = -1
        Public Overrides ReadOnly Property Index() As Integer
            Get
                Return Grid.mRows.mList.IndexOf(Me)
            End Get
        End Property
        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Return Grid.GetData(Index, col)
            End Get
            Set(ByVal value As Object)
                Grid.SetData(Index, col, value)
            End Set
        End Property
        Default Public Property Item(ByVal colName As String) As Object
            Get
                Return Grid.GetData(Index, Grid.Cols(colName).Index)
            End Get
            Set(ByVal value As Object)
                Grid.SetData(Index, Grid.Cols(colName).Index, value)
            End Set
        End Property
        Public Property Height() As Integer
            Get
                Return If(mHeight < 0, Grid.mRows.DefaultSize, mHeight)
            End Get
            Set(ByVal value As Integer)
                mHeight = value
                Grid.RefreshView()
            End Set
        End Property
    End Class

    Public Class Column
        Inherits RowCol
        Public Name As String = ""
        Public ComboList As String = ""
        Public EditMask As String = ""
        ''' <summary>A Boolean column shows a check box in every data cell.</summary>
        Public DataType As Type
        Private mWidth As Integer = -1
        Public Overrides ReadOnly Property Index() As Integer
            Get
                Return Grid.mCols.mList.IndexOf(Me)
            End Get
        End Property
        Public Property Caption() As String
            Get
                If Grid.mRows.Fixed > 0 Then Return CStr(If(Grid.GetData(0, Index), ""))
                Return Name
            End Get
            Set(ByVal value As String)
                If Grid.mRows.Count > 0 Then Grid.SetData(0, Index, value)
            End Set
        End Property
        Public Property Width() As Integer
            Get
                Return If(mWidth < 0, Grid.mCols.DefaultSize, mWidth)
            End Get
            Set(ByVal value As Integer)
                ' Width never reads back as -1 here, because the getter swaps in the default size.
                ' In C1FlexGrid, Width reads -1 while a column uses the default size, and only
                ' WidthDisplay gives the pixels.
                mWidth = value
                Grid.RefreshView()
            End Set
        End Property
        Public ReadOnly Property WidthDisplay() As Integer
            Get
                Return Width
            End Get
        End Property
    End Class

    Public Class RowCollection
        Implements IEnumerable
        Friend Grid As C1FlexGridBase
        Friend mList As New List(Of Row)
        Private mFixed As Integer = 1
        ''' <summary>
        ''' Rows.Frozen is stored but ignored here, since RefreshView freezes only columns. In
        ''' C1FlexGrid it keeps that many rows below the fixed rows from scrolling.
        ''' </summary>
        Public Frozen As Integer
        Public DefaultSize As Integer = 20
        Public MinSize As Integer
        Public Property Count() As Integer
            Get
                Return mList.Count
            End Get
            Set(ByVal value As Integer)
                While mList.Count > value
                    mList.RemoveAt(mList.Count - 1)
                End While
                While mList.Count < value
                    mList.Add(Grid.NewRow())
                End While
                Grid.RefreshView()
            End Set
        End Property
        Public Property Fixed() As Integer
            Get
                Return mFixed
            End Get
            Set(ByVal value As Integer)
                mFixed = value
                If Count < value Then Count = value
                Grid.RefreshView()
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return mList(index)
            End Get
        End Property
        Public Function Add() As Row
            Dim r As Row = Grid.NewRow()
            mList.Add(r)
            Grid.RefreshView()
            Return r
        End Function
        Public Function Insert(ByVal index As Integer) As Row
            Dim r As Row = Grid.NewRow()
            mList.Insert(index, r)
            Grid.RefreshView()
            Return r
        End Function
        Public Sub Remove(ByVal index As Integer)
            mList.RemoveAt(index)
            Grid.RefreshView()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    Public Class ColumnCollection
        Implements IEnumerable
        Friend Grid As C1FlexGridBase
        Friend mList As New List(Of Column)
        Private mFixed As Integer = 1
        Public Frozen As Integer
        Public DefaultSize As Integer = 75
        Public Property Count() As Integer
            Get
                Return mList.Count
            End Get
            Set(ByVal value As Integer)
                While mList.Count > value
                    mList.RemoveAt(mList.Count - 1)
                    For Each r As Row In Grid.mRows.mList
                        If r.Cells.Count > value Then r.Cells.RemoveAt(r.Cells.Count - 1)
                    Next
                End While
                While mList.Count < value
                    Dim c As New Column
                    c.Grid = Grid
                    mList.Add(c)
                End While
                Grid.RefreshView()
            End Set
        End Property
        Public Property Fixed() As Integer
            Get
                Return mFixed
            End Get
            Set(ByVal value As Integer)
                mFixed = value
                If Count < value Then Count = value
                Grid.RefreshView()
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return mList(index)
            End Get
        End Property
        ''' <summary>By name; Nothing when no column has that name.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                For Each c As Column In mList
                    If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property
        Public Function Contains(ByVal name As String) As Boolean
            Return Item(name) IsNot Nothing
        End Function
        Public Function IndexOf(ByVal name As String) As Integer
            Dim c As Column = Item(name)
            Return If(c Is Nothing, -1, c.Index)
        End Function
        Public Sub Move(ByVal fromIndex As Integer, ByVal toIndex As Integer)
            Dim c As Column = mList(fromIndex)
            mList.RemoveAt(fromIndex)
            mList.Insert(toIndex, c)
            For Each r As Row In Grid.mRows.mList
                While r.Cells.Count <= Math.Max(fromIndex, toIndex)
                    r.Cells.Add(Nothing)
                End While
                Dim v As Object = r.Cells(fromIndex)
                r.Cells.RemoveAt(fromIndex)
                r.Cells.Insert(toIndex, v)
            Next
            Grid.RefreshView()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>The grid: the cells, check states and styles live here; a DataGridView shows them.</summary>
    Public Class C1FlexGridBase
        Inherits UserControl
        Implements System.ComponentModel.ISupportInitialize
        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, so every property set during designer
        ''' initialisation refreshes the view at once.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Friend mRows As New RowCollection
        Friend mCols As New ColumnCollection
        Private ReadOnly mChecks As New Dictionary(Of Long, CheckEnum)
        Private ReadOnly mCellStyles As New Dictionary(Of Long, CellStyle)
        Private ReadOnly mStyles As New CellStyleCollection
        Private mRedraw As Boolean = True
        Private mBorder As Util.BaseControls.BorderStyleEnum
        Private mSync As Boolean
        Protected WithEvents View As New DataGridView
        ' the drop-down that edits a cell with a combo list, and the cell it edits (row -1: none)
        Private WithEvents Combo As ComboBox
        Private mComboRow As Integer = -1
        Private mComboCol As Integer

        Public AllowEditing As Boolean = True
        Public AllowSorting As AllowSortingEnum
        Public AllowResizing As AllowResizingEnum
        Public AllowFreezing As AllowFreezingEnum
        Public AllowMerging As AllowMergingEnum
        ''' <summary>
        ''' AllowMerging, AllowFreezing, AllowResizing and AllowDragging are stored but never read
        ''' here. Users can always resize DataGridView columns, and nothing merges, freezes or
        ''' drags. AfterFreezeRow, AfterFreezeColumn and AfterDragColumn are never raised.
        ''' </summary>
        Public AllowDragging As Integer
        Public ExtendLastCol As Boolean
        Public CellButtonImage As Image
        Public ComboList As String = ""

        Public Event AfterEdit As RowColEventHandler
        Public Event BeforeEdit As RowColEventHandler
        Public Event StartEdit As RowColEventHandler
        Public Event CellButtonClick As RowColEventHandler
        Public Event AfterSort As SortColEventHandler
        Public Event BeforeSort As SortColEventHandler
        Public Event AfterResizeColumn As RowColEventHandler
        Public Event AfterFreezeRow As RowColEventHandler
        Public Event AfterFreezeColumn As RowColEventHandler
        Public Event AfterDragColumn As DragRowColEventHandler
        Public Event AfterRowColChange As EventHandler

        Public Sub New()
            mRows.Grid = Me
            mCols.Grid = Me
            View.Dock = DockStyle.Fill
            View.VirtualMode = True
            View.AllowUserToAddRows = False
            View.AllowUserToDeleteRows = False
            View.ColumnHeadersVisible = False
            View.RowHeadersVisible = False
            View.SelectionMode = DataGridViewSelectionMode.CellSelect
            View.MultiSelect = True
            View.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            Controls.Add(View)
            mCols.Count = 10
            mRows.Count = 50
        End Sub

        Friend Function NewRow() As Row
            Dim r As New Row
            r.Grid = Me
            Return r
        End Function

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return mRows
            End Get
        End Property
        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return mCols
            End Get
        End Property
        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return mStyles
            End Get
        End Property

        Public Shadows Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return mBorder
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                mBorder = value
                View.BorderStyle = If(value = Util.BaseControls.BorderStyleEnum.None, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public Property Redraw() As Boolean
            Get
                Return mRedraw
            End Get
            Set(ByVal value As Boolean)
                mRedraw = value
                If value Then RefreshView()
            End Set
        End Property

        Public Property Row() As Integer
            Get
                If View.CurrentCell Is Nothing Then Return -1
                Return View.CurrentCell.RowIndex
            End Get
            Set(ByVal value As Integer)
                [Select](value, Math.Max(Col, mCols.Fixed))
            End Set
        End Property
        Public Property Col() As Integer
            Get
                If View.CurrentCell Is Nothing Then Return -1
                Return View.CurrentCell.ColumnIndex
            End Get
            Set(ByVal value As Integer)
                [Select](Math.Max(Row, mRows.Fixed), value)
            End Set
        End Property
        ''' <summary>
        ''' This returns the largest selected row, so it is never above Row. In C1FlexGrid, RowSel
        ''' is the other corner of the selection and lies above Row when the selection was extended
        ''' upwards.
        ''' </summary>
        Public ReadOnly Property RowSel() As Integer
            Get
                Dim m As Integer = Row
                For Each c As DataGridViewCell In View.SelectedCells
                    m = Math.Max(m, c.RowIndex)
                Next
                Return m
            End Get
        End Property

        Public Sub [Select](ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse col < 0 OrElse row >= View.RowCount OrElse col >= View.ColumnCount Then Return
            Try
                View.CurrentCell = View(col, row)
            Catch ex As InvalidOperationException
            End Try
        End Sub
        ''' <summary>
        ''' The show argument is ignored here. In C1FlexGrid it decides whether the cell is scrolled
        ''' into view.
        ''' </summary>
        Public Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal show As Boolean)
            [Select](row, col)
        End Sub

        ''' <summary>Selects the range (the current cell is its first corner).</summary>
        Public Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer)
            [Select](row, col)
            View.ClearSelection()
            For r As Integer = Math.Max(0, row) To Math.Min(rowSel, View.RowCount - 1)
                For c As Integer = Math.Max(0, col) To Math.Min(colSel, View.ColumnCount - 1)
                    View(c, r).Selected = True
                Next
            Next
        End Sub

        Public Property TopRow() As Integer
            Get
                Return View.FirstDisplayedScrollingRowIndex
            End Get
            Set(ByVal value As Integer)
                If value >= 0 AndAlso value < View.RowCount AndAlso Not View.Rows(value).Frozen Then View.FirstDisplayedScrollingRowIndex = value
            End Set
        End Property
        Public Property LeftCol() As Integer
            Get
                Return View.FirstDisplayedScrollingColumnIndex
            End Get
            Set(ByVal value As Integer)
                If value >= 0 AndAlso value < View.ColumnCount AndAlso Not View.Columns(value).Frozen Then View.FirstDisplayedScrollingColumnIndex = value
            End Set
        End Property

        ''' <summary>First row from rowStart whose cell in col holds the text; -1 when none.</summary>
        Public Function FindRow(ByVal text As String, ByVal rowStart As Integer, ByVal col As Integer, ByVal caseSensitive As Boolean, ByVal fullMatch As Boolean, ByVal wrap As Boolean) As Integer
            Dim cmp As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            For r As Integer = Math.Max(0, rowStart) To mRows.Count - 1
                Dim s As String = GetDataDisplay(r, col)
                If (fullMatch AndAlso String.Equals(s, text, cmp)) OrElse (Not fullMatch AndAlso s.IndexOf(text, cmp) >= 0) Then Return r
            Next
            If wrap AndAlso rowStart > mRows.Fixed Then Return FindRow(text, mRows.Fixed, col, caseSensitive, fullMatch, False)
            Return -1
        End Function

        Private Shared Function Key(ByVal row As Integer, ByVal col As Integer) As Long
            Return CLng(row) * 100000L + col
        End Function

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property
        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return GetData(row, mCols(colName).Index)
            End Get
            Set(ByVal value As Object)
                SetData(row, mCols(colName).Index, value)
            End Set
        End Property

        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            Dim r As Row = mRows(row)
            If col < r.Cells.Count Then Return r.Cells(col)
            Return Nothing
        End Function
        Public Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Dim f As String = mCols(col).Format
            If Not String.IsNullOrEmpty(f) AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(f, Nothing)
            Return v.ToString()
        End Function
        ''' <summary>
        ''' The value is stored as given, and the result is always True. C1FlexGrid converts the
        ''' value to the column's DataType and returns False when that conversion fails.
        ''' </summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            Dim r As Row = mRows(row)
            While r.Cells.Count <= col
                r.Cells.Add(Nothing)
            End While
            r.Cells(col) = value
            If mRedraw AndAlso row < View.RowCount AndAlso col < View.ColumnCount Then View.InvalidateCell(col, row)
            Return True
        End Function
        ''' <summary>
        ''' The coerce flag is ignored, so no value is ever converted to the column's DataType,
        ''' unlike C1FlexGrid when coerce is True.
        ''' </summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object, ByVal coerce As Boolean) As Boolean
            Return SetData(row, col, value)
        End Function

        Public Sub SetCellCheck(ByVal row As Integer, ByVal col As Integer, ByVal check As CheckEnum)
            mChecks(Key(row, col)) = check
            If mRedraw AndAlso row < View.RowCount AndAlso col < View.ColumnCount Then View.InvalidateCell(col, row)
        End Sub
        Public Function GetCellCheck(ByVal row As Integer, ByVal col As Integer) As CheckEnum
            Dim c As CheckEnum = CheckEnum.None
            If Not mChecks.TryGetValue(Key(row, col), c) AndAlso row >= mRows.Fixed AndAlso col < mCols.Count AndAlso mCols(col).DataType Is GetType(Boolean) Then c = If(CBool(If(GetData(row, col), False)), CheckEnum.Checked, CheckEnum.Unchecked)
            Return c
        End Function
        Public Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            mCellStyles(Key(row, col)) = style
            If mRedraw AndAlso row < View.RowCount AndAlso col < View.ColumnCount Then View.InvalidateCell(col, row)
        End Sub
        Public Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            Dim s As CellStyle = Nothing
            mCellStyles.TryGetValue(Key(row, col), s)
            Return s
        End Function

        Public Sub Clear()
            For Each r As Row In mRows.mList
                r.Cells.Clear()
            Next
            mChecks.Clear()
            mCellStyles.Clear()
            RefreshView()
        End Sub

        Public Sub RemoveItem(ByVal index As Integer)
            mRows.Remove(index)
        End Sub
        Public Sub RemoveItem()
            mRows.Remove(mRows.Count - 1)
        End Sub
        ''' <summary>Appends a row; the text holds the cells separated by tabs.</summary>
        Public Function AddItem(ByVal item As String) As Row
            Dim r As Row = mRows.Add()
            Dim parts() As String = item.Split(ControlChars.Tab)
            For i As Integer = 0 To parts.Length - 1
                SetData(r.Index, i, parts(i))
            Next
            Return r
        End Function
        Public Function AddItem(ByVal item As String, ByVal index As Integer) As Row
            Dim r As Row = mRows.Insert(index)
            Dim parts() As String = item.Split(ControlChars.Tab)
            For i As Integer = 0 To parts.Length - 1
                SetData(index, i, parts(i))
            Next
            Return r
        End Function

        ''' <summary>
        ''' Row heights are not measured from the cell contents here. Rows keep their set or default
        ''' height, with RefreshView's minimum applied, whereas C1FlexGrid sizes each row to fit its
        ''' text.
        ''' </summary>
        Public Sub AutoSizeRows()
            RefreshView()
        End Sub
        Public Sub AutoSizeCols()
            For c As Integer = 0 To mCols.Count - 1
                AutoSizeCol(c)
            Next
        End Sub
        Public Sub AutoSizeCol(ByVal col As Integer)
            Dim w As Integer = 30
            Using g As Graphics = CreateGraphics()
                For r As Integer = 0 To mRows.Count - 1
                    w = Math.Max(w, CInt(g.MeasureString(GetDataDisplay(r, col), Font).Width) + 10)
                Next
            End Using
            mCols(col).Width = w
        End Sub

        ''' <summary>Column layout as C1 writes it: "cols,fixed,...,Columns:n{Name:"x";Caption:"y";Width:w;}&lt;TAB&gt;..."</summary>
        Public Property ColumnInfo() As String
            Get
                Dim sb As New StringBuilder
                sb.Append(mCols.Count & "," & mCols.Fixed & ",0,0,0," & mCols.DefaultSize & ",Columns:")
                For Each c As Column In mCols.mList
                    sb.Append(c.Index & "{Width:" & c.Width & ";Name:""" & c.Name & """;Caption:""" & c.Caption & """;}" & ControlChars.Tab)
                Next
                Return sb.ToString()
            End Get
            Set(ByVal value As String)
                Dim p As Integer = value.IndexOf("Columns:", StringComparison.Ordinal)
                Dim head() As String = If(p >= 0, value.Substring(0, p), value).Split(","c)
                If head.Length > 0 AndAlso IsNumeric(head(0)) Then mCols.Count = CInt(head(0))
                If head.Length > 1 AndAlso IsNumeric(head(1)) Then mCols.Fixed = CInt(head(1))
                If head.Length > 5 AndAlso IsNumeric(head(5)) Then mCols.DefaultSize = CInt(head(5))
                If p < 0 Then Return
                For Each part As String In value.Substring(p + 8).Split(ControlChars.Tab)
                    Dim b As Integer = part.IndexOf("{"c)
                    If b <= 0 OrElse Not IsNumeric(part.Substring(0, b)) Then Continue For
                    Dim idx As Integer = CInt(part.Substring(0, b))
                    If idx >= mCols.Count Then mCols.Count = idx + 1
                    Dim c As Column = mCols(idx)
                    For Each kv As String In part.Substring(b + 1).TrimEnd("}"c).Split(";"c)
                        Dim i As Integer = kv.IndexOf(":"c)
                        If i <= 0 Then Continue For
                        Dim k As String = kv.Substring(0, i)
                        Dim v As String = kv.Substring(i + 1).Trim(""""c)
                        Select Case k
                            Case "Name" : c.Name = v
                            Case "Caption" : c.Caption = v
                            Case "Width" : If IsNumeric(v) Then c.Width = CInt(v)
                            Case "ComboList" : c.ComboList = v
                            Case "Visible" : c.Visible = (v <> "False")
                            Case "AllowEditing" : c.AllowEditing = (v <> "False")
                            Case "Format" : c.Format = v
                            Case "DataType" : c.DataType = Type.GetType("System." & v)
                        End Select
                    Next
                Next
                RefreshView()
            End Set
        End Property

        ''' <summary>Writes the cells as text, tab or comma separated.</summary>
        Public Sub SaveGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags, ByVal encoding As Encoding)
            Dim sep As String = If(format = FileFormatEnum.TextComma, ",", ControlChars.Tab)
            Using w As New StreamWriter(fileName, False, encoding)
                For r As Integer = 0 To mRows.Count - 1
                    Dim cells As New List(Of String)
                    For c As Integer = 0 To mCols.Count - 1
                        cells.Add(GetDataDisplay(r, c))
                    Next
                    w.WriteLine(String.Join(sep, cells.ToArray()))
                Next
            End Using
        End Sub
        Public Sub SaveGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags)
            SaveGrid(fileName, format, flags, Encoding.Default)
        End Sub
        Public Sub SaveGrid(ByVal fileName As String, ByVal format As FileFormatEnum)
            SaveGrid(fileName, format, FileFlags.None, Encoding.Default)
        End Sub

        ''' <summary>Sorts the scrollable rows by one column.</summary>
        Public Sub Sort(ByVal order As SortOrder, ByVal col As Integer)
            Dim body As List(Of Row) = mRows.mList.GetRange(mRows.Fixed, mRows.Count - mRows.Fixed)
            Dim cmp As Comparison(Of Row) = Function(a As Row, b As Row) Comparer.Default.Compare(If(col < a.Cells.Count, a.Cells(col), Nothing), If(col < b.Cells.Count, b.Cells(col), Nothing))
            body.Sort(cmp)
            If order = SortOrder.Descending Then body.Reverse()
            mRows.mList.RemoveRange(mRows.Fixed, body.Count)
            mRows.mList.AddRange(body)
            RefreshView()
            ' AfterSort is raised for every call, including calls made by code. BeforeSort is
            ' raised only on a header click.
            RaiseEvent AfterSort(Me, New SortColEventArgs(col))
        End Sub

        Friend Sub RefreshView()
            If Not mRedraw Then Return
            mSync = True
            Try
                If View.ColumnCount <> mCols.Count Then View.ColumnCount = mCols.Count
                If View.RowCount <> mRows.Count Then View.RowCount = mRows.Count
                For c As Integer = 0 To mCols.Count - 1
                    View.Columns(c).Width = Math.Max(2, mCols(c).Width)
                    View.Columns(c).Visible = mCols(c).Visible
                    View.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                    ' The last column is never frozen, even when Fixed plus Frozen covers it.
                    ' Row.Style and Column.Style are not applied by this stub at all.
                    View.Columns(c).Frozen = c < mCols.Fixed + mCols.Frozen AndAlso c < mCols.Count - 1
                    View.Columns(c).DefaultCellStyle.BackColor = If(c < mCols.Fixed, SystemColors.Control, SystemColors.Window)
                Next
                For r As Integer = 0 To mRows.Count - 1
                    ' WinForms on Mono draws no text in a row lower than the font needs
                    View.Rows(r).Height = Math.Max(Math.Max(Font.Height + 8, mRows.MinSize), mRows(r).Height)
                    View.Rows(r).Visible = mRows(r).Visible
                Next
                If ExtendLastCol AndAlso mCols.Count > 0 Then View.Columns(mCols.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                View.Invalidate()
            Finally
                mSync = False
            End Try
        End Sub

        Private Function IsFixed(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row < mRows.Fixed OrElse col < mCols.Fixed
        End Function

        Private Sub View_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles View.CellValueNeeded
            If e.RowIndex >= mRows.Count OrElse e.ColumnIndex >= mCols.Count Then Return
            Dim text As String = GetDataDisplay(e.RowIndex, e.ColumnIndex)
            ' Check boxes are drawn as the text prefixes "[X] ", "[ ] " and "[-] " in front of the
            ' cell text, not as check box images as in C1FlexGrid. The prefix is part of the shown
            ' value only, not of the stored data.
            Select Case GetCellCheck(e.RowIndex, e.ColumnIndex)
                Case CheckEnum.Checked, CheckEnum.TSChecked : text = "[X] " & text
                Case CheckEnum.Unchecked, CheckEnum.TSUnchecked : text = "[ ] " & text
                Case CheckEnum.TSGrayed : text = "[-] " & text
            End Select
            ' A combo list that begins with "..." only appends " ..." to the shown text. No cell
            ' button is drawn, unlike C1FlexGrid.
            If Not String.IsNullOrEmpty(mCols(e.ColumnIndex).ComboList) AndAlso mCols(e.ColumnIndex).ComboList.StartsWith("...") Then text &= " ..."
            e.Value = text
        End Sub

        ''' <summary>
        ''' Only a style set on the cell, or the Fixed style for fixed cells, is applied, and only
        ''' its colours and font. The Normal style, row and column styles, and each style's
        ''' TextAlign and Format do not reach the view. In C1FlexGrid these all shape the cell.
        ''' </summary>
        Private Sub View_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles View.CellFormatting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim s As CellStyle = GetCellStyle(e.RowIndex, e.ColumnIndex)
            If s Is Nothing AndAlso IsFixed(e.RowIndex, e.ColumnIndex) Then s = mStyles("Fixed")
            If s IsNot Nothing Then
                e.CellStyle.BackColor = s.BackColor
                e.CellStyle.ForeColor = s.ForeColor
                If s.Font IsNot Nothing Then e.CellStyle.Font = s.Font
            End If
        End Sub

        Private Function CanEdit(ByVal row As Integer, ByVal col As Integer) As Boolean
            If Not AllowEditing OrElse IsFixed(row, col) OrElse Not mCols(col).AllowEditing Then Return False
            Dim e As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, e)
            Return Not e.Cancel
        End Function

        Private Sub View_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles View.CellBeginEdit
            If mSync Then Return
            If GetCellCheck(e.RowIndex, e.ColumnIndex) <> CheckEnum.None OrElse Not CanEdit(e.RowIndex, e.ColumnIndex) Then
                e.Cancel = True
                Return
            End If
            RaiseEvent StartEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
            Dim list As String = If(ComboList <> "", ComboList, mCols(e.ColumnIndex).ComboList)
            If Not String.IsNullOrEmpty(list) AndAlso Not list.StartsWith("...") Then
                e.Cancel = True
                ShowCombo(e.RowIndex, e.ColumnIndex, list)
            End If
        End Sub

        ''' <summary>Edits the cell with a drop-down of the list's texts ("a|b", "#value;text|...", a header
        ''' item before "#" items is not offered); a leading "|" lets other text be typed.</summary>
        Private Sub ShowCombo(ByVal row As Integer, ByVal col As Integer, ByVal list As String)
            If Combo Is Nothing Then
                Combo = New ComboBox
                Combo.Visible = False
                View.Controls.Add(Combo)
            End If
            Combo.Items.Clear()
            For Each it As String In list.Split("|"c)
                If it.StartsWith("#") Then
                    it = it.Substring(it.IndexOf(";"c) + 1)
                ElseIf list.Contains("|#") Then
                    Continue For
                End If
                If it <> "" Then Combo.Items.Add(it)
            Next
            Combo.DropDownStyle = If(list.StartsWith("|"), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            Combo.Font = View.Font
            Combo.Bounds = View.GetCellDisplayRectangle(col, row, False)
            Combo.SelectedIndex = Combo.Items.IndexOf(GetDataDisplay(row, col))
            If Combo.DropDownStyle = ComboBoxStyle.DropDown Then Combo.Text = GetDataDisplay(row, col)
            mComboRow = row
            mComboCol = col
            Combo.Visible = True
            Combo.Focus()
            Combo.DroppedDown = True
        End Sub

        ''' <summary>Ends the drop-down edit; a changed text is stored as the text box's would be.</summary>
        Private Sub EndCombo(ByVal commit As Boolean)
            If mComboRow < 0 Then Return
            Dim row As Integer = mComboRow
            mComboRow = -1
            If commit AndAlso Combo.Text <> GetDataDisplay(row, mComboCol) Then
                View_CellValuePushed(View, New DataGridViewCellValueEventArgs(mComboCol, row) With {.Value = Combo.Text})
            End If
            Combo.Visible = False
            View.Focus()
            RaiseEvent AfterEdit(Me, New RowColEventArgs(row, mComboCol))
        End Sub
        Private Sub Combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles Combo.SelectionChangeCommitted
            EndCombo(True)
        End Sub
        Private Sub Combo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Combo.KeyDown
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
                e.Handled = True
                EndCombo(e.KeyCode = Keys.Enter)
            End If
        End Sub
        Private Sub Combo_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Combo.LostFocus
            EndCombo(True)
        End Sub

        Private Sub View_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles View.EditingControlShowing
            If View.CurrentCell IsNot Nothing Then e.Control.Text = GetDataDisplay(View.CurrentCell.RowIndex, View.CurrentCell.ColumnIndex)
        End Sub

        Private Sub View_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles View.CellValuePushed
            Dim v As Object = e.Value
            Dim list As String = If(ComboList <> "", ComboList, mCols(e.ColumnIndex).ComboList)
            ' a "#value;text" combo list stores the value of the chosen text
            If list IsNot Nothing AndAlso list.StartsWith("#") AndAlso v IsNot Nothing Then
                For Each it As String In list.Split("|"c)
                    Dim semi As Integer = it.IndexOf(";"c)
                    If semi > 0 AndAlso it.Substring(semi + 1) = v.ToString() Then v = it.Substring(1, semi - 1)
                Next
            End If
            SetData(e.RowIndex, e.ColumnIndex, v)
        End Sub

        Private Sub View_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles View.CellEndEdit
            If mSync Then Return
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        Private Sub View_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles View.CellClick
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim chk As CheckEnum = GetCellCheck(e.RowIndex, e.ColumnIndex)
            If chk = CheckEnum.None Then
                ' A header click always sorts ascending. C1FlexGrid alternates ascending and
                ' descending on repeated clicks of the same column.
                If e.RowIndex < mRows.Fixed AndAlso AllowSorting <> AllowSortingEnum.None AndAlso e.ColumnIndex >= mCols.Fixed Then
                    Dim be As New SortColEventArgs(e.ColumnIndex)
                    RaiseEvent BeforeSort(Me, be)
                    If Not be.Cancel Then Sort(SortOrder.Ascending, e.ColumnIndex)
                End If
                Return
            End If
            If Not CanEdit(e.RowIndex, e.ColumnIndex) Then Return
            Select Case chk
                Case CheckEnum.Checked : SetCellCheck(e.RowIndex, e.ColumnIndex, CheckEnum.Unchecked)
                Case CheckEnum.Unchecked : SetCellCheck(e.RowIndex, e.ColumnIndex, CheckEnum.Checked)
                Case CheckEnum.TSChecked : SetCellCheck(e.RowIndex, e.ColumnIndex, CheckEnum.TSUnchecked)
                Case Else : SetCellCheck(e.RowIndex, e.ColumnIndex, CheckEnum.TSChecked)
            End Select
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        Private Sub View_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles View.CellDoubleClick
            ' CellButtonClick is raised by a double-click anywhere in a cell whose column combo
            ' list starts with "...". In C1FlexGrid it is raised by clicking the cell's button.
            ' Only the column's list is checked here, not the grid-wide ComboList.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Not String.IsNullOrEmpty(mCols(e.ColumnIndex).ComboList) AndAlso mCols(e.ColumnIndex).ComboList.StartsWith("...") Then
                RaiseEvent CellButtonClick(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
                Return
            End If
            OnDoubleClick(EventArgs.Empty)
        End Sub

        Private Sub View_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles View.CurrentCellChanged
            RaiseEvent AfterRowColChange(Me, EventArgs.Empty)
        End Sub
        Private Sub View_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles View.ColumnWidthChanged
            If mSync Then Return
            mCols(e.Column.Index).Width = e.Column.Width
            RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, e.Column.Index))
        End Sub
        Private Sub View_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles View.DataError
            e.ThrowException = False
        End Sub
        Private Sub View_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles View.GotFocus
            OnGotFocus(e)
        End Sub
        Private Sub View_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles View.LostFocus
            OnLostFocus(e)
        End Sub
        Private Sub View_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles View.MouseEnter
            OnMouseEnter(e)
        End Sub
        Private Sub View_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles View.KeyDown
            OnKeyDown(e)
        End Sub
        Private Sub View_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles View.MouseDown
            OnMouseDown(e)
        End Sub
        Private Sub View_Click(ByVal sender As Object, ByVal e As EventArgs) Handles View.Click
            OnClick(e)
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits C1FlexGridBase
    End Class

End Namespace
