' The host's main window: the main menu (the host's own File and Map menus, the product toolbar's menus, and a
' Commands menu of the registered commands no menu names), the table of contents and the view.
Public Class MainForm
    Inherits Form

    Private ReadOnly m_app As MxApplication
    Private ReadOnly m_menu As New MenuStrip()
    Private ReadOnly m_status As New ToolStripStatusLabel()
    Private ReadOnly m_toc As New TreeView() With {.Dock = DockStyle.Fill, .CheckBoxes = True, .HideSelection = False, .LabelEdit = True}
    Private ReadOnly m_view As New ViewPanel() With {.Dock = DockStyle.Fill}
    Private ReadOnly m_productMenus As New List(Of ToolStripMenuItem)
    Private m_commandsMenu As ToolStripMenuItem
    Private m_layoutViewItem, m_dataViewItem As ToolStripMenuItem
    Private m_fillingToc As Boolean

    ''' <summary>Where the dockable windows (the product's TOC window) are to be docked; empty until they come.</summary>
    Public ReadOnly DockArea As New Panel() With {.Dock = DockStyle.Left, .Width = 0}

    ''' <summary>The status bar's progress animation; hidden until the product shows it.</summary>
    Public ReadOnly StatusProgress As New ToolStripProgressBar() With {.Visible = False}

    Public Sub New(app As MxApplication)
        m_app = app
        Text = "ArcMap"
        Size = New Size(1100, 800)
        m_view.App = app
        Dim split As New SplitContainer() With {.Dock = DockStyle.Fill, .FixedPanel = FixedPanel.Panel1}
        AddHandler Load, Sub() split.SplitterDistance = 220
        split.Panel1.Controls.Add(m_toc)
        split.Panel2.Controls.Add(m_view)
        Dim status As New StatusStrip()
        status.Items.Add(m_status)
        status.Items.Add(StatusProgress)
        Controls.Add(split)
        Controls.Add(DockArea)
        Controls.Add(status)
        Controls.Add(m_menu)
        MainMenuStrip = m_menu
        BuildHostMenus()
        AddHandler m_toc.AfterCheck, AddressOf TocAfterCheck
        AddHandler m_toc.AfterSelect, AddressOf TocAfterSelect
        AddHandler m_toc.BeforeLabelEdit, Sub(sender, e) e.CancelEdit = Not TypeOf e.Node.Tag Is IMap
        AddHandler m_toc.AfterLabelEdit, AddressOf TocAfterLabelEdit
        ' A page layout put into the document (IMxDocument.PageLayout) is shown with its maps.
        AddHandler app.MxDocument.ActiveViewChanged, AddressOf RefreshView
        AddHandler app.MxDocument.MapsChanged, AddressOf RefreshContents
        DocumentChanged()
    End Sub

    ''' <summary>The main-menu entries built from the product toolbar's menus, in the toolbar's order.</summary>
    Public ReadOnly Property ProductMenus As IList(Of ToolStripMenuItem)
        Get
            Return m_productMenus.AsReadOnly()
        End Get
    End Property

    ''' <summary>The host menu listing the registered commands that no menu names.</summary>
    Public ReadOnly Property CommandsMenu As ToolStripMenuItem
        Get
            Return m_commandsMenu
        End Get
    End Property

    Public ReadOnly Property MainMenu As MenuStrip
        Get
            Return m_menu
        End Get
    End Property

    Public ReadOnly Property ViewPanel As ViewPanel
        Get
            Return m_view
        End Get
    End Property

    Public Sub ShowStatus(text As String)
        m_status.Text = text
    End Sub

    Private Function AddItem(menu As ToolStripMenuItem, text As String, action As Action) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem(text)
        AddHandler item.Click, Sub() Run(action)
        menu.DropDownItems.Add(item)
        Return item
    End Function

    ''' <summary>Runs a menu action; a failure is shown, not thrown into the message loop.</summary>
    Private Sub Run(action As Action)
        Try
            action()
        Catch ex As Exception
            ShowStatus(ex.Message)
            If Visible Then MessageBox.Show(Me, ex.ToString(), "ArcMap", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BuildHostMenus()
        Dim file As New ToolStripMenuItem("&File")
        AddItem(file, "&New", Sub() m_app.NewDocument())
        AddItem(file, "&Open...", Sub() m_app.OpenDocument())
        AddItem(file, "&Save", Sub() m_app.SaveDocument())
        AddItem(file, "Save &As...", Sub()
                                         Using dlg As New SaveFileDialog() With {.Filter = "ArcMap Documents (*.mxd)|*.mxd", .DefaultExt = "mxd"}
                                             If dlg.ShowDialog(Me) = DialogResult.OK Then m_app.SaveDocument(dlg.FileName)
                                         End Using
                                     End Sub)
        file.DropDownItems.Add(New ToolStripSeparator())
        AddItem(file, "Add &Data...", Sub()
                                          Using dlg As New OpenFileDialog() With {.Filter = "Shapefiles (*.shp)|" & AnyCase("*.shp")}
                                              If dlg.ShowDialog(Me) = DialogResult.OK Then m_app.AddShapefile(dlg.FileName)
                                          End Using
                                      End Sub)
        file.DropDownItems.Add(New ToolStripSeparator())
        AddItem(file, "E&xit", Sub() Close())
        Dim map As New ToolStripMenuItem("&Map")
        m_dataViewItem = AddItem(map, "&Data View", Sub() m_app.MxDocument.ActiveView = CType(m_app.MxDocument.FocusMap, IActiveView))
        m_layoutViewItem = AddItem(map, "&Layout View", Sub() m_app.MxDocument.ActiveView = CType(m_app.MxDocument.PageLayout, IActiveView))
        AddItem(map, "&Zoom to Whole Page", Sub() m_app.MxDocument.PageLayout.ZoomToWhole())
        map.DropDownItems.Add(New ToolStripSeparator())
        AddItem(map, "Insert Data &Frame", Sub() m_app.InsertDataFrame())
        AddItem(map, "Insert &Text", Sub() m_app.InsertText("Text"))
        AddItem(map, "Element &Properties...", Sub() m_app.EditSelectedElementProperties())
        AddHandler map.DropDownOpening, Sub()
                                            m_layoutViewItem.Checked = m_app.MxDocument.ActiveView Is m_app.MxDocument.PageLayout
                                            m_dataViewItem.Checked = Not m_layoutViewItem.Checked
                                        End Sub
        AddHandler map.DropDownItemClicked, Sub() BeginInvokeIfCreated(AddressOf DocumentChanged)
        m_menu.Items.Add(file)
        m_menu.Items.Add(map)
    End Sub

    Private Sub BeginInvokeIfCreated(a As Action)
        If IsHandleCreated Then BeginInvoke(a) Else a()
    End Sub

    ''' <summary>Builds a main-menu entry for each menu of each toolbar registered in MxCommandBars, then the Commands menu.</summary>
    Public Sub BuildMenus()
        Dim named As New HashSet(Of Type)
        For Each t In Components.InCategory("MxCommandBars")
            Dim bar = TryCast(Activator.CreateInstance(t), IToolBarDef)
            If bar Is Nothing Then Continue For
            For pos = 0 To bar.ItemCount - 1
                Dim def As New ItemDef()
                bar.GetItemInfo(pos, def)
                Dim entry = MenuEntry(def.ID, named)
                m_productMenus.Add(entry)
                m_menu.Items.Add(entry)
            Next
        Next
        m_commandsMenu = New ToolStripMenuItem("&Commands")
        For Each t In Components.InCategory("MxCommands").Where(Function(c) Not named.Contains(c))
            m_commandsMenu.DropDownItems.Add(CommandEntry(Components.ProgIdOf(t), named))
        Next
        AddHandler m_commandsMenu.DropDownOpening, Sub() RefreshMenu(m_commandsMenu)
        m_menu.Items.Add(m_commandsMenu)
    End Sub

    ''' <summary>A menu (with its items) for a menu's ProgID, or a command item for a command's.</summary>
    Private Function MenuEntry(progId As String, named As HashSet(Of Type)) As ToolStripMenuItem
        Dim t = Components.FindType(progId)
        Dim menuDef = If(t IsNot Nothing AndAlso GetType(IMenuDef).IsAssignableFrom(t), CType(Activator.CreateInstance(t), IMenuDef), Nothing)
        If menuDef Is Nothing Then Return CommandEntry(progId, named)
        Dim menu As New ToolStripMenuItem(menuDef.Caption) With {.Name = menuDef.Name}
        For pos = 0 To menuDef.ItemCount - 1
            Dim def As New ItemDef()
            menuDef.GetItemInfo(pos, def)
            If def.Group AndAlso menu.DropDownItems.Count > 0 Then menu.DropDownItems.Add(New ToolStripSeparator())
            menu.DropDownItems.Add(MenuEntry(def.ID, named))
        Next
        AddHandler menu.DropDownOpening, Sub() RefreshMenu(menu)
        RefreshMenu(menu)
        Return menu
    End Function

    ''' <summary>An item that runs a command; shown disabled with its ProgID when no class has it.</summary>
    Private Function CommandEntry(progId As String, named As HashSet(Of Type)) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem(progId) With {.Name = progId, .Enabled = False}
        Dim ci As CommandItem = Nothing
        Try
            ci = m_app.CommandBars.Item(progId)
        Catch ex As Exception
            Trace.WriteLine("Command " & progId & " failed to start: " & ex.Message)
        End Try
        If ci IsNot Nothing Then
            If ci.Command IsNot Nothing Then named.Add(ci.Command.GetType())
            item.Tag = ci
            AddHandler item.Click, Sub()
                                       Run(AddressOf ci.Execute)
                                       RefreshView()
                                   End Sub
        End If
        Return item
    End Function

    ''' <summary>Sets each command item's caption, enabled and checked state from its command (done as the menu opens).</summary>
    Public Sub RefreshMenu(menu As ToolStripMenuItem)
        For Each item In menu.DropDownItems.OfType(Of ToolStripMenuItem)()
            Dim ci = TryCast(item.Tag, CommandItem)
            If ci Is Nothing Then Continue For
            item.Text = ci.Caption
            item.Enabled = ci.Enabled
            item.Checked = ci.Checked
        Next
    End Sub

    ''' <summary>Shows the document's new state: title, table of contents and view.</summary>
    Public Sub DocumentChanged()
        Text = m_app.MxDocument.Title & " - ArcMap"
        RefreshContents()
        RefreshView()
    End Sub

    Public Sub RefreshView()
        m_view.Invalidate()
    End Sub

    ''' <summary>Fills the table of contents: each map (the focus map in bold) with its layers.</summary>
    Public Sub RefreshContents()
        m_fillingToc = True
        m_toc.BeginUpdate()
        m_toc.Nodes.Clear()
        Dim doc = m_app.MxDocument
        For i = 0 To doc.Maps.Count - 1
            Dim map = doc.Maps.Item(i)
            Dim node = m_toc.Nodes.Add(map.Name)
            node.Tag = map
            node.Checked = True
            If map Is doc.FocusMap Then node.NodeFont = New Font(m_toc.Font, FontStyle.Bold)
            AddLayerNodes(node.Nodes, Enumerable.Range(0, map.LayerCount).Select(Function(j) map.Layer(j)))
            node.ExpandAll()
        Next
        m_toc.EndUpdate()
        m_fillingToc = False
    End Sub

    Private Sub AddLayerNodes(nodes As TreeNodeCollection, layers As IEnumerable(Of ILayer))
        For Each l In layers
            Dim n = nodes.Add(l.Name)
            n.Tag = l
            If l Is m_app.MxDocument.SelectedLayer Then m_toc.SelectedNode = n
            n.Checked = l.Visible
            ' A layer whose data source is missing is marked, as the host marks a broken layer.
            If TypeOf l Is IDataLayer AndAlso Not l.Valid Then n.Text = "! " & l.Name : n.ForeColor = Color.Red
            Dim c = TryCast(l, ICompositeLayer)
            If c IsNot Nothing Then AddLayerNodes(n.Nodes, Enumerable.Range(0, c.Count).Select(Function(j) c.Layer(j)))
        Next
    End Sub

    Private Sub TocAfterCheck(sender As Object, e As TreeViewEventArgs)
        If m_fillingToc Then Return
        Dim layer = TryCast(e.Node.Tag, ILayer)
        If layer IsNot Nothing Then layer.Visible = e.Node.Checked : RefreshView()
    End Sub

    Private Sub TocAfterSelect(sender As Object, e As TreeViewEventArgs)
        If m_fillingToc Then Return
        m_app.MxDocument.SelectedLayer = TryCast(e.Node.Tag, ILayer)
        Dim map = TryCast(e.Node.Tag, IMap)
        If map IsNot Nothing AndAlso map IsNot m_app.MxDocument.FocusMap Then
            m_app.MxDocument.FocusMap = map
            BeginInvokeIfCreated(AddressOf DocumentChanged)
        End If
    End Sub

    ''' <summary>A data frame renamed in the table of contents (click its selected name): its map, and so its
    ''' frame's element name, takes the new name.</summary>
    Private Sub TocAfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs)
        Dim map = TryCast(e.Node.Tag, IMap)
        If map Is Nothing OrElse String.IsNullOrEmpty(e.Label) Then e.CancelEdit = True : Return
        map.Name = e.Label
        BeginInvokeIfCreated(AddressOf DocumentChanged)
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If AppRef.Running Is m_app Then m_app.Shutdown()
    End Sub
End Class

''' <summary>The view: draws the page layout (layout view) or the focus map (data view); a click selects elements
''' on the page, Shift adds to or takes from the selection.</summary>
Public Class ViewPanel
    Inherits Panel

    Public App As MxApplication

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
        BackColor = Color.FromArgb(200, 200, 205)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If App Is Nothing Then Return
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Draw(e.Graphics, ClientRectangle)
    End Sub

    ''' <summary>Draws the active view into the rectangle.</summary>
    Public Sub Draw(g As Graphics, rect As Rectangle)
        Dim doc = App.MxDocument
        If doc.ActiveView Is doc.PageLayout Then
            CType(doc.PageLayout, PageLayout).DrawOn(g, rect)
        ElseIf TypeOf doc.ActiveView Is Map Then
            g.FillRectangle(Brushes.White, rect)
            CType(doc.ActiveView, Map).DrawOn(g, rect)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If App IsNot Nothing AndAlso e.Button = MouseButtons.Left Then ClickAt(e.X, e.Y, (ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub

    ''' <summary>A double-click on an element selects it and opens its properties.</summary>
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If App Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
        ClickAt(e.X, e.Y, False)
        Try
            If CType(App.MxDocument.PageLayout, IGraphicsContainerSelect).ElementSelectionCount > 0 Then App.EditSelectedElementProperties()
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString(), "ArcMap", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Selects the topmost element under the pixel (none when there is none); with Shift, toggles it in the selection.</summary>
    Public Sub ClickAt(x As Integer, y As Integer, addToSelection As Boolean)
        Dim doc = App.MxDocument
        If doc.ActiveView IsNot doc.PageLayout Then Return
        Dim t = CType(CType(doc.PageLayout, IActiveView).ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.DisplayTransformation)
        Dim p = t.ToMapPoint(x, y)
        Dim found = CType(doc.PageLayout, IGraphicsContainer).LocateElements(p, 3 / t.Scale)
        Dim hit = If(found Is Nothing, Nothing, found.Next())
        Dim sel = CType(doc.PageLayout, IGraphicsContainerSelect)
        If Not addToSelection Then
            sel.UnselectAllElements()
            If hit IsNot Nothing Then sel.SelectElement(hit)
        ElseIf hit IsNot Nothing Then
            If sel.ElementSelected(hit) Then sel.UnselectElement(hit) Else sel.SelectElement(hit)
        End If
        Invalidate()
    End Sub
End Class

''' <summary>One entry of a menu or toolbar as the host reads it.</summary>
Public Class ItemDef
    Implements IItemDef

    Public Property ID As String Implements IItemDef.ID
    Public Property Group As Boolean Implements IItemDef.Group
    Public Property SubType As Integer Implements IItemDef.SubType
End Class
