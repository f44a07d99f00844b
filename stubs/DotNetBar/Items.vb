' Stand-in for DevComponents DotNetBar (a commercial control suite): the items that bars, menus
' and ribbons hold. Each item is shown through Windows Forms tool strip items that it keeps in
' step with its own Text, Visible, Enabled and state.
Namespace DevComponents.DotNetBar

    ''' <summary>The items of a bar, button or container, in order.</summary>
    Public Class SubItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseItem)

        Friend ReadOnly Owner As Object
        Friend Event Changed As EventHandler

        Friend Sub New(ByVal owner As Object)
            Me.Owner = owner
        End Sub

        Public Sub AddRange(ByVal items As BaseItem())
            For Each item As BaseItem In items
                Add(item)
            Next
        End Sub

        ''' <summary>Removes the item at the index.</summary>
        Public Overloads Sub Remove(ByVal index As Integer)
            RemoveAt(index)
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BaseItem)
            item.ParentCollection = Me
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).ParentCollection = Nothing
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    <ToolboxItem(False)>
    Public Class BaseItem
        Inherits Component

        Private m_Text As String = ""
        Private m_Visible As Boolean = True
        Private m_Enabled As Boolean = True
        Friend ParentCollection As SubItemsCollection
        ''' <summary>The tool strip items that show this item.</summary>
        Protected ReadOnly Views As New List(Of ToolStripItem)

        Public Event Click As EventHandler

        Public Sub New()
            SubItems = New SubItemsCollection(Me)
        End Sub

        Public Property Name As String = ""
        Public ReadOnly Property SubItems As SubItemsCollection
        Public Property BeginGroup As Boolean
        Public Property CanCustomize As Boolean = True
        Public Property Stretch As Boolean
        Public Property ItemAlignment As eItemAlignment
        ''' <summary>
        ''' The tip is stored but never passed to a tool strip view here, so no tooltip appears; in
        ''' DotNetBar, an item's Tooltip shows when the mouse rests on it.
        ''' </summary>
        Public Property Tooltip As String = ""

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                m_Text = If(value, "")
                UpdateViews()
                OnChanged()
            End Set
        End Property

        ''' <summary>Called after Text or Visible changes, for owners that show the item themselves.</summary>
        Protected Overridable Sub OnChanged()
        End Sub

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value
                UpdateViews()
                OnChanged()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
                UpdateViews()
            End Set
        End Property

        ''' <summary>Raises Click with this item as the sender.</summary>
        Public Sub RaiseClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Adds the tool strip items that show this item to a strip or menu.</summary>
        Friend Overridable Sub AddViews(ByVal target As ToolStripItemCollection, ByVal inMenu As Boolean)
            If BeginGroup AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator())
            Dim view As ToolStripItem = CreateView(inMenu)
            If view Is Nothing Then Return
            If ItemAlignment = eItemAlignment.Far Then view.Alignment = ToolStripItemAlignment.Right
            Views.Add(view)
            UpdateView(view)
            target.Add(view)
        End Sub

        Protected Overridable Function CreateView(ByVal inMenu As Boolean) As ToolStripItem
            Dim view As ToolStripItem
            If inMenu Then
                Dim menuItem As New ToolStripMenuItem()
                For Each item As BaseItem In SubItems
                    item.AddViews(menuItem.DropDownItems, True)
                Next
                view = menuItem
            ElseIf SubItems.Count > 0 Then
                Dim dropDown As New ToolStripDropDownButton()
                For Each item As BaseItem In SubItems
                    item.AddViews(dropDown.DropDownItems, True)
                Next
                view = dropDown
            Else
                view = New ToolStripButton()
            End If
            AddHandler view.Click, AddressOf OnViewClick
            Return view
        End Function

        Protected Overridable Sub OnViewClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseClick()
        End Sub

        Protected Overridable Sub UpdateView(ByVal view As ToolStripItem)
            view.Text = Text
            view.Visible = Visible
            view.Enabled = Enabled
        End Sub

        Protected Sub UpdateViews()
            For Each view As ToolStripItem In Views.ToArray()
                If view.IsDisposed Then Views.Remove(view) Else UpdateView(view)
            Next
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal text As String)
            Me.Name = name
            Me.Text = text
        End Sub

        Public Property AutoExpandOnClick As Boolean
        Public Property ButtonStyle As eButtonStyle
        Public Property ColorTable As eButtonColor
        Public Property ImagePaddingHorizontal As Integer
        Public Property ImagePaddingVertical As Integer
        Public Property SubItemsExpandWidth As Integer
        Public Property HotTrackingStyle As eHotTrackingStyle
        Public Property ShowSubItems As Boolean = True
        ''' <summary>
        ''' Image is never copied to the view, so the button shows its text only; a DotNetBar
        ''' ButtonItem draws its Image.
        ''' </summary>
        Public Property Image As Image
    End Class

    ''' <summary>The round File button of a ribbon: a button with a menu.</summary>
    Public Class Office2007StartButton
        Inherits ButtonItem
    End Class

    Public Class LabelItem
        Inherits BaseItem

        Public Property Image As Image
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property BorderSide As eBorderSide
        Public Property BorderType As eBorderType
        Public Property PaddingTop As Integer
        Public Property PaddingBottom As Integer

        Protected Overrides Function CreateView(ByVal inMenu As Boolean) As ToolStripItem
            Dim label As New ToolStripLabel()
            If Font IsNot Nothing Then label.Font = Font
            If Not ForeColor.IsEmpty Then label.ForeColor = ForeColor
            label.Image = Image
            Return label
        End Function
    End Class

    Public Class CheckBoxItem
        Inherits BaseItem

        Private m_Checked As Boolean

        Public Event CheckedChanged As CheckBoxChangeEventHandler

        Public Property CheckBoxStyle As eCheckBoxStyle

        ''' <summary>
        ''' Raises CheckedChanged whenever the value changes. Checking a radio button first unchecks
        ''' the other radio buttons beside it.
        ''' </summary>
        Public Property Checked As Boolean
            Get
                Return m_Checked
            End Get
            Set(ByVal value As Boolean)
                If value = m_Checked Then Return
                If value AndAlso CheckBoxStyle = eCheckBoxStyle.RadioButton AndAlso ParentCollection IsNot Nothing Then
                    For Each other As BaseItem In ParentCollection
                        Dim radio As CheckBoxItem = TryCast(other, CheckBoxItem)
                        If radio IsNot Nothing AndAlso radio IsNot Me AndAlso radio.CheckBoxStyle = eCheckBoxStyle.RadioButton Then
                            radio.Checked = False
                        End If
                    Next
                End If
                m_Checked = value
                UpdateViews()
                RaiseEvent CheckedChanged(Me, New CheckBoxChangeEventArgs())
            End Set
        End Property

        Protected Overrides Function CreateView(ByVal inMenu As Boolean) As ToolStripItem
            Dim view As ToolStripItem
            If inMenu Then view = New ToolStripMenuItem() Else view = New ToolStripButton()
            AddHandler view.Click, AddressOf OnViewClick
            Return view
        End Function

        Protected Overrides Sub OnViewClick(ByVal sender As Object, ByVal e As EventArgs)
            Checked = (CheckBoxStyle = eCheckBoxStyle.RadioButton) OrElse Not Checked
            RaiseClick()
        End Sub

        Protected Overrides Sub UpdateView(ByVal view As ToolStripItem)
            MyBase.UpdateView(view)
            CObj(view).Checked = Checked
        End Sub
    End Class

    ''' <summary>A caption and a drop-down list of ComboItems.</summary>
    Public Class ComboBoxItem
        Inherits BaseItem

        Private m_SelectedIndex As Integer = -1
        Private m_Updating As Boolean

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            Items = New ComboItemCollection(Me)
        End Sub

        Public ReadOnly Property Items As ComboItemCollection
        Public Property Caption As String = ""
        Public Property ComboWidth As Integer = 100
        Public Property DropDownHeight As Integer
        Public Property ItemHeight As Integer

        ''' <summary>Raises SelectedIndexChanged when the index changes, by code or by the user.</summary>
        Public Property SelectedIndex As Integer
            Get
                Return m_SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < -1 OrElse value >= Items.Count Then Throw New ArgumentOutOfRangeException("value")
                If value = m_SelectedIndex Then Return
                m_SelectedIndex = value
                UpdateViews()
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property SelectedItem As Object
            Get
                If m_SelectedIndex < 0 Then Return Nothing
                Return Items(m_SelectedIndex)
            End Get
        End Property

        Friend Sub ItemsChanged()
            UpdateViews()
        End Sub

        Friend Overrides Sub AddViews(ByVal target As ToolStripItemCollection, ByVal inMenu As Boolean)
            If Caption <> "" AndAlso Not inMenu Then target.Add(New ToolStripLabel(Caption))
            MyBase.AddViews(target, inMenu)
        End Sub

        ''' <summary>
        ''' In a bar, a drop-down list; in a menu, an entry named after the caption whose submenu
        ''' lists the items, since Mono's list does not take clicks inside a menu.
        ''' </summary>
        Protected Overrides Function CreateView(ByVal inMenu As Boolean) As ToolStripItem
            If inMenu Then Return New ToolStripMenuItem()
            Dim combo As New ToolStripComboBox()
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.Width = ComboWidth
            AddHandler combo.SelectedIndexChanged, AddressOf OnViewSelectedIndexChanged
            Return combo
        End Function

        Private Sub OnViewSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not m_Updating Then SelectedIndex = CType(sender, ToolStripComboBox).SelectedIndex
        End Sub

        Protected Overrides Sub UpdateView(ByVal view As ToolStripItem)
            MyBase.UpdateView(view)
            Dim menu As ToolStripMenuItem = TryCast(view, ToolStripMenuItem)
            If menu IsNot Nothing Then
                menu.Text = Caption
                menu.DropDownItems.Clear()
                For i As Integer = 0 To Items.Count - 1
                    Dim index As Integer = i
                    Dim entry As New ToolStripMenuItem(Items(i).ToString()) With {.Checked = i = m_SelectedIndex}
                    AddHandler entry.Click, Sub() SelectedIndex = index
                    menu.DropDownItems.Add(entry)
                Next
                Return
            End If
            Dim combo As ToolStripComboBox = CType(view, ToolStripComboBox)
            m_Updating = True
            Try
                combo.Items.Clear()
                For Each item As Object In Items
                    combo.Items.Add(item.ToString())
                Next
                combo.SelectedIndex = m_SelectedIndex
            Finally
                m_Updating = False
            End Try
        End Sub
    End Class

    Public Class ComboItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Object)

        Private ReadOnly m_Owner As ComboBoxItem

        Friend Sub New(ByVal owner As ComboBoxItem)
            m_Owner = owner
        End Sub

        Public Sub AddRange(ByVal items As Object())
            For Each item As Object In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Object)
            Dim comboItem As Editors.ComboItem = TryCast(item, Editors.ComboItem)
            If comboItem IsNot Nothing Then comboItem.Owner = m_Owner
            MyBase.InsertItem(index, item)
            m_Owner.ItemsChanged()
        End Sub
    End Class

    ''' <summary>Shows a control of the form inside a bar.</summary>
    Public Class ControlContainerItem
        Inherits BaseItem

        Private m_Host As ToolStripControlHost

        Public Property Control As Control
        Public Property AllowItemResize As Boolean
        Public Property MenuVisibility As eMenuVisibility

        Protected Overrides Function CreateView(ByVal inMenu As Boolean) As ToolStripItem
            If Control Is Nothing Then Return Nothing
            If m_Host Is Nothing OrElse m_Host.IsDisposed Then m_Host = New ToolStripControlHost(Control)
            Return m_Host
        End Function

        Protected Overrides Sub UpdateView(ByVal view As ToolStripItem)
            view.Visible = Visible
            view.Enabled = Enabled
        End Sub
    End Class

    ''' <summary>Lays its items out in line with the items around it.</summary>
    Public Class ItemContainer
        Inherits BaseItem

        Public Property BackgroundStyle As New ElementStyle
        Public Property LayoutOrientation As eOrientation
        Public Property ItemSpacing As Integer
        Public Property MinimumSize As Size
        Public Property HorizontalItemAlignment As eHorizontalItemsAlignment

        Friend Overrides Sub AddViews(ByVal target As ToolStripItemCollection, ByVal inMenu As Boolean)
            For Each item As BaseItem In SubItems
                item.AddViews(target, inMenu)
            Next
        End Sub
    End Class

    Public Class GalleryContainer
        Inherits ItemContainer

        Public Property EnableGalleryPopup As Boolean
        Public Property MultiLine As Boolean
        Public Property PopupUsesStandardScrollbars As Boolean
    End Class

    ''' <summary>The item of a docked bar whose Control fills the bar; its Text is the bar's caption.</summary>
    Public Class DockContainerItem
        Inherits BaseItem

        Public Property Control As Control

        Friend Overrides Sub AddViews(ByVal target As ToolStripItemCollection, ByVal inMenu As Boolean)
        End Sub

        Protected Overrides Sub UpdateView(ByVal view As ToolStripItem)
        End Sub

        Protected Overrides Sub OnChanged()
            Dim bar As Bar = If(ParentCollection Is Nothing, Nothing, TryCast(ParentCollection.Owner, Bar))
            If bar IsNot Nothing AndAlso bar.AutoSyncBarCaption Then bar.Text = Text
        End Sub
    End Class

    ''' <summary>A tab of a RibbonControl; Panel is the RibbonPanel that it shows.</summary>
    Public Class RibbonTabItem
        Inherits ButtonItem

        Private m_Panel As RibbonPanel
        Private m_Checked As Boolean

        ''' <summary>Checking a tab selects it; the tab checked last is the one shown.</summary>
        Public Property Checked As Boolean
            Get
                Return m_Checked
            End Get
            Set(ByVal value As Boolean)
                If value = m_Checked Then Return
                m_Checked = value
                If value Then OnChanged()
            End Set
        End Property

        Public Property Panel As RibbonPanel
            Get
                Return m_Panel
            End Get
            Set(ByVal value As RibbonPanel)
                m_Panel = value
                If value IsNot Nothing Then value.TabItem = Me
                OnChanged()
            End Set
        End Property

        Protected Overrides Sub OnChanged()
            Dim ribbon As RibbonControl = If(m_Panel Is Nothing, Nothing, TryCast(m_Panel.Parent, RibbonControl))
            If ribbon Is Nothing Then Return
            If m_Checked Then ribbon.SelectPanel(m_Panel)
            ribbon.RefreshTabs()
        End Sub
    End Class

    ''' <summary>A tab of a TabControl; AttachedControl is the panel that it shows.</summary>
    Public Class TabItem
        Inherits BaseItem

        Friend Owner As TabControl

        Public Event MouseDown As MouseEventHandler

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AttachedControl As Control

        Protected Overrides Sub OnChanged()
            If Owner IsNot Nothing Then Owner.RefreshTabs()
        End Sub

        Friend Sub RaiseMouseDown(ByVal e As MouseEventArgs)
            RaiseEvent MouseDown(Me, e)
        End Sub
    End Class
End Namespace

Namespace DevComponents.Editors
    ''' <summary>An entry of a ComboBoxItem; its Text is what the list shows.</summary>
    Public Class ComboItem
        Private m_Text As String = ""
        Friend Owner As DotNetBar.ComboBoxItem

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                m_Text = If(value, "")
                If Owner IsNot Nothing Then Owner.ItemsChanged()
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_Text
        End Function
    End Class
End Namespace
