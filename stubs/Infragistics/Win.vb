' Stand-in for Infragistics NetAdvantage WinForms (Infragistics.Win and its Misc, UltraWinEditors,
' UltraWinTree, UltraWinTabControl and UltraWinMaskedEdit parts), which is not available here.
' Only the members the VB program calls, on top of the stock WinForms controls.
Imports System.ComponentModel

Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum
    Public Enum EmbeddableElementDisplayStyle
        [Default] = 0
        Standard = 1
        Office2000 = 2
        OfficeXP = 3
        Office2003 = 4
        VisualStudio2005 = 5
    End Enum
    Public Enum ButtonDisplayStyle
        Always = 0
        OnMouseEnter = 1
        OnMouseHover = 2
        Never = 3
    End Enum
    Public Enum UIElementBorderStyle
        [Default] = 0
        None = 1
        Solid = 2
        Inset = 3
    End Enum
    Public Enum UIElementButtonStyle
        [Default] = 0
        Button = 1
        WindowsXPCommandButton = 2
    End Enum
    Public Enum GradientAlignment
        [Default] = 0
        Element = 1
        Client = 2
    End Enum
    Public Enum GradientStyle
        [Default] = 0
        None = 1
        Vertical = 2
        Horizontal = 3
        ForwardDiagonal = 4
        BackwardDiagonal = 5
    End Enum
    Public Enum DropDownStyle
        [Default] = 0
        DropDown = 1
        DropDownList = 2
    End Enum
    Public Enum DropDownListAlignment
        [Default] = 0
        Left = 1
        Right = 2
    End Enum
    Public Enum HAlign
        [Default] = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum
    Public Enum VAlign
        [Default] = 0
        Top = 1
        Middle = 2
        Bottom = 3
    End Enum

    ''' <summary>Look of an element: colours and image.</summary>
    Public Class Appearance
        Public BackColor As Color = Color.Empty
        Public BackColor2 As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public BorderColor As Color = Color.Empty
        Public BackGradientStyle As GradientStyle
        Public BackGradientAlignment As GradientAlignment
        Public Image As Object
        Public TextHAlign As HAlign
        Public TextVAlign As VAlign
        Public ImageHAlign As HAlign
        Public ImageVAlign As VAlign
        Public Sub New()
        End Sub
        ''' <summary>
        ''' The key is ignored in this stub, while the library's Appearance keeps it as its Key.
        ''' </summary>
        Public Sub New(ByVal key As String)
        End Sub
    End Class

    Public Class ValueListItem
        Public DataValue As Object
        Private mDisplayText As String
        Public Tag As Object
        Public Sub New()
        End Sub
        Public Sub New(ByVal dataValue As Object)
            Me.DataValue = dataValue
        End Sub
        Public Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            mDisplayText = displayText
        End Sub
        Public Property DisplayText() As String
            Get
                If mDisplayText Is Nothing AndAlso DataValue IsNot Nothing Then Return DataValue.ToString()
                Return mDisplayText
            End Get
            Set(ByVal value As String)
                mDisplayText = value
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    ''' <summary>Items of a combo; when bound to a ComboBox, changes show in it.</summary>
    Public Class ValueListItemsCollection
        Implements IEnumerable
        Private ReadOnly mList As New List(Of ValueListItem)
        Friend Owner As ComboBox
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As ValueListItem
            Get
                Return mList(index)
            End Get
        End Property
        Public Function Add(ByVal item As ValueListItem) As ValueListItem
            mList.Add(item)
            If Owner IsNot Nothing Then Owner.Items.Add(item)
            Return item
        End Function
        Public Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
            Return Add(New ValueListItem(dataValue, displayText))
        End Function
        Public Function Add(ByVal dataValue As Object) As ValueListItem
            Return Add(New ValueListItem(dataValue))
        End Function
        Public Sub AddRange(ByVal items() As ValueListItem)
            For Each it As ValueListItem In items
                Add(it)
            Next
        End Sub
        Public Sub Insert(ByVal index As Integer, ByVal item As ValueListItem)
            mList.Insert(index, item)
            If Owner IsNot Nothing Then Owner.Items.Insert(index, item)
        End Sub
        Public Sub Remove(ByVal item As ValueListItem)
            Dim i As Integer = mList.IndexOf(item)
            If i >= 0 Then RemoveAt(i)
        End Sub
        Public Sub RemoveAt(ByVal index As Integer)
            mList.RemoveAt(index)
            If Owner IsNot Nothing Then Owner.Items.RemoveAt(index)
        End Sub
        Public Sub Clear()
            mList.Clear()
            If Owner IsNot Nothing Then Owner.Items.Clear()
        End Sub
        Public Function IndexOf(ByVal item As ValueListItem) As Integer
            Return mList.IndexOf(item)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    Public Class ValueList
        Public ReadOnly ValueListItems As New ValueListItemsCollection
        Public DropDownListAlignment As DropDownListAlignment
        Public Key As String
        Public Sub New()
        End Sub
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.Misc
    Public Class UltraButton
        Inherits Button
        Private mAppearance As New Infragistics.Win.Appearance
        Public ButtonStyle As Infragistics.Win.UIElementButtonStyle
        Public ShowFocusRect As Boolean
        Public ShowOutline As Boolean
        Public UseHotTracking As Infragistics.Win.DefaultableBoolean
        Public UseFlatMode As Infragistics.Win.DefaultableBoolean
        Public Property Appearance() As Infragistics.Win.Appearance
            Get
                Return mAppearance
            End Get
            Set(ByVal value As Infragistics.Win.Appearance)
                mAppearance = value
                If value IsNot Nothing AndAlso TypeOf value.Image Is Image Then Me.Image = DirectCast(value.Image, Image)
            End Set
        End Property
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinMaskedEdit
    Public Enum MaskMode
        Raw = 0
        IncludeLiterals = 1
        IncludePromptChars = 2
        IncludeBoth = 3
    End Enum
End Namespace

Namespace Infragistics.Win.UltraWinEditors

    Public Class UltraTextEditor
        Inherits TextBox
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        ''' <summary>
        ''' DisplayStyle and Appearance are stored but never drawn in this stub, whereas the library
        ''' paints the editor from them.
        ''' </summary>
        Public DisplayStyle As Infragistics.Win.EmbeddableElementDisplayStyle
        Public Appearance As New Infragistics.Win.Appearance
        Public Shadows Property BorderStyle() As Infragistics.Win.UIElementBorderStyle
            Get
                Return If(MyBase.BorderStyle = Windows.Forms.BorderStyle.None, Infragistics.Win.UIElementBorderStyle.None, Infragistics.Win.UIElementBorderStyle.Solid)
            End Get
            Set(ByVal value As Infragistics.Win.UIElementBorderStyle)
                MyBase.BorderStyle = If(value = Infragistics.Win.UIElementBorderStyle.None, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
        Public Property Value() As Object
            Get
                Return Text
            End Get
            Set(ByVal v As Object)
                Text = If(v Is Nothing, "", v.ToString())
            End Set
        End Property
        Public Property PasswordChar() As Char
            Get
                Return MyBase.PasswordChar
            End Get
            Set(ByVal v As Char)
                MyBase.PasswordChar = v
            End Set
        End Property
    End Class

    ''' <summary>Combo whose items carry a DataValue; SelectionChanged follows the chosen item.</summary>
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private ReadOnly mItems As New Infragistics.Win.ValueListItemsCollection
        Public DisplayStyle As Infragistics.Win.EmbeddableElementDisplayStyle
        Public Appearance As New Infragistics.Win.Appearance
        Public DropDownListAlignment As Infragistics.Win.DropDownListAlignment
        Public ButtonStyle As Infragistics.Win.UIElementButtonStyle
        Public Event SelectionChanged As EventHandler
        Public Event ValueChanged As EventHandler

        Public Sub New()
            mItems.Owner = Me
        End Sub
        Public Shadows ReadOnly Property Items() As Infragistics.Win.ValueListItemsCollection
            Get
                Return mItems
            End Get
        End Property
        Public Shadows Property DropDownStyle() As Infragistics.Win.DropDownStyle
            Get
                Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, Infragistics.Win.DropDownStyle.DropDownList, Infragistics.Win.DropDownStyle.DropDown)
            End Get
            Set(ByVal value As Infragistics.Win.DropDownStyle)
                MyBase.DropDownStyle = If(value = Infragistics.Win.DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
        Public Shadows Property SelectedItem() As Infragistics.Win.ValueListItem
            Get
                Return TryCast(MyBase.SelectedItem, Infragistics.Win.ValueListItem)
            End Get
            Set(ByVal value As Infragistics.Win.ValueListItem)
                MyBase.SelectedIndex = mItems.IndexOf(value)
            End Set
        End Property
        Public Property Value() As Object
            Get
                Dim it As Infragistics.Win.ValueListItem = SelectedItem
                Return If(it Is Nothing, Nothing, it.DataValue)
            End Get
            Set(ByVal v As Object)
                For i As Integer = 0 To mItems.Count - 1
                    If Object.Equals(mItems(i).DataValue, v) OrElse (v IsNot Nothing AndAlso mItems(i).DataValue IsNot Nothing AndAlso mItems(i).DataValue.ToString() = v.ToString()) Then
                        MyBase.SelectedIndex = i
                        Return
                    End If
                Next
                MyBase.SelectedIndex = -1
            End Set
        End Property
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectionChanged(Me, e)
            RaiseEvent ValueChanged(Me, e)
        End Sub
    End Class

    ''' <summary>Date and time editor; Value is Nothing when empty (the checkbox is cleared).</summary>
    Public Class UltraDateTimeEditor
        Inherits DateTimePicker
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private mMask As String = ""
        Public DisplayStyle As Infragistics.Win.EmbeddableElementDisplayStyle
        Public Appearance As New Infragistics.Win.Appearance
        Public DropDownButtonDisplayStyle As Infragistics.Win.ButtonDisplayStyle
        Public SpinButtonDisplayStyle As Infragistics.Win.ButtonDisplayStyle
        Public MaskMode As Infragistics.Win.UltraWinMaskedEdit.MaskMode
        Public AutoSelect As Boolean
        Public AllowNull As Boolean = True
        Public UseFlatMode As Infragistics.Win.DefaultableBoolean
        Public Nullable As Boolean = True
        Public Property FormatString() As String
            Get
                Return CustomFormat
            End Get
            Set(ByVal v As String)
                Format = DateTimePickerFormat.Custom
                CustomFormat = v.Replace("mm/dd", "MM/dd").Replace("yyyy-mm", "yyyy-MM").Replace("hh:", "HH:")
            End Set
        End Property
        Public Shadows Property BorderStyle() As Infragistics.Win.UIElementBorderStyle
        Public Property DateTime() As Date
            Get
                Return MyBase.Value
            End Get
            Set(ByVal v As Date)
                If v < MinDate Then v = MinDate
                MyBase.Value = v
            End Set
        End Property
        Public Shadows Property Value() As Object
            Get
                If ShowCheckBox AndAlso Not Checked Then Return Nothing
                Return MyBase.Value
            End Get
            Set(ByVal v As Object)
                If v Is Nothing OrElse IsDBNull(v) Then
                    If ShowCheckBox Then Checked = False
                Else
                    DateTime = CDate(v)
                    If ShowCheckBox Then Checked = True
                End If
            End Set
        End Property
        ''' <summary>"yyyy-mm-dd" shows a date, "hh:mm" a time (as the mask letters say).</summary>
        Public Property MaskInput() As String
            Get
                Return mMask
            End Get
            Set(ByVal v As String)
                mMask = If(v, "")
                Format = DateTimePickerFormat.Custom
                Dim f As String = mMask.Replace("{LOC}", "").Replace("mm/dd/yyyy", "yyyy-MM-dd").Replace("yyyy-mm-dd", "yyyy-MM-dd").Replace("yyyy/mm/dd", "yyyy/MM/dd")
                f = f.Replace("hh:mm:ss", "HH:mm:ss").Replace("hh:mm", "HH:mm")
                If f.Trim() = "" Then f = "yyyy-MM-dd"
                CustomFormat = f
                ShowUpDown = Not f.Contains("yy")
            End Set
        End Property
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
    End Class
End Namespace
