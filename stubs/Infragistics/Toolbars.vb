' Stand-in for Infragistics UltraWinToolbars (not available here): the toolbars manager with its
' tools, toolbars and popup menus, as the VB program's designers build them, shown with a WinForms
' MenuStrip (the main menu bar) and ToolStrips in the top dock area. Tools placed in several
' toolbars or menus share one SharedProps (by key), as in the original.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinToolbars

    Public Enum ToolDisplayStyle
        [Default] = 0
        ImageOnlyOnToolbars = 1
        ImageAndText = 2
        TextOnlyAlways = 3
        TextOnlyInMenus = 4
        DefaultForToolType = 5
    End Enum
    Public Enum DockedPosition
        Top = 0
        Bottom = 1
        Left = 2
        Right = 3
        Floating = 4
    End Enum
    Public Enum ToolbarStyle
        [Default] = 0
        Office2000 = 1
        OfficeXP = 2
        WindowsXP = 3
        Office2003 = 4
    End Enum

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As ToolBase
        Public ReadOnly ListToolItem As Object
        Public Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub
    End Class
    Public Class ToolEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As ToolBase
        Public Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub
    End Class
    Public Class ToolKeyEventArgs
        Inherits KeyEventArgs
        Public ReadOnly Tool As ToolBase
        Public Sub New(ByVal tool As ToolBase, ByVal keyData As Keys)
            MyBase.New(keyData)
            Me.Tool = tool
        End Sub
    End Class
    Public Delegate Sub ToolClickEventHandler(ByVal sender As Object, ByVal e As ToolClickEventArgs)
    Public Delegate Sub ToolEventHandler(ByVal sender As Object, ByVal e As ToolEventArgs)
    Public Delegate Sub ToolKeyEventHandler(ByVal sender As Object, ByVal e As ToolKeyEventArgs)

    Public Class AppearanceHolder
        Public Appearance As Infragistics.Win.Appearance
    End Class

    ''' <summary>Properties shared by every instance of a tool key.</summary>
    Public Class SharedProps
        Friend Event Changed As EventHandler
        Private mCaption As String = ""
        Private mEnabled As Boolean = True
        Private mVisible As Boolean = True
        Public Category As String
        Public Shortcut As Shortcut
        Public ToolTipText As String
        Public DisplayStyle As ToolDisplayStyle
        Public Spring As Boolean
        Public Width As Integer
        Public ReadOnly AppearancesSmall As New AppearanceHolder
        Public ReadOnly AppearancesLarge As New AppearanceHolder
        Public Property Caption() As String
            Get
                Return mCaption
            End Get
            Set(ByVal value As String)
                mCaption = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    Public Class InstanceProps
        Public IsFirstInGroup As Boolean
        Public Width As Integer
        Public Visible As Boolean = True
    End Class

    Public MustInherit Class ToolBase
        Public ReadOnly Key As String
        Private mShared As New SharedProps
        Public ReadOnly InstanceProps As New InstanceProps
        Friend Manager As UltraToolbarsManager
        Public Tag As Object
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
        ''' <summary>Whether the tool can be used now (enabled and visible).</summary>
        Public ReadOnly Property CanActivate() As Boolean
            Get
                Return SharedProps.Enabled AndAlso SharedProps.Visible
            End Get
        End Property
        Public Property SharedProps() As SharedProps
            Get
                If Manager IsNot Nothing Then
                    Dim root As ToolBase = Manager.Tools.Find(Key)
                    If root IsNot Nothing AndAlso root IsNot Me Then Return root.SharedProps
                End If
                Return mShared
            End Get
            Friend Set(ByVal value As SharedProps)
                mShared = value
            End Set
        End Property
        ''' <summary>The WinForms item that shows this instance.</summary>
        Friend Overridable Function CreateItem(ByVal inMenu As Boolean) As ToolStripItem
            Dim b As ToolStripItem = If(inMenu, CType(New ToolStripMenuItem, ToolStripItem), New ToolStripButton)
            AddHandler b.Click, Sub(s As Object, e As EventArgs) Manager.OnToolClick(Me)
            Return b
        End Function
        Friend Sub Bind(ByVal item As ToolStripItem, ByVal inMenu As Boolean)
            Dim sp As SharedProps = SharedProps
            Dim apply As EventHandler = Sub(s As Object, e As EventArgs)
                                            If Not TypeOf item Is ToolStripControlHost Then item.Text = sp.Caption
                                            item.Enabled = sp.Enabled
                                            item.Visible = sp.Visible AndAlso InstanceProps.Visible
                                            item.ToolTipText = sp.ToolTipText
                                            Dim img As Image = Nothing
                                            If sp.AppearancesSmall.Appearance IsNot Nothing Then img = TryCast(sp.AppearancesSmall.Appearance.Image, Image)
                                            item.Image = img
                                            If Not inMenu AndAlso (sp.DisplayStyle = ToolDisplayStyle.TextOnlyAlways OrElse img Is Nothing) Then item.DisplayStyle = ToolStripItemDisplayStyle.Text
                                            If InstanceProps.Width > 0 AndAlso TypeOf item Is ToolStripControlHost Then item.Width = InstanceProps.Width
                                            Dim mi As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
                                            If mi IsNot Nothing AndAlso sp.Shortcut <> Shortcut.None Then
                                                Try
                                                    mi.ShortcutKeys = CType(sp.Shortcut, Keys)
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End Sub
            apply(Nothing, EventArgs.Empty)
            AddHandler sp.Changed, apply
        End Sub
    End Class

    Public Class ButtonTool
        Inherits ToolBase
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    Public Class StateButtonTool
        Inherits ToolBase
        ''' <summary>
        ''' In this stub, Checked is a plain field that a click never changes. In Infragistics,
        ''' clicking a StateButtonTool toggles its Checked state.
        ''' </summary>
        Public Checked As Boolean
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    Public Class LabelTool
        Inherits ToolBase
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
        Friend Overrides Function CreateItem(ByVal inMenu As Boolean) As ToolStripItem
            Dim l As New ToolStripLabel
            ' Spring only aligns the label to the left here. It does not stretch the label over
            ' the free space of the toolbar as a sprung tool does in Infragistics.
            If SharedProps.Spring Then l.Alignment = ToolStripItemAlignment.Left
            Return l
        End Function
    End Class

    ''' <summary>A number box; Value is the text typed.</summary>
    Public Class MaskedEditTool
        Inherits ToolBase
        ''' <summary>
        ''' MaskInput, MaskDisplayMode and PromptChar are stored but never applied, so the text box
        ''' accepts any typed text. Infragistics edits the value through the mask.
        ''' </summary>
        Public MaskInput As String
        Public MaskDisplayMode As Infragistics.Win.UltraWinMaskedEdit.MaskMode
        Public PromptChar As Char
        Private mValue As Object
        Private ReadOnly mBoxes As New List(Of ToolStripTextBox)
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
        Public Property Value() As Object
            Get
                Return mValue
            End Get
            Set(ByVal v As Object)
                mValue = v
                For Each b As ToolStripTextBox In mBoxes
                    b.Text = If(v Is Nothing, "", v.ToString())
                Next
            End Set
        End Property
        Public Property Text() As String
            Get
                Return If(mValue Is Nothing, "", mValue.ToString())
            End Get
            Set(ByVal v As String)
                Value = v
            End Set
        End Property
        Friend Overrides Function CreateItem(ByVal inMenu As Boolean) As ToolStripItem
            Dim root As MaskedEditTool = If(TryCast(Manager.Tools.Find(Key), MaskedEditTool), Me)
            Dim b As New ToolStripTextBox
            b.Text = root.Text
            root.mBoxes.Add(b)
            AddHandler b.TextChanged, Sub(s As Object, e As EventArgs)
                                          If root.Text <> b.Text Then
                                              root.mValue = b.Text
                                              Manager.OnToolValueChanged(root)
                                          End If
                                      End Sub
            AddHandler b.KeyDown, Sub(s As Object, e As KeyEventArgs) Manager.OnToolKeyDown(root, e.KeyData)
            Return b
        End Function
        Friend Overloads Sub Bind()
        End Sub
    End Class

    Public Class ComboBoxTool
        Inherits ToolBase
        Public ValueList As New Infragistics.Win.ValueList
        Private mIndex As Integer = -1
        Private ReadOnly mBoxes As New List(Of ToolStripComboBox)
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
        Public Property SelectedIndex() As Integer
            Get
                Return mIndex
            End Get
            Set(ByVal v As Integer)
                mIndex = v
                For Each b As ToolStripComboBox In mBoxes
                    If b.SelectedIndex <> v Then b.SelectedIndex = v
                Next
            End Set
        End Property
        Public Property Value() As Object
            Get
                If mIndex < 0 OrElse mIndex >= ValueList.ValueListItems.Count Then Return Nothing
                Return ValueList.ValueListItems(mIndex).DataValue
            End Get
            Set(ByVal v As Object)
                For i As Integer = 0 To ValueList.ValueListItems.Count - 1
                    If Object.Equals(ValueList.ValueListItems(i).DataValue, v) Then SelectedIndex = i
                Next
            End Set
        End Property
        Friend Overrides Function CreateItem(ByVal inMenu As Boolean) As ToolStripItem
            Dim root As ComboBoxTool = If(TryCast(Manager.Tools.Find(Key), ComboBoxTool), Me)
            Dim b As New ToolStripComboBox
            b.DropDownStyle = ComboBoxStyle.DropDownList
            For Each it As Infragistics.Win.ValueListItem In root.ValueList.ValueListItems
                b.Items.Add(it.DisplayText)
            Next
            If root.mIndex < b.Items.Count Then b.SelectedIndex = root.mIndex
            root.mBoxes.Add(b)
            AddHandler b.SelectedIndexChanged, Sub(s As Object, e As EventArgs)
                                                   If root.mIndex <> b.SelectedIndex Then
                                                       root.mIndex = b.SelectedIndex
                                                       Manager.OnToolValueChanged(root)
                                                   End If
                                               End Sub
            Return b
        End Function
    End Class

    Public Class PopupMenuTool
        Inherits ToolBase
        Friend ReadOnly mTools As New ToolsCollection
        Public Sub New(ByVal key As String)
            MyBase.New(key)
            mTools.Owner = Me
        End Sub
        ''' <summary>The menu's tools; an instance placed in a toolbar shows those of the manager's tool.</summary>
        Public ReadOnly Property Tools() As ToolsCollection
            Get
                If Manager IsNot Nothing Then
                    Dim root As PopupMenuTool = TryCast(Manager.Tools.Find(Key), PopupMenuTool)
                    If root IsNot Nothing AndAlso root IsNot Me Then Return root.Tools
                End If
                Return mTools
            End Get
        End Property
        Friend Overrides Function CreateItem(ByVal inMenu As Boolean) As ToolStripItem
            Dim m As ToolStripDropDownItem = If(inMenu, CType(New ToolStripMenuItem, ToolStripDropDownItem), New ToolStripDropDownButton)
            Dim root As PopupMenuTool = If(TryCast(Manager.Tools.Find(Key), PopupMenuTool), Me)
            Dim fill As EventHandler = Sub(s As Object, e As EventArgs)
                                           m.DropDownItems.Clear()
                                           Manager.AddItems(m.DropDownItems, root.Tools, True)
                                       End Sub
            fill(Nothing, EventArgs.Empty)
            AddHandler m.DropDownOpening, fill
            Return m
        End Function
    End Class

    ''' <summary>A tool that drops down a control (the list forms' Find/Filter/Sort panels).</summary>
    Public Class PopupControlContainerTool
        Inherits ToolBase
        Public Control As Control
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
        Friend Overrides Function CreateItem(ByVal inMenu As Boolean) As ToolStripItem
            Dim m As ToolStripDropDownItem = If(inMenu, CType(New ToolStripMenuItem, ToolStripDropDownItem), New ToolStripDropDownButton)
            Dim root As PopupControlContainerTool = If(TryCast(Manager.Tools.Find(Key), PopupControlContainerTool), Me)
            AddHandler m.DropDownOpening, Sub(s As Object, e As EventArgs)
                                              ' a dropped host must not dispose the shared panel when it is finalized
                                              For Each old As ToolStripItem In m.DropDownItems
                                                  If TypeOf old Is ToolStripControlHost Then GC.SuppressFinalize(old)
                                              Next
                                              m.DropDownItems.Clear()
                                              If root.Control IsNot Nothing Then m.DropDownItems.Add(New ToolStripControlHost(root.Control))
                                          End Sub
            m.DropDownItems.Add(New ToolStripMenuItem(""))
            AddHandler m.Click, Sub(s As Object, e As EventArgs) Manager.OnToolClick(root)
            Return m
        End Function
    End Class

    Public Class OptionSet
        Public Key As String
        ''' <summary>
        ''' AllowAllUp is stored but never read in this stub.
        ''' </summary>
        Public AllowAllUp As Boolean
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
    End Class

    Public Class OptionSetsCollection
        Private ReadOnly mList As New List(Of OptionSet)
        ''' <summary>
        ''' Option sets are only kept in a list and nothing reads them, so state buttons are never
        ''' grouped. In Infragistics, an option set lets at most one of its buttons be checked at a
        ''' time.
        ''' </summary>
        Public Sub Add(ByVal o As OptionSet)
            mList.Add(o)
        End Sub
    End Class

    Public Class ToolsCollection
        Implements IEnumerable
        Friend Owner As Object
        Friend Manager As UltraToolbarsManager
        Private ReadOnly mList As New List(Of ToolBase)
        Friend Function Find(ByVal key As String) As ToolBase
            For Each t As ToolBase In mList
                If t.Key = key Then Return t
            Next
            Return Nothing
        End Function
        Default Public ReadOnly Property Item(ByVal key As String) As ToolBase
            Get
                Dim t As ToolBase = Find(key)
                If t Is Nothing Then Throw New KeyNotFoundException("Tool " & key)
                Return t
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As ToolBase
            Get
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function Exists(ByVal key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function
        Public Sub AddRange(ByVal tools() As ToolBase)
            For Each t As ToolBase In tools
                Add(t)
            Next
        End Sub
        Public Function Add(ByVal tool As ToolBase) As ToolBase
            mList.Add(tool)
            Dim m As UltraToolbarsManager = GetManager()
            If m IsNot Nothing Then
                tool.Manager = m
                m.Changed()
            End If
            Return tool
        End Function
        ''' <summary>Adds an instance of the manager's tool with that key.</summary>
        Public Function AddTool(ByVal key As String) As ToolBase
            Dim m As UltraToolbarsManager = GetManager()
            Dim root As ToolBase = m.Tools.Find(key)
            Dim inst As ToolBase = DirectCast(Activator.CreateInstance(root.GetType(), key), ToolBase)
            Return Add(inst)
        End Function
        Public Sub Remove(ByVal tool As ToolBase)
            mList.Remove(tool)
            Dim m As UltraToolbarsManager = GetManager()
            If m IsNot Nothing Then m.Changed()
        End Sub
        Public Sub Clear()
            mList.Clear()
            Dim m As UltraToolbarsManager = GetManager()
            If m IsNot Nothing Then m.Changed()
        End Sub
        Private Function GetManager() As UltraToolbarsManager
            If Manager IsNot Nothing Then Return Manager
            If TypeOf Owner Is ToolBase Then Return DirectCast(Owner, ToolBase).Manager
            If TypeOf Owner Is UltraToolbar Then Return DirectCast(Owner, UltraToolbar).Manager
            Return Nothing
        End Function
        Friend Sub Adopt(ByVal m As UltraToolbarsManager)
            For Each t As ToolBase In mList
                t.Manager = m
                If TypeOf t Is PopupMenuTool Then DirectCast(t, PopupMenuTool).mTools.Adopt(m)
            Next
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    Public Class UltraToolbar
        Public ReadOnly Key As String
        ''' <summary>
        ''' DockedColumn, DockedRow and DockedPosition are only stored. Build stacks every toolbar
        ''' in the top area in list order, while Infragistics docks each toolbar at its own edge,
        ''' row and column.
        ''' </summary>
        Public DockedColumn As Integer
        Public DockedRow As Integer
        Public DockedPosition As DockedPosition
        Public IsMainMenuBar As Boolean
        Public Text As String
        Friend Manager As UltraToolbarsManager
        Public ReadOnly NonInheritedTools As New ToolsCollection
        Private mVisible As Boolean = True
        Public Sub New(ByVal key As String)
            Me.Key = key
            NonInheritedTools.Owner = Me
        End Sub
        Public ReadOnly Property Tools() As ToolsCollection
            Get
                Return NonInheritedTools
            End Get
        End Property
        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If Manager IsNot Nothing Then Manager.Changed()
            End Set
        End Property
    End Class

    Public Class ToolbarsCollection
        Implements IEnumerable
        Friend Manager As UltraToolbarsManager
        Private ReadOnly mList As New List(Of UltraToolbar)
        Public Sub AddRange(ByVal bars() As UltraToolbar)
            For Each b As UltraToolbar In bars
                mList.Add(b)
                b.Manager = Manager
                b.NonInheritedTools.Adopt(Manager)
            Next
            Manager.Changed()
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As UltraToolbar
            Get
                For Each b As UltraToolbar In mList
                    If b.Key = key Then Return b
                Next
                Throw New KeyNotFoundException("Toolbar " & key)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraToolbar
            Get
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>The area along a form's edge that holds the toolbars docked there.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Panel
        Private mManager As UltraToolbarsManager
        Private mPosition As DockedPosition
        ''' <summary>The edge of the form the area docks to.</summary>
        Public Property DockedPosition() As DockedPosition
            Get
                Return mPosition
            End Get
            Set(ByVal value As DockedPosition)
                mPosition = value
                Select Case value
                    Case DockedPosition.Top : Dock = DockStyle.Top
                    Case DockedPosition.Bottom : Dock = DockStyle.Bottom
                    Case DockedPosition.Left : Dock = DockStyle.Left
                    Case DockedPosition.Right : Dock = DockStyle.Right
                End Select
            End Set
        End Property
        Public Property ToolbarsManager() As UltraToolbarsManager
            Get
                Return mManager
            End Get
            Set(ByVal value As UltraToolbarsManager)
                mManager = value
                If value IsNot Nothing Then value.DockAreas.Add(Me)
            End Set
        End Property
    End Class

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Tools As New ToolsCollection
        Public ReadOnly Toolbars As New ToolbarsCollection
        Public ReadOnly OptionSets As New OptionSetsCollection
        Friend ReadOnly DockAreas As New List(Of UltraToolbarsDockArea)
        ''' <summary>
        ''' Appearance, Style, ImageTransparentColor, ShowFullMenusDelay and ImageListSmall are
        ''' stored but no code here reads them, so the bars always use plain WinForms rendering.
        ''' </summary>
        Public Appearance As Infragistics.Win.Appearance
        Public DesignerFlags As Integer
        Public DockWithinContainerBaseType As Type
        Public ImageTransparentColor As Color
        Public ShowFullMenusDelay As Integer
        Public Style As ToolbarStyle
        Public ImageListSmall As ImageList
        Private mContainer As Control
        Private mInit As Boolean
        Private mBuilt As Boolean
        Private ReadOnly mContext As New Dictionary(Of Control, String)

        Public Event ToolClick As ToolClickEventHandler
        Public Event ToolValueChanged As ToolEventHandler
        Public Event ToolKeyDown As ToolKeyEventHandler

        Public Sub New()
            Tools.Manager = Me
            Toolbars.Manager = Me
        End Sub
        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property DockWithinContainer() As Control
            Get
                Return mContainer
            End Get
            Set(ByVal value As Control)
                mContainer = value
                If TypeOf value Is Form Then AddHandler DirectCast(value, Form).Load, Sub(s As Object, e As EventArgs) Build()
            End Set
        End Property

        Public Sub SetContextMenuUltra(ByVal c As Control, ByVal popupKey As String)
            mContext(c) = popupKey
            If mBuilt Then Build()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInit = False
            Build()
        End Sub

        Friend Sub Changed()
            If Not mInit AndAlso mBuilt Then Build()
        End Sub

        Friend Sub OnToolClick(ByVal tool As ToolBase)
            Dim root As ToolBase = If(Tools.Find(tool.Key), tool)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(root))
        End Sub
        Friend Sub OnToolValueChanged(ByVal tool As ToolBase)
            RaiseEvent ToolValueChanged(Me, New ToolEventArgs(tool))
        End Sub
        Friend Sub OnToolKeyDown(ByVal tool As ToolBase, ByVal keyData As Keys)
            RaiseEvent ToolKeyDown(Me, New ToolKeyEventArgs(tool, keyData))
        End Sub

        Friend Sub AddItems(ByVal items As ToolStripItemCollection, ByVal tools As ToolsCollection, ByVal inMenu As Boolean)
            For Each t As ToolBase In tools
                t.Manager = Me
                If t.InstanceProps.IsFirstInGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator)
                Dim it As ToolStripItem = t.CreateItem(inMenu)
                t.Bind(it, inMenu)
                items.Add(it)
            Next
        End Sub

        ''' <summary>(Re)creates the menu bar and toolbars in the top dock area of the form.</summary>
        Friend Sub Build()
            If mContainer Is Nothing Then Return
            Tools.Adopt(Me)
            Dim top As Control = Nothing
            For Each a As UltraToolbarsDockArea In DockAreas
                If a.DockedPosition = DockedPosition.Top Then top = a
            Next
            If top Is Nothing Then top = mContainer
            For i As Integer = top.Controls.Count - 1 To 0 Step -1
                If TypeOf top.Controls(i) Is ToolStrip AndAlso top.Controls(i).Tag Is Me Then top.Controls(i).Dispose()
            Next
            Dim height As Integer = 0
            Dim strips As New List(Of ToolStrip)
            For Each bar As UltraToolbar In Toolbars
                bar.Manager = Me
                bar.NonInheritedTools.Adopt(Me)
                Dim ts As ToolStrip = If(bar.IsMainMenuBar, CType(New MenuStrip, ToolStrip), New ToolStrip)
                ts.Tag = Me
                ts.Text = bar.Text
                ts.Dock = DockStyle.Top
                ts.GripStyle = ToolStripGripStyle.Hidden
                ts.Visible = bar.Visible
                AddItems(ts.Items, bar.NonInheritedTools, bar.IsMainMenuBar)
                If bar.IsMainMenuBar AndAlso TypeOf mContainer Is Form AndAlso Not DirectCast(mContainer, Form).IsMdiChild Then DirectCast(mContainer, Form).MainMenuStrip = DirectCast(ts, MenuStrip)
                strips.Add(ts)
                If bar.Visible Then height += 25
            Next
            For i As Integer = strips.Count - 1 To 0 Step -1
                top.Controls.Add(strips(i))
            Next
            If TypeOf top Is UltraToolbarsDockArea Then top.Height = height
            For Each kv As KeyValuePair(Of Control, String) In mContext
                Dim p As PopupMenuTool = TryCast(Tools.Find(kv.Value), PopupMenuTool)
                If p Is Nothing Then Continue For
                Dim cms As New ContextMenuStrip
                AddItems(cms.Items, p.Tools, True)
                kv.Key.ContextMenuStrip = cms
            Next
            mBuilt = True
        End Sub
    End Class
End Namespace
