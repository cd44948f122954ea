Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports System.Runtime.InteropServices
Imports ElveVex.MLCTOCLayers
Imports FENDEVEXLocator.FENDEVEXLocators
Imports FENDEVEXKey.FENDEVEXKeys
Imports FENDEVEXSeriesText.FENDEVEXSeriesTexts
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports EvnoLor.EvnoLores
Imports FENDEVEXPageIndex.FENDEVEXPageIndexes
Imports ESRI.ArcGIS.Editor
Imports FENDEVEXGeoText.FENDEVEXGeoTexts
Imports FENDEVEXDynamicLegend.FENDEVEXDynamicLegends
Imports FENDEVEXAnchor.FENDEVEXAnchors
Imports FENDEVEXDetailFrame.FENDEVEXDetailFrames
Imports FENDEVEXMages.FENDEVEXMapSeries
Imports FENDEVEXBooks.FENDEVEXBookLayouts

Partial Public Class TOCWindow
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IDockableWindowDef

    ''' <summary>
    ''' Holds the host application passed to OnCreate and is cleared by OnDestroy. RunCommand
    ''' reaches the host's command bars through it, so commands can only run between those two
    ''' calls.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' True from a Rename menu item until the label edit ends: only these edits rename.
    ''' </summary>
    Private m_bRenaming As Boolean

    Public Sub New()
        ' InitializeComponent builds the designer controls, tvwLayouts among them. They must exist
        ' before the host calls OnCreate, which hands the tree to TOCLayouts.
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Runs when the assembly is registered for COM. It adds the class's CLSID key to the host's
    ''' dockable-window category, which is how the host finds this window.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' The tripled braces in the format string yield a literal pair around the GUID: a GUID g
        ' gives the key HKEY_CLASSES_ROOT\CLSID\{g}.
        ESRI.ArcGIS.ADF.CATIDs.MxDockableWindows.Register(String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID))
    End Sub

    ''' <summary>
    ''' Undoes RegisterFunction when the assembly is unregistered. It takes the same CLSID key out
    ''' of the dockable-window category.
    ''' </summary>
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ESRI.ArcGIS.ADF.CATIDs.MxDockableWindows.Unregister(String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID))
    End Sub
#End Region

