' Stand-in for the Infragistics WinForms controls (the vendor's library can't be had here):
' the toolbars manager builds plain ToolStrips, MenuStrips and ContextMenuStrips from its tools.
' Only the members that the program calls.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinToolbars

    Public Enum ToolbarStyle
        [Default]
        Office2003
        Office2007
    End Enum
    Public Enum ToolDisplayStyle
        ImageAndText
        ImageOnlyAlways
        ImageOnlyOnToolbars
        TextOnlyAlways
    End Enum
    Public Enum DockedPosition
        Top
        Bottom
        Left
        Right
    End Enum

    Public Class AppearancesHolder
        Public Appearance As Appearance
    End Class

    ''' <summary>What every instance of a tool shares; a change shows on each of its items.</summary>
    Public Class SharedProps
        Friend ReadOnly Items As New List(Of ToolStripItem)
        Private _caption As String = ""
        Private _tip As String = ""
        Private _enabled As Boolean = True
        Private _visible As Boolean = True
        Private _checked As Boolean
        Friend Text As String = ""
        Public Category As String
        Public DisplayStyle As ToolDisplayStyle
        Public Shortcut As Shortcut
        Public ReadOnly AppearancesSmall As New AppearancesHolder
        Public Property Caption() As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                For Each i As ToolStripItem In Items
                    If Not TypeOf i Is ToolStripTextBox Then i.Text = value
                Next
            End Set
        End Property
        Public Property ToolTipText() As String
            Get
                Return _tip
            End Get
            Set(ByVal value As String)
                _tip = value
                For Each i As ToolStripItem In Items
                    i.ToolTipText = value
                Next
            End Set
        End Property
        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                For Each i As ToolStripItem In Items
                    i.Enabled = value
                Next
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                For Each i As ToolStripItem In Items
                    i.Visible = value
                Next
            End Set
        End Property
        Friend Property Checked() As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                _checked = value
                For Each i As ToolStripItem In Items
                    If TypeOf i Is ToolStripButton Then CType(i, ToolStripButton).Checked = value
                    If TypeOf i Is ToolStripMenuItem Then CType(i, ToolStripMenuItem).Checked = value
                Next
            End Set
        End Property
    End Class

    Public Class InstanceProps
        Public IsFirstInGroup As Boolean
        Public Width As Integer
    End Class

    Public MustInherit Class ToolBase
        Public ReadOnly Key As String
        Public SharedProps As New SharedProps
        Public ReadOnly InstanceProps As New InstanceProps
        Protected Sub New(ByVal key As String)
            Me.Key = key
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
        ''' optionSetKey is dropped, so state buttons never form a group. In Infragistics, state
        ''' buttons that share an option set key uncheck one another, so checking one clears the
        ''' rest.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal optionSetKey As String)
            MyBase.New(key)
        End Sub
        Public Property Checked() As Boolean
            Get
                Return SharedProps.Checked
            End Get
            Set(ByVal value As Boolean)
                SharedProps.Checked = value
            End Set
        End Property
    End Class

    Public Class TextBoxTool
        Inherits ToolBase
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
        Public Property Text() As String
            Get
                Return SharedProps.Text
            End Get
            Set(ByVal value As String)
                SharedProps.Text = value
                For Each i As ToolStripItem In SharedProps.Items
                    If i.Text <> value Then i.Text = value
                Next
            End Set
        End Property
    End Class

    Public Class PopupMenuTool
        Inherits ToolBase
        Public ReadOnly Tools As New ToolsCollection
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    Public Class ToolEnumerator
        Private ReadOnly list As List(Of ToolBase)
        Private index As Integer = -1
        Friend Sub New(ByVal list As List(Of ToolBase))
            Me.list = list
        End Sub
        Public Function MoveNext() As Boolean
            index += 1
            Return index < list.Count
        End Function
        Public ReadOnly Property Current() As ToolBase
            Get
                Return list(index)
            End Get
        End Property
    End Class

    Public Class ToolsCollection
        Friend ReadOnly List As New List(Of ToolBase)
        Default Public ReadOnly Property Item(ByVal key As String) As ToolBase
            Get
                Dim t As ToolBase = List.Find(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
                If t Is Nothing Then Throw New KeyNotFoundException("Key not found: " & key)
                Return t
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As ToolBase
            Get
                Return List(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property
        Public Sub AddRange(ByVal tools As ToolBase())
            List.AddRange(tools)
        End Sub
        Public Function GetEnumerator() As ToolEnumerator
            Return New ToolEnumerator(List)
        End Function
    End Class

    Public Class ToolbarSettings
        Public AllowDockBottom, AllowDockLeft, AllowDockRight, AllowDockTop, AllowFloating, AllowHiding, FillEntireRow As DefaultableBoolean
        Public CaptionPlacement As TextPlacement
        Public ToolDisplayStyle As ToolDisplayStyle
    End Class

    Public Class UltraToolbar
        Public ReadOnly Key As String
        Public Text As String
        ''' <summary>
        ''' This is read only when EndInit builds the strip, and a later change is not passed on to
        ''' it. In Infragistics, setting a toolbar's Visible hides or shows it at once.
        ''' </summary>
        Public Visible As Boolean = True
        Public DockedColumn, DockedRow As Integer
        Public FloatingSize As Size
        Public IsMainMenuBar As Boolean
        Public ReadOnly NonInheritedTools As New ToolsCollection
        Public ReadOnly Settings As New ToolbarSettings
        Private _position As DockedPosition
        Friend Manager As UltraToolbarsManager
        Friend Strip As ToolStrip
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
        Public Property DockedPosition() As DockedPosition
            Get
                Return _position
            End Get
            Set(ByVal value As DockedPosition)
                _position = value
                If Strip IsNot Nothing Then Manager.Place(Me)
            End Set
        End Property
    End Class

    Public Class UltraToolbarsCollection
        Inherits List(Of UltraToolbar)
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As ToolBase
        Public Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub
    End Class
    Public Class ToolDropdownEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As ToolBase
        Public Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub
    End Class
    Public Class BeforeToolDropdownEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Tool As ToolBase
        Public Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub
    End Class

    ''' <summary>Where a manager puts its toolbars of one side.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Panel
        Public DockedPosition As DockedPosition
        Private _manager As UltraToolbarsManager
        Public Property ToolbarsManager() As UltraToolbarsManager
            Get
                Return _manager
            End Get
            Set(ByVal value As UltraToolbarsManager)
                _manager = value
                If value IsNot Nothing Then value.DockAreas.Add(Me)
            End Set
        End Property
    End Class

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Tools As New ToolsCollection
        Public ReadOnly Toolbars As New UltraToolbarsCollection
        Public ReadOnly ToolbarSettings As New ToolbarSettings
        Public DockWithinContainer As Control
        Public DockWithinContainerBaseType As Type
        Public DesignerFlags As Integer
        Public ImageSizeSmall As Size
        Public ImageTransparentColor As Color
        Public LockToolbars, MdiMergeable As Boolean
        Public ShowFullMenusDelay As Integer
        ''' <summary>
        ''' Style, LockToolbars, MdiMergeable, ShowFullMenusDelay, ImageSizeSmall,
        ''' ImageTransparentColor and the ToolbarSettings are stored but never read in this stub, so
        ''' they change nothing on screen. In Infragistics they set the look, locking, MDI merging
        ''' and menu behaviour.
        ''' </summary>
        Public Style As ToolbarStyle
        Friend ReadOnly DockAreas As New List(Of UltraToolbarsDockArea)
        Private ReadOnly contextMenus As New List(Of KeyValuePair(Of Control, String))
        Private built As Boolean

        Public Event ToolClick As EventHandler(Of ToolClickEventArgs)
        Public Event BeforeToolDropdown As EventHandler(Of BeforeToolDropdownEventArgs)

        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>Builds the strips and menus once the designer has set everything.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ' Strips and menus are built once, from the tools and toolbars present at this call.
            ' Tools or toolbars added afterwards never appear, and a manager that never gets
            ' EndInit shows nothing. Infragistics updates its toolbars as tools are added.
            If built Then Return
            built = True
            For Each t As ToolBase In Tools.List
                If TypeOf t Is PopupMenuTool Then Share(CType(t, PopupMenuTool).Tools)
            Next
            For Each bar As UltraToolbar In Toolbars
                bar.Manager = Me
                Share(bar.NonInheritedTools)
                bar.Strip = If(bar.IsMainMenuBar, New MenuStrip(), New ToolStrip())
                bar.Strip.Text = bar.Text
                bar.Strip.GripStyle = ToolStripGripStyle.Hidden
                AddItems(bar.Strip.Items, bar.NonInheritedTools, bar.IsMainMenuBar)
                bar.Strip.Visible = bar.Visible
                Place(bar)
            Next
            For Each pair As KeyValuePair(Of Control, String) In contextMenus
                BuildContextMenu(pair.Key, pair.Value)
            Next
        End Sub

        Private Sub Share(ByVal tools As ToolsCollection)
            For Each t As ToolBase In tools.List
                Dim root As ToolBase = FindRoot(t)
                If root IsNot t Then t.SharedProps = root.SharedProps
            Next
        End Sub

        Private Function FindRoot(ByVal tool As ToolBase) As ToolBase
            Dim r As ToolBase = Tools.List.Find(Function(x) String.Equals(x.Key, tool.Key, StringComparison.OrdinalIgnoreCase))
            Return If(r, tool)
        End Function

        Private Sub AddItems(ByVal items As ToolStripItemCollection, ByVal tools As ToolsCollection, ByVal inMenu As Boolean)
            For Each t As ToolBase In tools.List
                If t.InstanceProps.IsFirstInGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator())
                items.Add(MakeItem(t, inMenu))
            Next
        End Sub

        Private Function MakeItem(ByVal tool As ToolBase, ByVal inMenu As Boolean) As ToolStripItem
            Dim root As ToolBase = FindRoot(tool)
            Dim p As SharedProps = root.SharedProps
            Dim item As ToolStripItem
            If TypeOf root Is PopupMenuTool Then
                Dim drop As ToolStripDropDownItem = If(inMenu, CType(New ToolStripMenuItem(), ToolStripDropDownItem), New ToolStripDropDownButton())
                AddItems(drop.DropDownItems, CType(root, PopupMenuTool).Tools, True)
                ' Cancel on these args is never read, so the dropdown opens anyway. The context
                ' menu below does read it, and in Infragistics setting Cancel in
                ' BeforeToolDropdown keeps the dropdown shut.
                AddHandler drop.DropDownOpening, Sub() RaiseEvent BeforeToolDropdown(Me, New BeforeToolDropdownEventArgs(root))
                item = drop
            ElseIf TypeOf root Is TextBoxTool Then
                Dim box As New ToolStripTextBox()
                box.Text = p.Text
                If tool.InstanceProps.Width > 0 Then box.Size = New Size(tool.InstanceProps.Width, box.Height)
                AddHandler box.TextChanged, Sub() p.Text = box.Text
                AddHandler box.KeyDown, Sub(s As Object, e As KeyEventArgs)
                                            If e.KeyCode = Keys.Enter Then RaiseEvent ToolClick(Me, New ToolClickEventArgs(root))
                                        End Sub
                item = box
            ElseIf inMenu Then
                Dim mi As New ToolStripMenuItem()
                If TypeOf root Is StateButtonTool Then
                    mi.CheckOnClick = True
                    mi.Checked = p.Checked
                    AddHandler mi.CheckedChanged, Sub() p.Checked = mi.Checked
                End If
                Try
                    If p.Shortcut <> Shortcut.None Then mi.ShortcutKeys = CType(p.Shortcut, Keys)
                Catch ex As ComponentModel.InvalidEnumArgumentException
                End Try
                item = mi
            Else
                Dim b As New ToolStripButton()
                If TypeOf root Is StateButtonTool Then
                    b.CheckOnClick = True
                    b.Checked = p.Checked
                    AddHandler b.CheckedChanged, Sub() p.Checked = b.Checked
                End If
                item = b
            End If
            If Not TypeOf item Is ToolStripTextBox Then item.Text = p.Caption
            item.ToolTipText = p.ToolTipText
            item.Enabled = p.Enabled
            item.Visible = p.Visible
            If p.AppearancesSmall.Appearance IsNot Nothing AndAlso TypeOf p.AppearancesSmall.Appearance.Image Is Image Then
                item.Image = CType(p.AppearancesSmall.Appearance.Image, Image)
                ' Only the two image-only styles change the item, and only off menus.
                ' TextOnlyAlways still shows the image beside the caption, and ImageOnlyAlways
                ' still shows text in menus. In Infragistics those styles give text alone and the
                ' image alone everywhere.
                If Not inMenu AndAlso (p.DisplayStyle = ToolDisplayStyle.ImageOnlyAlways OrElse p.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars) Then item.DisplayStyle = ToolStripItemDisplayStyle.Image
            End If
            If Not TypeOf root Is PopupMenuTool AndAlso Not TypeOf root Is TextBoxTool Then
                AddHandler item.Click, Sub() RaiseEvent ToolClick(Me, New ToolClickEventArgs(root))
            End If
            p.Items.Add(item)
            Return item
        End Function

        ''' <summary>Puts a toolbar's strip in the dock area of its side, or at the container's top.</summary>
        Friend Sub Place(ByVal bar As UltraToolbar)
            Dim area As UltraToolbarsDockArea = DockAreas.Find(Function(a) a.DockedPosition = bar.DockedPosition AndAlso a.Parent Is DockWithinContainer)
            If area Is Nothing Then area = DockAreas.Find(Function(a) a.DockedPosition = bar.DockedPosition)
            Dim vertical As Boolean = bar.DockedPosition = DockedPosition.Left OrElse bar.DockedPosition = DockedPosition.Right
            bar.Strip.LayoutStyle = If(vertical, ToolStripLayoutStyle.VerticalStackWithOverflow, ToolStripLayoutStyle.HorizontalStackWithOverflow)
            Dim oldParent As Control = bar.Strip.Parent
            If area Is Nothing Then
                bar.Strip.Dock = If(bar.DockedPosition = DockedPosition.Bottom, DockStyle.Bottom, DockStyle.Top)
                If DockWithinContainer IsNot Nothing Then DockWithinContainer.Controls.Add(bar.Strip)
            Else
                bar.Strip.Dock = DockStyle.Fill
                area.Controls.Add(bar.Strip)
                area.Dock = CType([Enum].Parse(GetType(DockStyle), bar.DockedPosition.ToString()), DockStyle)
                If vertical Then
                    area.Width = bar.Strip.PreferredSize.Width
                Else
                    area.Height = bar.Strip.PreferredSize.Height
                End If
            End If
            Dim old As UltraToolbarsDockArea = TryCast(oldParent, UltraToolbarsDockArea)
            If old IsNot Nothing AndAlso old IsNot area AndAlso old.Controls.Count = 0 Then old.Size = Size.Empty
        End Sub

        ''' <summary>Gives the control a context menu of the popup tool's tools.</summary>
        Public Sub SetContextMenuUltra(ByVal control As Control, ByVal key As String)
            If built Then
                BuildContextMenu(control, key)
            Else
                contextMenus.Add(New KeyValuePair(Of Control, String)(control, key))
            End If
        End Sub

        Private Sub BuildContextMenu(ByVal control As Control, ByVal key As String)
            Dim popup As PopupMenuTool = TryCast(Tools.List.Find(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase)), PopupMenuTool)
            If popup Is Nothing Then Return
            Dim menu As New ContextMenuStrip()
            AddItems(menu.Items, popup.Tools, True)
            AddHandler menu.Opening, Sub(s As Object, e As CancelEventArgs)
                                         Dim args As New BeforeToolDropdownEventArgs(popup)
                                         RaiseEvent BeforeToolDropdown(Me, args)
                                         e.Cancel = args.Cancel
                                     End Sub
            control.ContextMenuStrip = menu
        End Sub
    End Class
End Namespace
