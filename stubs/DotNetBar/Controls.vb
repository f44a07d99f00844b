' Stand-in for DevComponents DotNetBar (a commercial control suite): the forms, bars, ribbon, tabs,
' dock sites and plain controls that VDC's windows are built from, each on a Windows Forms control.
Namespace DevComponents.DotNetBar

    Public Class Office2007Form
        Inherits Form

        ''' <summary>
        ''' This stub only stores the value. In DotNetBar, True gives the form the Vista glass frame
        ''' where the system supports it.
        ''' </summary>
        Public Property EnableGlass As Boolean

        ''' <summary>
        ''' Hiding a modal window ends its ShowDialog through DialogResult, as on Windows; Mono's
        ''' own Hide would leave the windows it disabled for the dialog disabled.
        ''' </summary>
        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            If Not value AndAlso Modal AndAlso DialogResult = DialogResult.None Then
                DialogResult = DialogResult.Cancel
            Else
                MyBase.SetVisibleCore(value)
            End If
        End Sub
    End Class

    Public Class LabelX
        Inherits Label
    End Class

    Public Class PanelEx
        Inherits Panel

        ''' <summary>
        ''' This stub only stores Style, CanvasColor and ColorSchemeStyle and paints a plain Panel.
        ''' DotNetBar's PanelEx paints its background and border from them.
        ''' </summary>
        Public Property Style As New ElementStyle
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
    End Class

    Public Class PanelDockContainer
        Inherits PanelEx
    End Class

    ''' <summary>A toolbar, menu bar, status bar or docked window that shows its Items.</summary>
    Public Class Bar
        Inherits Control
        Implements ISupportInitialize

        Private m_Strip As ToolStrip
        Private m_Initializing As Boolean
        ''' <summary>The caption of a docked window (LayoutType DockContainer).</summary>
        Protected ReadOnly Caption As New Label()

        Public Sub New()
            Items = New SubItemsCollection(Me)
            AddHandler Items.Changed, AddressOf OnItemsChanged
            Caption.Dock = DockStyle.Top
            Caption.Height = 20
            Caption.TextAlign = ContentAlignment.MiddleLeft
            Caption.Visible = False
            Controls.Add(Caption)
        End Sub

        Public ReadOnly Property Items As SubItemsCollection
        Public Property MenuBar As Boolean
        Public Property LayoutType As eLayoutType
        Public Property BarType As eBarType
        Public Property AutoSyncBarCaption As Boolean
        Public Property CloseSingleTab As Boolean
        ''' <summary>
        ''' This stub only stores DockSide, GrabHandleStyle, RoundCorners and Stretch, so they
        ''' change nothing on screen. DotNetBar docks, draws and sizes the bar by them.
        ''' </summary>
        Public Property DockSide As eDockSide
        Public Property GrabHandleStyle As eGrabHandleStyle
        Public Property RoundCorners As Boolean = True
        Public Property Stretch As Boolean
        Public Property Style As eDotNetBarStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_Initializing = False
            RebuildItems()
        End Sub

        Private Sub OnItemsChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not m_Initializing Then RebuildItems()
        End Sub

        Protected Overridable Function CreateStrip() As ToolStrip
            If MenuBar Then Return New MenuStrip()
            Return New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden}
        End Function

        ''' <summary>Shows the items again, or for a docked window its caption and control.</summary>
        Protected Sub RebuildItems()
            If LayoutType = eLayoutType.DockContainer Then
                Caption.Visible = True
                Caption.SendToBack()
                For Each item As BaseItem In Items
                    Dim dockItem As DockContainerItem = TryCast(item, DockContainerItem)
                    If dockItem IsNot Nothing AndAlso dockItem.Control IsNot Nothing Then
                        If AutoSyncBarCaption Then Text = dockItem.Text
                        dockItem.Control.Dock = DockStyle.Fill
                        dockItem.Control.BringToFront()
                    End If
                Next
                Return
            End If
            If m_Strip Is Nothing Then
                m_Strip = CreateStrip()
                m_Strip.Dock = DockStyle.Fill
                Controls.Add(m_Strip)
                m_Strip.BringToFront()
            End If
            m_Strip.Items.Clear()
            For Each item As BaseItem In Items
                item.AddViews(m_Strip.Items, MenuBar)
            Next
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Caption.Text = Text
        End Sub
    End Class

    ''' <summary>A group of a ribbon tab: its items above, its Text as the caption below.</summary>
    Public Class RibbonBar
        Inherits Bar

        Public Sub New()
            Caption.Dock = DockStyle.Bottom
            Caption.TextAlign = ContentAlignment.MiddleCenter
            Caption.Visible = True
            RebuildItems()
        End Sub

        Public Property AutoOverflowEnabled As Boolean

        Protected Overrides Function CreateStrip() As ToolStrip
            Return New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .LayoutStyle = ToolStripLayoutStyle.Flow}
        End Function
    End Class

    ''' <summary>The page of a ribbon tab, holding its RibbonBars.</summary>
    Public Class RibbonPanel
        Inherits PanelEx

        Friend TabItem As RibbonTabItem
    End Class

    ''' <summary>
    ''' Shows a tab for each RibbonPanel that a RibbonTabItem points at, after the quick toolbar
    ''' items, and the panel of the selected tab below them.
    ''' </summary>
    Public Class RibbonControl
        Inherits ContainerControl

        Private ReadOnly m_Tabs As New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top, .LayoutStyle = ToolStripLayoutStyle.Flow}
        Private m_Selected As RibbonPanel
        Private m_ColorTable As Rendering.eOffice2007ColorScheme

        Public Sub New()
            QuickToolbarItems = New SubItemsCollection(Me)
            AddHandler QuickToolbarItems.Changed, Sub() RefreshTabs()
            Controls.Add(m_Tabs)
            ApplyColors()
        End Sub

        Public ReadOnly Property QuickToolbarItems As SubItemsCollection
        Public Property CaptionVisible As Boolean
        ''' <summary>
        ''' Setting Expanded to False does nothing in this stub. In DotNetBar it collapses the
        ''' ribbon to its tab row. CaptionVisible and KeyTipsFont are likewise only stored here.
        ''' </summary>
        Public Property Expanded As Boolean = True
        Public Property KeyTipsFont As Font
        Public Property TabGroupHeight As Integer
        Public Property Style As eDotNetBarStyle

        Public Property Office2007ColorTable As Rendering.eOffice2007ColorScheme
            Get
                Return m_ColorTable
            End Get
            Set(ByVal value As Rendering.eOffice2007ColorScheme)
                m_ColorTable = value
                ApplyColors()
            End Set
        End Property

        Public ReadOnly Property SelectedPanel As RibbonPanel
            Get
                Return m_Selected
            End Get
        End Property

        Private ReadOnly Property Panels As List(Of RibbonPanel)
            Get
                Dim list As New List(Of RibbonPanel)
                For Each c As Control In Controls
                    Dim panel As RibbonPanel = TryCast(c, RibbonPanel)
                    If panel IsNot Nothing AndAlso panel.TabItem IsNot Nothing Then list.Add(panel)
                Next
                list.Sort(Function(a, b) a.TabIndex.CompareTo(b.TabIndex))
                Return list
            End Get
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            m_Tabs.SendToBack()
            RefreshTabs()
            ApplyColors()
        End Sub

        Friend Sub RefreshTabs()
            m_Tabs.Items.Clear()
            For Each item As BaseItem In QuickToolbarItems
                item.AddViews(m_Tabs.Items, False)
            Next
            For Each panel As RibbonPanel In Panels
                Dim tab As New ToolStripButton(panel.TabItem.Text) With {.Tag = panel, .Checked = panel Is m_Selected}
                AddHandler tab.Click, Sub(sender, e) SelectPanel(CType(CType(sender, ToolStripButton).Tag, RibbonPanel))
                m_Tabs.Items.Add(tab)
            Next
            If m_Selected Is Nothing OrElse Not Controls.Contains(m_Selected) Then
                Dim first As RibbonPanel = Panels.Find(Function(p) p.TabItem.Checked)
                If first Is Nothing AndAlso Panels.Count > 0 Then first = Panels(0)
                If first IsNot Nothing Then SelectPanel(first)
            End If
        End Sub

        Public Sub SelectPanel(ByVal panel As RibbonPanel)
            m_Selected = panel
            For Each p As RibbonPanel In Panels
                p.Visible = p Is panel
                p.TabItem.Checked = p Is panel
            Next
            panel.BringToFront()
            For Each item As ToolStripItem In m_Tabs.Items
                Dim tab As ToolStripButton = TryCast(item, ToolStripButton)
                If tab IsNot Nothing AndAlso TypeOf tab.Tag Is RibbonPanel Then tab.Checked = tab.Tag Is panel
            Next
        End Sub

        ''' <summary>Colours the tab strip and the panels after the scheme.</summary>
        Private Sub ApplyColors()
            Dim back As Color, fore As Color = Color.Black
            Select Case m_ColorTable
                Case Rendering.eOffice2007ColorScheme.Blue
                    back = Color.FromArgb(191, 219, 255)
                Case Rendering.eOffice2007ColorScheme.Black
                    back = Color.FromArgb(83, 83, 83)
                    fore = Color.White
                Case Rendering.eOffice2007ColorScheme.Silver
                    back = Color.FromArgb(208, 212, 221)
                Case Else
                    back = Color.FromArgb(233, 240, 250)
            End Select
            BackColor = back
            ForeColor = fore
            m_Tabs.BackColor = back
            m_Tabs.ForeColor = fore
            For Each c As Control In Controls
                c.BackColor = back
                c.ForeColor = fore
            Next
            Invalidate(True)
        End Sub
    End Class

    ''' <summary>A button that, with AutoExpandOnClick, drops its SubItems down as a menu.</summary>
    Public Class ButtonX
        Inherits Button

        Public Sub New()
            SubItems = New SubItemsCollection(Me)
        End Sub

        ''' <summary>
        ''' The handle is made with the parent's, on its thread, so that InvokeRequired sends other
        ''' threads there even while the button is hidden; Mono answers False for a control that
        ''' has no handle yet.
        ''' </summary>
        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent IsNot Nothing Then AddHandler Parent.HandleCreated, Sub() If Not IsHandleCreated Then CreateHandle()
        End Sub

        Public ReadOnly Property SubItems As SubItemsCollection
        Public Property AutoExpandOnClick As Boolean
        ''' <summary>
        ''' This stub only stores ColorTable, FocusCuesEnabled and ImageFixedSize and draws a plain
        ''' Button. DotNetBar's ButtonX colours itself by ColorTable.
        ''' </summary>
        Public Property ColorTable As eButtonColor
        Public Property FocusCuesEnabled As Boolean = True
        Public Property ImageFixedSize As Size

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            If AutoExpandOnClick AndAlso SubItems.Count > 0 Then
                Dim menu As New ContextMenuStrip()
                For Each item As BaseItem In SubItems
                    item.AddViews(menu.Items, True)
                Next
                AddHandler menu.Closed, Sub() BeginInvoke(New MethodInvoker(AddressOf menu.Dispose))
                menu.Show(Me, New Point(0, Height))
            End If
        End Sub
    End Class

    ''' <summary>An edge of the form where bars dock; a bar inside fills it.</summary>
    Public Class DockSite
        Inherits Panel

        Public Property DocumentDockContainer As DocumentDockContainer

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is Bar Then e.Control.Dock = DockStyle.Fill
        End Sub
    End Class

    Public MustInherit Class DocumentBaseContainer
    End Class

    Public Class DocumentBarContainer
        Inherits DocumentBaseContainer

        ''' <summary>
        ''' This stub ignores the bar and the size. In DotNetBar the container holds that bar at
        ''' that size within the document dock layout.
        ''' </summary>
        Public Sub New(ByVal bar As Bar, ByVal width As Integer, ByVal height As Integer)
        End Sub
    End Class

    Public Class DocumentDockContainer
        Inherits DocumentBaseContainer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' This stub ignores the documents and the orientation. In DotNetBar they build the
        ''' containers that place docked bars side by side or stacked.
        ''' </summary>
        Public Sub New(ByVal documents As DocumentBaseContainer(), ByVal orientation As eOrientation)
        End Sub
    End Class

    ''' <summary>Keeps the dock sites of a form; they lay themselves out.</summary>
    Public Class DotNetBarManager
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property AutoDispatchShortcuts As New List(Of eShortcut)
        Public Property BottomDockSite As DockSite
        Public Property TopDockSite As DockSite
        Public Property LeftDockSite As DockSite
        Public Property RightDockSite As DockSite
        Public Property ToolbarBottomDockSite As DockSite
        Public Property ToolbarTopDockSite As DockSite
        Public Property ToolbarLeftDockSite As DockSite
        Public Property ToolbarRightDockSite As DockSite
        Public Property DefinitionName As String
        Public Property EnableFullSizeDock As Boolean
        Public Property ParentForm As Form
        Public Property Style As eDotNetBarStyle
    End Class

    ''' <summary>Shows the panel attached to the selected tab; a click on a tab selects it.</summary>
    Public Class TabControl
        Inherits ContainerControl
        Implements ISupportInitialize

        Private ReadOnly m_Strip As New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top}
        Private m_SelectedIndex As Integer

        Public Sub New()
            Tabs = New TabsCollection(Me)
            Controls.Add(m_Strip)
        End Sub

        Public ReadOnly Property Tabs As TabsCollection
        ''' <summary>
        ''' In this stub tabs cannot be dragged into a new order, whatever this is set to. DotNetBar
        ''' lets the user reorder them when it is True.
        ''' </summary>
        Public Property CanReorderTabs As Boolean
        Public Property SelectedTabFont As Font
        Public Property Style As eTabStripStyle
        Public Property TabLayoutType As eTabLayoutType

        Public Property SelectedTabIndex As Integer
            Get
                Return m_SelectedIndex
            End Get
            Set(ByVal value As Integer)
                m_SelectedIndex = value
                RefreshTabs()
            End Set
        End Property

        Public ReadOnly Property SelectedTab As TabItem
            Get
                If m_SelectedIndex < 0 OrElse m_SelectedIndex >= Tabs.Count Then Return Nothing
                Return Tabs(m_SelectedIndex)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RefreshTabs()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            m_Strip.SendToBack()
        End Sub

        Friend Sub RefreshTabs()
            m_Strip.Items.Clear()
            For i As Integer = 0 To Tabs.Count - 1
                Dim tab As TabItem = Tabs(i)
                Dim button As New ToolStripButton(tab.Text) With {.Tag = tab, .Visible = tab.Visible, .Checked = i = m_SelectedIndex}
                AddHandler button.MouseDown, AddressOf OnTabMouseDown
                m_Strip.Items.Add(button)
                If tab.AttachedControl IsNot Nothing Then
                    tab.AttachedControl.Visible = i = m_SelectedIndex
                    If i = m_SelectedIndex Then tab.AttachedControl.BringToFront()
                End If
            Next
        End Sub

        Private Sub OnTabMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim tab As TabItem = CType(CType(sender, ToolStripButton).Tag, TabItem)
            SelectedTabIndex = Tabs.IndexOf(tab)
            tab.RaiseMouseDown(e)
        End Sub
    End Class

    Public Class TabsCollection
        Inherits System.Collections.ObjectModel.Collection(Of TabItem)

        Private ReadOnly m_Owner As TabControl

        Friend Sub New(ByVal owner As TabControl)
            m_Owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TabItem)
            item.Owner = m_Owner
            MyBase.InsertItem(index, item)
            m_Owner.RefreshTabs()
        End Sub
    End Class

    Public Class TabControlPanel
        Inherits PanelEx

        Public Property TabItem As TabItem
    End Class

    Public Class ExpandableSplitter
        Inherits Splitter

        ''' <summary>
        ''' This stub only stores the style and every colour below. It draws a plain Splitter, while
        ''' DotNetBar's splitter paints its grip and expand button with these colours.
        ''' </summary>
        Public Property Style As eSplitterStyle
        Public Property BackColor2 As Color
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property ExpandFillColor As Color
        Public Property ExpandFillColorSchemePart As eColorSchemePart
        Public Property ExpandLineColor As Color
        Public Property ExpandLineColorSchemePart As eColorSchemePart
        Public Property GripDarkColor As Color
        Public Property GripDarkColorSchemePart As eColorSchemePart
        Public Property GripLightColor As Color
        Public Property GripLightColorSchemePart As eColorSchemePart
        Public Property HotBackColor As Color
        Public Property HotBackColor2 As Color
        Public Property HotBackColor2SchemePart As eColorSchemePart
        Public Property HotBackColorSchemePart As eColorSchemePart
        Public Property HotExpandFillColor As Color
        Public Property HotExpandFillColorSchemePart As eColorSchemePart
        Public Property HotExpandLineColor As Color
        Public Property HotExpandLineColorSchemePart As eColorSchemePart
        Public Property HotGripDarkColor As Color
        Public Property HotGripDarkColorSchemePart As eColorSchemePart
        Public Property HotGripLightColor As Color
        Public Property HotGripLightColorSchemePart As eColorSchemePart
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    Public Class TextBoxX
        Inherits TextBox

        ''' <summary>
        ''' This stub only stores the border style. DotNetBar draws the box's border from it.
        ''' </summary>
        Public Property Border As New ElementStyle
    End Class

    Public Class ListViewEx
        Inherits ListView

        Public Property Border As New ElementStyle
    End Class
End Namespace