#Region "IDockableWindowDef"
    Public ReadOnly Property Caption() As String Implements IDockableWindowDef.Caption
        Get
            ' The title the host shows on the docked window.
            Return "Layouts"
        End Get
    End Property

    Public ReadOnly Property ChildHWND() As Integer Implements IDockableWindowDef.ChildHWND
        Get
            ' The host embeds the window through this handle to the user control itself.
            Return Me.Handle.ToInt32()
        End Get
    End Property

    Private ReadOnly Property DockableWindowName() As String Implements IDockableWindowDef.Name
        Get
            ' The host identifies the dockable window by this name rather than by the caption.
            Return "SelriNex_TOCWindow"
        End Get
    End Property

    ''' <summary>
    ''' The window's tree becomes the table of contents and is filled from the stores.
    ''' </summary>
    Public Sub OnCreate(ByVal hook As Object) Implements IDockableWindowDef.OnCreate
        ' For this window the hook is the host application; the cast assumes the host passes an
        ' IApplication.
        m_application = CType(hook, IApplication)
        TOCLayouts.SetTree(tvwLayouts)
    End Sub

    Public Sub OnDestroy() Implements IDockableWindowDef.OnDestroy
        ' Releases the host reference. RunCommand cannot reach command bars after this.
        m_application = Nothing
    End Sub

    Public ReadOnly Property UserData() As Object Implements IDockableWindowDef.UserData
        Get
            ' Returns the control itself, so code that looks up the dockable window gets this
            ' instance.
            Return Me
        End Get
    End Property
#End Region

#Region "Tree"
    Private Sub tvwLayouts_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwLayouts.NodeMouseClick
        ' The right button selects too, so the context menu acts on the node clicked.
        tvwLayouts.SelectedNode = e.Node
        ' A node's Name is its item's key. Each tree handler passes it to TOCLayouts, and every
        ' menu action then works on TOCLayouts.CurrentKey.
        TOCLayouts.SetCurrent(e.Node.Name)
    End Sub

    ''' <summary>
    ''' Keeps the current key in step with keyboard selection too. A mouse click can set the same
    ''' key twice, once here and once in NodeMouseClick.
    ''' </summary>
    Private Sub tvwLayouts_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayouts.AfterSelect
        TOCLayouts.SetCurrent(e.Node.Name)
    End Sub

    Private Sub tvwLayouts_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwLayouts.NodeMouseDoubleClick
        ' The current key is set first because Activate works on the current item. This makes a
        ' double-click act like the Activate menu items.
        TOCLayouts.SetCurrent(e.Node.Name)
        ActivateCurrent()
    End Sub

    Private Sub tvwLayouts_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwLayouts.BeforeLabelEdit
        ' Any edit not begun by mnuRename_Click is cancelled, so only the Rename menu items open
        ' the label editor.
        If Not m_bRenaming Then e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Renames the node's layout, book or section in its store; an empty name is refused.
    ''' </summary>
    Private Sub tvwLayouts_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwLayouts.AfterLabelEdit
        Dim sKey As String
        Dim sName As String
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        ' Both are reset first, so the next edit started any other way is cancelled in
        ' BeforeLabelEdit.
        m_bRenaming = False
        tvwLayouts.LabelEdit = False
        ' The typed text is never kept on the node by the tree itself. The node's text is left to
        ' the store and TOCLayouts.
        e.CancelEdit = True
        sKey = e.Node.Name
        ' In WinForms, Label is Nothing when the user cancels the edit or leaves it unchanged. For
        ' example, " Map A " becomes "Map A", while "   " renames nothing.
        If Not e.Label Is Nothing AndAlso Trim(e.Label) <> "" Then
            sName = Trim(e.Label)
            ' Keys of any other kind, such as root or page nodes, match no case and are not
            ' renamed.
            Select Case TOCLayouts.KeyType(sKey)
                Case "PageLayout" : pPageLayouts.Rename(sKey, sName)
                Case "SeriesLayout" : pSeriesLayouts.Rename(sKey, sName)
                Case "Book" : pBookLayouts.RenameBook(sKey, sName)
                Case "Section" : pBookLayouts.RenameSection(sKey, sName)
                Case "SectionTemplate" : pBookLayouts.RenameTemplate(sKey, sName)
            End Select
        End If
        ' MarkNode is called with the key whether or not a rename happened.
        TOCLayouts.MarkNode(sKey)
    End Sub
#End Region

#Region "Context menu"
    ''' <summary>
    ''' The tree's context menu is the popup of the current node's kind, its items enabled for what they can do.
    ''' </summary>
    Private Sub mnuTreeViewContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuTreeViewContextMenu.Opening
        Dim pPopup As System.Windows.Forms.ToolStripMenuItem
        Dim pNode As System.Windows.Forms.TreeNode

        ' The strip itself is never shown. The dropdown of one popup item is shown instead (last
        ' line), and Case Else leaves no menu at all for other nodes.
        e.Cancel = True
        ' The menu may open before the click on the node is handled: the node under the mouse is the current one.
        pNode = tvwLayouts.GetNodeAt(tvwLayouts.PointToClient(System.Windows.Forms.Cursor.Position))
        ' Over empty space no node is found and the current key stays as it was, so the menu then
        ' acts on the previously current node.
        If Not pNode Is Nothing Then
            tvwLayouts.SelectedNode = pNode
            TOCLayouts.SetCurrent(pNode.Name)
        End If
        ' Maps each node kind to its popup. The three root keys come from TOCLayouts constants,
        ' and the other kinds are the strings KeyType returns.
        Select Case TOCLayouts.CurrentType()
            Case TOCLayouts.c_PageLayoutsKey : pPopup = mnuPageLayouts
            Case "PageLayout" : pPopup = mnuPageLayout
            Case TOCLayouts.c_SeriesLayoutsKey : pPopup = mnuSeriesLayouts
            Case "SeriesLayout" : pPopup = mnuSeriesTemplate
            Case "SeriesLayoutPage" : pPopup = mnuSeriesLayoutPage
            Case TOCLayouts.c_BookLayoutsKey : pPopup = mnuBookLayouts
            Case "Book" : pPopup = mnuBookLayout
            Case "Section" : pPopup = mnuSection
            Case "SectionTemplate" : pPopup = mnuTemplate
            Case "TemplatePage" : pPopup = mnuTemplatePage
            Case Else : Exit Sub
        End Select

        ' Every paste item gets the same value, computed for the current node; only the items
        ' inside the chosen popup are seen. Paste and Remove check again when clicked.
        mnuPageLayoutsPaste.Enabled = CanPaste()
        mnuPastePageLayout.Enabled = CanPaste()
        mnuSeriesLayoutsPaste.Enabled = CanPaste()
        mnuSeriesTemplatePaste.Enabled = CanPaste()
        mnuBookLayoutPaste.Enabled = CanPaste()
        mnuSectionPaste.Enabled = CanPaste()
        mnuTemplatePaste.Enabled = CanPaste()
        mnuRemovePageLayout.Enabled = CanRemove()
        mnuSeriesTemplateRemove.Enabled = CanRemove()
        mnuRemoveBookLayout.Enabled = CanRemove()
        mnuRemoveSection.Enabled = CanRemove()
        mnuRemoveTemplate.Enabled = CanRemove()
        ' IIf returns Object, and Option Strict Off lets it go straight into Text. The caption
        ' names the action the toggle would take.
        mnuHideShowPages.Text = IIf(TOCLayouts.SeriesPagesDisplayed, "Hide Pages", "Show Pages")
        mnuShowToolbar.Checked = ToolStrip1.Visible
        ' Cursor.Position is in screen coordinates, which is what Show expects.
        pPopup.DropDown.Show(System.Windows.Forms.Cursor.Position)
    End Sub

    ''' <summary>
    ''' The copied item fits here: a layout into the page layouts, the series layouts or a section (on a
    ''' template: into its section), a section into a book (on a section: into its book), a book among the
    ''' books.
    ''' </summary>
    Private Function CanPaste() As Boolean
        ' Only the kinds set by mnuCopy_Click are tested: Layout, Section and Book. For example, a
        ' copied Section fits on a Book or a Section node but not on a PageLayout node. No kind
        ' fits on the book root or on page nodes.
        Select Case TOCLayouts.CurrentType()
            Case TOCLayouts.c_PageLayoutsKey, "PageLayout", TOCLayouts.c_SeriesLayoutsKey, "SeriesLayout", "SectionTemplate"
                CanPaste = TOCLayouts.CopiedKind = "Layout"
            Case "Book"
                CanPaste = TOCLayouts.CopiedKind = "Section" Or TOCLayouts.CopiedKind = "Book"
            Case "Section"
                CanPaste = TOCLayouts.CopiedKind = "Layout" Or TOCLayouts.CopiedKind = "Section"
            Case Else
                CanPaste = False
        End Select
    End Function

    ''' <summary>
    ''' The layout the document shows stays, and so do the section and book holding it.
    ''' </summary>
    Private Function CanRemove() As Boolean
        Dim sActiveKey As String
        Dim sCurrentKey As String
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        ' Compares keys, not nodes. When the active layout is not a section template, only the
        ' active layout's own node is refused.
        sActiveKey = TOCLayouts.ActiveKey()
        sCurrentKey = TOCLayouts.CurrentKey()
        CanRemove = sCurrentKey <> sActiveKey
        ' Example: the active template T sits in section S of book B. Removing T, S or B is
        ' refused, while removing another template in S is allowed.
        If TOCLayouts.ActiveType() = "SectionTemplate" Then
            If pBookLayouts.ParentSectionKey(sActiveKey) = sCurrentKey Then CanRemove = False
            If pBookLayouts.ParentBookKey(pBookLayouts.ParentSectionKey(sActiveKey)) = sCurrentKey Then CanRemove = False
        End If
    End Function
#End Region

#Region "Menu items"
    Private Sub ActivateCurrent()
        ' A failed activation is reported in a dialog here instead of leaving the event handler as
        ' an exception.
        Try
            TOCLayouts.Activate()
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to activate the layout." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' The three Activate items of the page layout, series layout and template popups share this
    ''' handler.
    ''' </summary>
    Private Sub mnuActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageLayoutActivate.Click, mnuSeriesTemplateActivate.Click, mnuActivateTemplate.Click
        ActivateCurrent()
    End Sub

    Private Sub mnuNewPageLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewPageLayout.Click
        ' The store adds nothing below its licence level.
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        pPageLayouts.AddNew()
        ' Each store change in these handlers is followed by RefreshTree, so the tree is rebuilt
        ' from the stores rather than edited node by node.
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuNewSeriesTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewSeriesTemplate.Click
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        pSeriesLayouts.AddNew()
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuNewBookLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewBookLayout.Click
        Dim pBookLayouts As New FENDEVEXBookLayoutManager
        pBookLayouts.AddNewBook()
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuNewSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewSection.Click
        Dim pBookLayouts As New FENDEVEXBookLayoutManager
        ' The current node's key is given to the book store as the place of the new section.
        pBookLayouts.AddNewSection(TOCLayouts.CurrentKey())
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuSectionNewTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSectionNewTemplate.Click
        Dim pBookLayouts As New FENDEVEXBookLayoutManager
        ' The current node's key is given to the book store as the place of the new template.
        pBookLayouts.AddNewTemplate(TOCLayouts.CurrentKey())
        TOCLayouts.RefreshTree()
    End Sub

    ''' <summary>
    ''' Edits the node's label; the end of the edit renames (AfterLabelEdit).
    ''' </summary>
    Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRenamePageLayout.Click, mnuSeriesTemplateRename.Click, mnuRenameBookLayout.Click, mnuRenameSection.Click, mnuRenameTemplate.Click
        Dim pNode As System.Windows.Forms.TreeNode

        pNode = TOCLayouts.FindNode(TOCLayouts.CurrentKey())
        ' Exits if no node in the tree has the current key.
        If pNode Is Nothing Then Exit Sub
        ' The editor starts from the stored name, whatever the node's text showed.
        pNode.Text = TOCLayouts.KeyName(pNode.Name)
        ' Order matters. The flag and LabelEdit must be set before BeginEdit: WinForms refuses
        ' BeginEdit while LabelEdit is off, and BeforeLabelEdit cancels without the flag.
        m_bRenaming = True
        tvwLayouts.LabelEdit = True
        pNode.BeginEdit()
    End Sub

    Private Sub mnuMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            mnuMovePageLayoutUp.Click, mnuMovePageLayoutDown.Click, mnuMovePageLayoutTop.Click, mnuMovePageLayoutBottom.Click, _
            mnuSeriesTemplateMoveUp.Click, mnuSeriesTemplateMoveDown.Click, mnuSeriesTemplateMoveTop.Click, mnuSeriesTemplateMoveBottom.Click, _
            mnuBookLayoutMoveUp.Click, mnuBookLayoutMoveDown.Click, mnuBookLayoutMoveTop.Click, mnuBookLayoutMoveBottom.Click, _
            mnuSectionMoveUp.Click, mnuSectionMoveDown.Click, mnuSectionMoveTop.Click, mnuSectionMoveBottom.Click, _
            mnuTemplateMoveUp.Click, mnuTemplateMoveDown.Click, mnuTemplateMoveTop.Click, mnuTemplateMoveBottom.Click
        Dim sKey As String
        Dim lMove As Integer
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        ' Up, Down, Top and Bottom stand in this order in each Move submenu: the stores' move values 1 to 4.
        lMove = CType(sender, System.Windows.Forms.ToolStripItem).Owner.Items.IndexOf(sender) + 1
        sKey = TOCLayouts.CurrentKey()
        ' For any other kind nothing moves, but the tree is still refreshed.
        Select Case TOCLayouts.CurrentType()
            Case "PageLayout" : pPageLayouts.MoveLayout(sKey, lMove)
            Case "SeriesLayout" : pSeriesLayouts.MoveTemplate(sKey, lMove)
            Case "Book" : pBookLayouts.MoveBook(sKey, lMove)
            Case "Section" : pBookLayouts.MoveSection(sKey, lMove)
            Case "SectionTemplate" : pBookLayouts.MoveTemplate(sKey, lMove)
        End Select
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopyPageLayout.Click, mnuSeriesTemplateCopy.Click, mnuBookLayoutCopy.Click, mnuSectionCopy.Click, mnuTemplateCopy.Click
        Dim sKey As String
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        sKey = TOCLayouts.CurrentKey()
        ' CopiedKind defaults to Layout for page, series and template items. The Section and Book
        ' cases overwrite it, and CanPaste and mnuPaste_Click read it.
        TOCLayouts.CopiedName = TOCLayouts.KeyName(sKey)
        TOCLayouts.CopiedKind = "Layout"
        Select Case TOCLayouts.CurrentType()
            ' CopiedItem keeps the store's copy until the next Copy; pasting never consumes it.
            Case "PageLayout" : TOCLayouts.CopiedItem = pPageLayouts.Copy(sKey)
            Case "SeriesLayout" : TOCLayouts.CopiedItem = pSeriesLayouts.Copy(sKey)
            Case "SectionTemplate" : TOCLayouts.CopiedItem = pBookLayouts.CopyTemplate(sKey)
            Case "Section"
                TOCLayouts.CopiedItem = pBookLayouts.CopySection(sKey)
                TOCLayouts.CopiedKind = "Section"
            Case "Book"
                TOCLayouts.CopiedItem = pBookLayouts.CopyBook(sKey)
                TOCLayouts.CopiedKind = "Book"
        End Select
    End Sub

    ''' <summary>
    ''' Adds a copy of the copied item where it fits (CanPaste); the stores name it "Copy of ..." where the
    ''' name is taken.
    ''' </summary>
    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageLayoutsPaste.Click, mnuPastePageLayout.Click, mnuSeriesLayoutsPaste.Click, mnuSeriesTemplatePaste.Click, mnuBookLayoutPaste.Click, mnuSectionPaste.Click, mnuTemplatePaste.Click
        Dim sKey As String
        Dim pObjCopy As IObjectCopy
        Dim pCopy As Object
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        ' Checked again because the item's Enabled state was only set when the menu opened.
        If Not CanPaste() Then Exit Sub
        sKey = TOCLayouts.CurrentKey()
        ' ArcObjects' ObjectCopy makes a deep copy. Each paste therefore adds its own object and
        ' leaves CopiedItem ready for another paste.
        pObjCopy = New ObjectCopyClass
        pCopy = pObjCopy.Copy(TOCLayouts.CopiedItem)
        Select Case TOCLayouts.CurrentType()
            Case TOCLayouts.c_PageLayoutsKey, "PageLayout"
                pPageLayouts.Add(pCopy, TOCLayouts.CopiedName)
            Case TOCLayouts.c_SeriesLayoutsKey, "SeriesLayout"
                pSeriesLayouts.Add(pCopy, TOCLayouts.CopiedName)
            Case "SectionTemplate"
                ' A template node is not a container, so the layout goes into the section that
                ' holds it.
                pBookLayouts.AddTemplate(pBookLayouts.ParentSectionKey(sKey), pCopy, TOCLayouts.CopiedName)
            Case "Section"
                If TOCLayouts.CopiedKind = "Layout" Then
                    pBookLayouts.AddTemplate(sKey, pCopy, TOCLayouts.CopiedName)
                Else
                    ' A section pasted on a section goes into that section's book; CopiedName is
                    ' not passed for sections.
                    pBookLayouts.PasteSection(pBookLayouts.ParentBookKey(sKey), pCopy)
                End If
            Case "Book"
                If TOCLayouts.CopiedKind = "Section" Then
                    pBookLayouts.PasteSection(sKey, pCopy)
                Else
                    ' A book pasted on a book is added among the books, with no parent key.
                    pBookLayouts.PasteBook(pCopy)
                End If
        End Select
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemovePageLayout.Click, mnuSeriesTemplateRemove.Click, mnuRemoveBookLayout.Click, mnuRemoveSection.Click, mnuRemoveTemplate.Click
        Dim sKey As String
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        ' Checked again because the Remove items were enabled only when the menu opened.
        If Not CanRemove() Then Exit Sub
        sKey = TOCLayouts.CurrentKey()
        Select Case TOCLayouts.CurrentType()
            Case "PageLayout" : pPageLayouts.Remove(sKey)
            Case "SeriesLayout" : pSeriesLayouts.Remove(sKey)
            Case "Book" : pBookLayouts.RemoveBook(sKey)
            Case "Section" : pBookLayouts.RemoveSection(sKey)
            Case "SectionTemplate" : pBookLayouts.RemoveTemplate(sKey)
        End Select
        TOCLayouts.RefreshTree()
    End Sub

    ''' <summary>
    ''' A page node's key is its layout's key, "Page" and the page number.
    ''' </summary>
    Private Sub mnuSetDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSeriesLayoutPageSetDefault.Click, mnuTemplatePageSetDefault.Click
        Dim sKey As String
        Dim sLayoutKey As String
        Dim lPage As Integer
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        sKey = TOCLayouts.CurrentKey()
        ' InStrRev takes the last "Page", so a layout key holding "Page" still splits right.
        ' Example: "L1Page12" gives a "Page" position of 3, so the layout key is "L1" and the page
        ' is taken from position 7, giving 12.
        sLayoutKey = Strings.Left(sKey, InStrRev(sKey, "Page") - 1)
        lPage = CInt(Mid(sKey, InStrRev(sKey, "Page") + 4))
        Select Case TOCLayouts.CurrentType()
            Case "SeriesLayoutPage" : pSeriesLayouts.SetTemplateDefaultPage(sLayoutKey, lPage)
            Case "TemplatePage" : pBookLayouts.SetTemplateDefaultPage(sLayoutKey, lPage)
        End Select
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuHideShowPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHideShowPages.Click
        ' Only flips the flag and rebuilds the tree. The menu caption is read from the flag the
        ' next time the menu opens.
        TOCLayouts.SeriesPagesDisplayed = Not TOCLayouts.SeriesPagesDisplayed
        TOCLayouts.RefreshTree()
    End Sub

    Private Sub mnuShowToolbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowToolbar.Click
        ' The check mark is kept in step here and again when the context menu opens.
        ToolStrip1.Visible = Not ToolStrip1.Visible
        mnuShowToolbar.Checked = ToolStrip1.Visible
    End Sub

    Private Sub mnuSectionProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSectionProperties.Click
        ' Section properties are edited by a host command, not in this control.
        RunCommand("VelteTro.EditSectionProperties")
    End Sub

    Private Sub tsbtnRefreshTOC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnRefreshTOC.Click
        ' The toolbar's refresh buttons run host commands by ProgID, through RunCommand.
        RunCommand("VelteTro.RefreshTOC")
    End Sub

    Private Sub tsbtnRefreshLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnRefreshLayout.Click
        RunCommand("VelteTro.RefreshLayout")
    End Sub

    ''' <summary>
    ''' Runs a VelteTro command by its ProgID (DormeNia can not reference VelteTro); nothing where the host
    ''' has no such command.
    ''' </summary>
    Private Sub RunCommand(ByVal ProgID As String)
        Dim pUID As New UID
        Dim pCommandItem As ICommandItem

        ' UID.Value takes the ProgID string that identifies the command.
        pUID.Value = ProgID
        ' With both flags False, Find searches into nested menus and may create the item for a
        ' registered command that sits on no bar. Nothing runs when it returns Nothing.
        pCommandItem = m_application.Document.CommandBars.Find(pUID, False, False)
        If Not pCommandItem Is Nothing Then pCommandItem.Execute()
    End Sub
#End Region

End Class
