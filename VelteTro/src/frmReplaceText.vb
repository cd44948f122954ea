' Lets the user pick items from a tree of nodes supplied by a DormeNiaManager. For each checked
' node whose ImageIndex is 2, 4 or 8, it runs a find-and-replace over the current ArcMap page
' layout's text elements, data frame names, layer names and renderer legend labels. Load fills the
' tree and records the manager's ActiveKey. The Replace click walks the checked nodes, makes each
' one current through SetCurrent and Activate, calls SearchAndReplaceText, then restores the saved
' key and refreshes the view. Every Replace routine passes its strings through UpdateText and adds
' to the shared m_iReplaceCount only when a string actually changes, while m_bInitializing
' silences tree events caused by the code itself.
Option Strict Off
Option Explicit On

Imports DormeNia
Imports SelteVia

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase

Imports Microsoft.VisualBasic.Compatibility


Friend Class frmReplaceText

	''' <summary>
	''' Created on Load and dropped on FormClosed. It supplies the source tree nodes, the active key
	''' and the SetCurrent/Activate calls used to move from one item to the next during a run.
	''' </summary>
	Private m_pTOCLayoutsManager As DormeNiaManager
	''' <summary>
	''' True while code is changing the tree, so AfterCheck and NodeMouseClick return at once
	''' instead of reacting to their own programmatic changes. It starts True so events raised
	''' before Load finishes are ignored.
	''' </summary>
	Private m_bInitializing As Boolean = True
	''' <summary>
	''' The manager's ActiveKey as it was on Load. The node with this Name is shown bold, and the
	''' Replace run switches back to it at the end.
	''' </summary>
	Private m_sActiveKey As String
	Private m_sActiveType As String
	''' <summary>
	''' Number of strings changed during one Replace run. It is reset to 0 before the run and goes
	''' up once per changed string, not once per occurrence, so "Map of Map" turned into "Plan of
	''' Plan" counts as 1.
	''' </summary>
	Private m_iReplaceCount As Short

    ''' <summary>
    ''' Each of the four element-type boxes re-evaluates the Replace button, because at least one of
    ''' them must be checked before Replace is enabled.
    ''' </summary>
    Private Sub chkDataFrames_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDataFrames.CheckStateChanged

        UpdateForm()

    End Sub


    Private Sub chkLayers_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLayers.CheckStateChanged

        UpdateForm()

    End Sub


    Private Sub chkLegendSymbols_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLegendSymbols.CheckStateChanged

        UpdateForm()

    End Sub


    Private Sub chkTextElements_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTextElements.CheckStateChanged

        UpdateForm()

    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub


    ''' <summary>
    ''' Runs the replacement on every qualifying checked node, in the pre-order produced by
    ''' MakeNodeCollection. A Yes/No confirmation comes first, because changes are written straight
    ''' into the document.
    ''' </summary>
    Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click

        '************************************************************************************************************
        'Purpose:  handles clicking the replace text button

        'Inputs:

        'Outputs:

        'Dependencies:
        '************************************************************************************************************
        ' Variables
        Dim iNode As Object
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pNodes As Collection

        Dim iRes As Object

        'check with user first
        iRes = MsgBox("This operation can not be undone!" & vbCrLf & vbCrLf _
               & "Replace text selected layouts?", MsgBoxStyle.YesNo, "Can't Undo")

        ' Only an explicit No aborts; the box offers only Yes and No.
        If iRes = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Reset so the final message reports only this run's changes.
        m_iReplaceCount = 0

        ' The flattened list visits parents before children, so a checked parent and its checked
        ' children are each tested on their own. Only nodes with ImageIndex 2, 4 or 8 trigger a
        ' search.
        pNodes = MakeNodeCollection((tvwLayouts.Nodes))
        For iNode = 1 To pNodes.Count
            pNode = CType(pNodes.Item(iNode), System.Windows.Forms.TreeNode)
            'Check if node is checked and is an active layout
            If pNode.Checked = True AndAlso _
            (pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8) Then

                ' Switching is skipped when the node is already the manager's active item.
                ' SearchAndReplaceText then works on whatever pMxDoc.PageLayout returns at that
                ' moment.
                If pNode.Name <> m_pTOCLayoutsManager.ActiveKey Then
                    m_pTOCLayoutsManager.SetCurrent(pNode.Name)
                    m_pTOCLayoutsManager.Activate()
                End If

                ' Called once per qualifying node, so the same layout content can be searched more
                ' than once if several qualifying nodes resolve to it.
                SearchAndReplaceText()

            End If
        Next iNode

        ' Puts the manager back on the item that was active when the form loaded, so the run
        ' leaves the same item active as before.
        If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
            m_pTOCLayoutsManager.SetCurrent(m_sActiveKey)
            m_pTOCLayoutsManager.Activate()
        End If

        MsgBox("SelriNex has completed searching the selected layouts " _
       & "and has made " & CStr(m_iReplaceCount) & " replacements.", MsgBoxStyle.Information, "Search and Replace")

        'refresh display
        Dim pAppType As Type
        Dim pAppObject As Object
        Dim pAppRef As IApplication
        Dim pMxDoc As IMxDocument

        ' Reaches the running application's IApplication through the ArcObjects AppRef class, the
        ' same way SearchAndReplaceText does.
        pAppType = CreateObject("esriFramework.AppRef").GetType()
        pAppObject = Activator.CreateInstance(pAppType)
        pAppRef = CType(pAppObject, IApplication)
        pMxDoc = CType(pAppRef.Document, IMxDocument)
        ' Redraws the active view and updates the table of contents, so renamed layers and changed
        ' legend labels show at once.
        pMxDoc.ActiveView.Refresh()
        pMxDoc.UpdateContents()

    End Sub


    Private Sub frmReplaceText_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Releases the manager reference; Load creates a new one each time the form opens.
        m_pTOCLayoutsManager = Nothing

    End Sub


    Private Sub frmReplaceText_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '************************************************************************************************************
        'Purpose:  opens the dialog form; sets defaults

        'Inputs:

        'Outputs:

        'Dependencies:
        '************************************************************************************************************
        m_bInitializing = True

        ' The manager must exist before its ActiveKey is read and before PopulateTreeView uses its
        ' TreeNodes, so this order has to be kept.
        m_pTOCLayoutsManager = New DormeNiaManager

        'Text to replace
        chkMatchCase.CheckState = CheckState.Unchecked
        chkMatchWord.CheckState = CheckState.Unchecked

        ' These defaults search only text elements. Each assignment raises CheckStateChanged,
        ' whose UpdateForm call runs before the tree is filled.
        chkTextElements.CheckState = CheckState.Checked
        chkDataFrames.CheckState = CheckState.Unchecked
        chkLayers.CheckState = CheckState.Unchecked
        chkLegendSymbols.CheckState = CheckState.Unchecked

        ' Replace stays off until UpdateForm finds search text, a qualifying checked node and an
        ' element type. That first happens when the user edits the search box or checks something.
        cmdReplace.Enabled = False

        'Save to restore prior to exiting
        m_sActiveKey = m_pTOCLayoutsManager.ActiveKey
        m_sActiveType = m_pTOCLayoutsManager.ActiveType

        ' Runs while m_bInitializing is still True, so the Checked = False assignments inside it
        ' do not run the AfterCheck logic.
        PopulateTreeView()

        SSTabSteps.SelectedIndex = 0

        m_bInitializing = False

    End Sub


    ''' <summary>
    ''' Rebuilds tvwLayouts from the manager's TreeNodes. It copies each source node's Name, Text
    ''' and ImageIndex rather than the node object, and keeps the hierarchy by looking up each
    ''' parent copy by Name. It then expands and unchecks everything.
    ''' </summary>
    Private Sub PopulateTreeView()

        '************************************************************************************************************
        'Purpose:  adds layout nodes in layout catagory nodes

        'Inputs:  

        'Outputs:

        'Dependencies:  

        'Notes:  
        '   - use ImageIndex to determine node's type (kind)
        '************************************************************************************************************
        Dim iChild As System.Windows.Forms.TreeNode
        Dim iNode As Object
        Dim iLayout As System.Windows.Forms.TreeNode
        Dim iDeepChild As System.Windows.Forms.TreeNode

        Dim pChildNode As System.Windows.Forms.TreeNode
        Dim pChildNodes As System.Windows.Forms.TreeNodeCollection
        Dim pLayoutNode As System.Windows.Forms.TreeNode
        Dim pLayoutNodes As Collection
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pParentNode As System.Windows.Forms.TreeNode
        Dim pActiveNode As System.Windows.Forms.TreeNode

        'Get dictionary

        pChildNodes = m_pTOCLayoutsManager.TreeNodes
        'Clear the treeview

        tvwLayouts.Nodes.Clear()

        'Make collection of items in dictionary
        pLayoutNodes = MakeNodeCollection(m_pTOCLayoutsManager.TreeNodes)
        ' MakeNodeCollection always returns a Collection, possibly empty; an empty one simply
        ' leaves the tree cleared.
        If pLayoutNodes Is Nothing Then
            Exit Sub
        End If

        'Get rid of any layout nodes (which may have been deleted)
        ' and create placeholder treeview node
        For iNode = 1 To pLayoutNodes.Count
            pNode = CType(pLayoutNodes.Item(iNode), System.Windows.Forms.TreeNode)
            'add new project node no parent node found
            If pNode.ImageIndex <= 8 Then
                ' ImageIndex 1, 3 or 5 makes a root entry at the top level. Every other accepted
                ' node is placed under the copy of its source parent.
                If pNode.ImageIndex = 1 Or pNode.ImageIndex = 3 Or pNode.ImageIndex = 5 Then
                    tvwLayouts.Nodes.Add(pNode.Name, pNode.Text, pNode.ImageIndex)
                Else
                    'add new Layout node
                    pParentNode = CType(tvwLayouts.Nodes.Find(pNode.Parent.Name, True)(0), System.Windows.Forms.TreeNode)
                    pParentNode.Nodes.Add(pNode.Name, pNode.Text, pNode.ImageIndex)

                    'select the active node
                    If pNode.Name = m_sActiveKey Then
                        pActiveNode = CType(tvwLayouts.Nodes.Find(pNode.Name, True)(0), System.Windows.Forms.TreeNode)
                        pActiveNode.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                    End If
                End If
            End If
        Next iNode

        ' The six nested loops cover the same six levels that MakeNodeCollection flattens; deeper
        ' nodes keep their default state.
        For Each pNode In tvwLayouts.Nodes
            pNode.Expand()
            pNode.Checked = False
            For Each pChildNode In pNode.Nodes
                pChildNode.Expand()
                pChildNode.Checked = False
                For Each pLayoutNode In pChildNode.Nodes
                    pLayoutNode.Expand()
                    pLayoutNode.Checked = False
                    For Each iLayout In pLayoutNode.Nodes
                        iLayout.Expand()
                        iLayout.Checked = False
                        For Each iChild In iLayout.Nodes
                            iChild.Expand()
                            iChild.Checked = False
                            For Each iDeepChild In iChild.Nodes
                                iDeepChild.Expand()
                                iDeepChild.Checked = False
                            Next iDeepChild
                        Next iChild
                    Next iLayout
                Next pLayoutNode
            Next pChildNode
        Next pNode

        pLayoutNodes = CType(Nothing, Collection)

    End Sub

    ''' <summary>
    ''' Flattens a tree into a 1-based VB Collection in depth-first pre-order, each node before its
    ''' children, down to six levels; nodes nested deeper are not included. Example: root R with
    ''' children A (which has child A1) and B gives R, A, A1, B. PopulateTreeView relies on this
    ''' order, since each parent must be listed before its children.
    ''' </summary>
    Private Function MakeNodeCollection(ByVal Nodes As System.Windows.Forms.TreeNodeCollection) As Collection

        '************************************************************************************************************
        'Purpose:  creates a collection of layout nodes

        'Inputs:  treeview nodes

        'Outputs:  collection of layout nodes

        'Dependencies:
        '************************************************************************************************************

        ' Dimension variables.

        Dim iNode As System.Windows.Forms.TreeNode
        Dim iSubNode As System.Windows.Forms.TreeNode
        Dim iSubSubNode As System.Windows.Forms.TreeNode
        Dim iLayoutNode As System.Windows.Forms.TreeNode
        Dim iSubLayoutNode As System.Windows.Forms.TreeNode
        Dim iChildLayoutNode As System.Windows.Forms.TreeNode

        Dim pLayoutList As Collection = New Collection

        ' Add each node to the node list.
        For Each iNode In Nodes
            ' Items are added without a key, so duplicate Names cause no error, and positions 1 to
            ' Count are the only way to read them back.
            pLayoutList.Add(iNode, , , )
            For Each iSubNode In iNode.Nodes
                pLayoutList.Add(iSubNode, , , )
                For Each iSubSubNode In iSubNode.Nodes
                    pLayoutList.Add(iSubSubNode, , , )
                    For Each iLayoutNode In iSubSubNode.Nodes
                        pLayoutList.Add(iLayoutNode, , , )
                        For Each iSubLayoutNode In iLayoutNode.Nodes
                            pLayoutList.Add(iSubLayoutNode, , , )
                            For Each iChildLayoutNode In iSubLayoutNode.Nodes
                                pLayoutList.Add(iChildLayoutNode, , , )
                            Next iChildLayoutNode
                        Next iSubLayoutNode
                    Next iLayoutNode
                Next iSubSubNode
            Next iSubNode
        Next iNode

        MakeNodeCollection = pLayoutList

    End Function


    ''' <summary>
    ''' Pushes a check or uncheck down to all descendants and, on uncheck, clears the direct parent.
    ''' It then re-evaluates the Replace button.
    ''' </summary>
    Private Sub tvwLayouts_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayouts.AfterCheck

        '************************************************************************************************************
        'Purpose:  handles node selection (checking)

        'Inputs:  

        'Outputs:  

        'Dependencies:
        '************************************************************************************************************
        Dim tvwNode As System.Windows.Forms.TreeNode
        Dim tvwText As String

        ' Ignores events caused by code: Load, PopulateTreeView and this handler's own Checked
        ' assignments all run with the flag set.
        If m_bInitializing = True Then Exit Sub

        tvwNode = eventArgs.Node ' the node that is checked
        tvwText = tvwNode.Name

        ' Setting the flag before touching other nodes stops each programmatic Checked change from
        ' re-entering this handler. As a result, unchecking a child clears only its direct parent
        ' and not the grandparent, because the parent's own AfterCheck returns early.
        m_bInitializing = True

        'Handle checking 
        CheckNodeSiblings((tvwNode), tvwNode.Checked)

        ' Only unchecking travels upward. A parent is not re-checked when all its children become
        ' checked again.
        If tvwNode.Checked = False Then
            If tvwNode.Parent IsNot Nothing Then
                If tvwNode.Parent.GetType() Is GetType(System.Windows.Forms.TreeNode) Then
                    Dim pParent As System.Windows.Forms.TreeNode = tvwNode.Parent
                    pParent.Checked = False
                End If
            End If
        End If

        ' Cleared before UpdateForm, which does not read the flag.
        m_bInitializing = False

        UpdateForm()

    End Sub


    ''' <summary>
    ''' Enables Replace only when the search text is non-empty, at least one node with ImageIndex 2,
    ''' 4 or 8 is checked, and at least one element-type box is checked. The replace text may be
    ''' empty, in which case matches are deleted.
    ''' </summary>
    Private Sub UpdateForm()

        '************************************************************************************************************
        'Purpose:  enable replace button if find text has been entered and there is at least one layout active

        'Inputs:

        'Outputs:

        'Dependencies:
        '************************************************************************************************************
        ' Dimension variables.
        Dim bTextOK As Boolean
        Dim bLayoutOK As Boolean
        Dim bElementOK As Boolean

        Dim iNode As Object
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pNodes As Collection

        If Len(txtSearch.Text) > 0 Then
            bTextOK = True
        Else
            bTextOK = False
        End If

        bLayoutOK = False

        pNodes = MakeNodeCollection((tvwLayouts.Nodes))
        If pNodes Is Nothing Then Exit Sub

        For iNode = 1 To pNodes.Count
            pNode = CType(pNodes.Item(iNode), System.Windows.Forms.TreeNode)

            ' Uses the same node test as cmdReplace_Click, so the button is enabled exactly when a
            ' click would search at least one item.
            If pNode.Checked = True AndAlso _
            (pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8) Then
                bLayoutOK = True
            End If
        Next iNode

        ' Any one of the four element types is enough. UpdateText itself never reads these boxes.
        bElementOK = False
        If chkTextElements.CheckState = System.Windows.Forms.CheckState.Checked Then bElementOK = True
        If chkDataFrames.CheckState = System.Windows.Forms.CheckState.Checked Then bElementOK = True
        If chkLayers.CheckState = System.Windows.Forms.CheckState.Checked Then bElementOK = True
        If chkLegendSymbols.CheckState = System.Windows.Forms.CheckState.Checked Then bElementOK = True

        If bTextOK And bLayoutOK And bElementOK Then
            cmdReplace.Enabled = True
        Else
            cmdReplace.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs on every change in the search box. Edits to the replace box do not affect the button,
    ''' since an empty replacement is allowed.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.TextChanged

        '************************************************************************************************************
        'Purpose:  enables the replace button is search criteria has been entered

        'Inputs:  

        'Outputs:  

        'Dependencies: UpdateForm()
        '************************************************************************************************************
        UpdateForm()

    End Sub


    ''' <summary>
    ''' Walks every element of the current page layout's graphics container and sends map frames and
    ''' text elements to the Replace routines selected by the check boxes. IMapFrame is tested
    ''' before ITextElement, so each element visited is handled at most once. Elements implementing
    ''' IEnumElement or IGroupElement are opened one level only: their direct members get the same
    ''' handling, but groups nested inside them are not searched.
    ''' </summary>
    Public Sub SearchAndReplaceText()

        ' Purpose:   search and replace text elements that match a search criteria and
        '            replace with new text.

        ' Inputs:

        ' Outputs:

        '************************************************************************************************************
        ' Variables
        Dim pAppType As Type
        Dim pAppObject As Object
        Dim pAppRef As IApplication
        Dim pMxDoc As IMxDocument
        Dim pLayoutView As IPageLayout
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pMapFrame As IMapFrame

        Dim pElementCompSub As IElement
        Dim pEnumElement As IEnumElement
        Dim pGroupElement As IGroupElement

        Dim pTextElement As ITextElement       'text element
        Dim iGroup As Object


        ' Get application root object
        pAppType = CreateObject("esriFramework.AppRef").GetType()
        pAppObject = Activator.CreateInstance(pAppType)
        pAppRef = CType(pAppObject, IApplication)
        pMxDoc = CType(pAppRef.Document, IMxDocument)

        pLayoutView = pMxDoc.PageLayout
        ' With no page layout there is nothing to search, and the count stays as it was.
        If pLayoutView Is Nothing Then
            Exit Sub
        End If

        pGraphicsContainer = CType(pLayoutView, IGraphicsContainer)
        ' Reset is needed before the first Next so iteration starts at the first element; Next
        ' returns Nothing after the last one.
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next()
        Do While Not pElement Is Nothing
            If TypeOf pElement Is IMapFrame Then
                pMapFrame = CType(pElement, IMapFrame)
                If chkDataFrames.CheckState = CheckState.Checked Then ReplaceDataFrame(pMapFrame)
                If chkLayers.CheckState = CheckState.Checked Then ReplaceLayer(pMapFrame)
                If chkLegendSymbols.CheckState = CheckState.Checked Then ReplaceLegendSymbol(pMapFrame)
            ElseIf TypeOf pElement Is ITextElement Then
                pTextElement = CType(pElement, ITextElement)
                If chkTextElements.CheckState = CheckState.Checked Then ReplaceTextElement(pTextElement)
            ElseIf TypeOf pElement Is IEnumElement Then
                pEnumElement = CType(pElement, IEnumElement)
                pEnumElement.Reset()
                pElementCompSub = pEnumElement.Next()
                Do While Not pElementCompSub Is Nothing
                    If TypeOf pElementCompSub Is IMapFrame Then
                        pMapFrame = CType(pElementCompSub, IMapFrame)
                        If chkDataFrames.CheckState = CheckState.Checked Then ReplaceDataFrame(pMapFrame)
                        If chkLayers.CheckState = CheckState.Checked Then ReplaceLayer(pMapFrame)
                        If chkLegendSymbols.CheckState = CheckState.Checked Then ReplaceLegendSymbol(pMapFrame)
                    ElseIf TypeOf pElementCompSub Is ITextElement Then
                        pTextElement = CType(pElementCompSub, ITextElement)
                        If chkTextElements.CheckState = CheckState.Checked Then ReplaceTextElement(pTextElement)
                    End If
                    pElementCompSub = pEnumElement.Next()
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                pGroupElement = CType(pElement, IGroupElement)
                ' Group members are read by 0-based index up to ElementCount - 1.
                For iGroup = 0 To pGroupElement.ElementCount - 1
                    pElementCompSub = pGroupElement.Element(iGroup)
                    If TypeOf pElementCompSub Is IMapFrame Then
                        pMapFrame = CType(pElementCompSub, IMapFrame)
                        If chkDataFrames.CheckState = CheckState.Checked Then ReplaceDataFrame(pMapFrame)
                        If chkLayers.CheckState = CheckState.Checked Then ReplaceLayer(pMapFrame)
                        If chkLegendSymbols.CheckState = CheckState.Checked Then ReplaceLegendSymbol(pMapFrame)
                    ElseIf TypeOf pElementCompSub Is ITextElement Then
                        pTextElement = CType(pElementCompSub, ITextElement)
                        If chkTextElements.CheckState = CheckState.Checked Then ReplaceTextElement(pTextElement)
                    End If
                Next iGroup
            End If
            pElement = pGraphicsContainer.Next()
        Loop

    End Sub


    ''' <summary>
    ''' Rewrites one text element when UpdateText changes its string. The count goes up by one per
    ''' element changed, however many occurrences were replaced.
    ''' </summary>
    Public Sub ReplaceTextElement(ByRef pTextElement As ITextElement)

        ' Purpose:   replace text elements.

        ' Inputs:    pTextElement

        ' Outputs:

        ' Dependencies:  UpdateText

        'Notes:   
        '************************************************************************************************************
        Dim sOldText As String
        Dim sSearchText As String
        Dim sNewText As String
        Dim sChangeText As String

        sOldText = pTextElement.Text
        sSearchText = txtSearch.Text
        ' The search and replace strings are read from the boxes on each call, so all elements in
        ' a run use the values shown when Replace was clicked.
        sNewText = txtReplace.Text

        sChangeText = UpdateText(sOldText, sSearchText, sNewText)

        ' The binary comparison means a change that only alters letter case still counts and is
        ' written back. Example: "map" searched as "MAP" without Match Case and replaced with
        ' "Map" becomes "Map".
        If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
            pTextElement.Text = sChangeText
            m_iReplaceCount = m_iReplaceCount + 1
        End If

    End Sub


    ''' <summary>
    ''' Applies the replacement to the map frame element's Name, read and written through
    ''' IElementProperties.
    ''' </summary>
    Public Sub ReplaceDataFrame(ByRef pMapFrame As IMapFrame)

        ' Purpose:  element text = data frame names.

        ' Inputs:    pMapFrame

        ' Outputs:

        ' Dependencies:  UpdateText

        'Notes:   
        '************************************************************************************************************
        Dim pElementProp As IElementProperties

        Dim sOldText As String
        Dim sSearchText As String
        Dim sNewText As String
        Dim sChangeText As String

        pElementProp = CType(pMapFrame, IElementProperties)
        sOldText = pElementProp.Name
        sSearchText = txtSearch.Text
        sNewText = txtReplace.Text

        sChangeText = UpdateText(sOldText, sSearchText, sNewText)

        If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
            pElementProp.Name = sChangeText
            m_iReplaceCount = m_iReplaceCount + 1
        End If

    End Sub


    ''' <summary>
    ''' Renames layers in the frame's map across three levels: top-level layers, the members of
    ''' group layers, and the members of groups inside those. Layers nested deeper are not renamed.
    ''' A group layer's own name is processed before its members.
    ''' </summary>
    Public Sub ReplaceLayer(ByRef pMapFrame As IMapFrame)

        ' Purpose:  layer names for all map layers.

        ' Inputs:    pMapFrame

        ' Outputs:

        ' Dependencies:  UpdateText

        'Notes:   
        '************************************************************************************************************
        Dim iLayer As Object
        Dim iChild As Object
        Dim iDeepChild As Object

        Dim pCompLayer As ICompositeLayer
        Dim pCompLayerChild As ICompositeLayer
        Dim pLayer As ILayer
        Dim pLayerChild As ILayer
        Dim pLayerDeepChild As ILayer
        Dim pMap As IMap

        Dim sSearchText As String
        Dim sNewText As String
        Dim sOldText As String
        Dim sChangeText As String

        ' Read once, so every layer in this frame uses the same search and replace strings.
        sSearchText = txtSearch.Text
        sNewText = txtReplace.Text

        pMap = pMapFrame.Map

        For iLayer = 0 To pMap.LayerCount - 1
            pLayer = pMap.Layer(iLayer)

            sOldText = pLayer.Name
            sChangeText = UpdateText(sOldText, sSearchText, sNewText)
            If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                pLayer.Name = sChangeText
                m_iReplaceCount = m_iReplaceCount + 1
            End If

            ' Only layers that are IGroupLayer are opened, and their members are read through
            ' ICompositeLayer by 0-based index.
            If TypeOf pLayer Is IGroupLayer Then
                pCompLayer = CType(pLayer, ICompositeLayer)
                For iChild = 0 To pCompLayer.Count - 1
                    pLayerChild = pCompLayer.Layer(iChild)
                    sOldText = pLayerChild.Name
                    sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                    If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                        pLayerChild.Name = sChangeText
                        m_iReplaceCount = m_iReplaceCount + 1
                    End If
                    If TypeOf pLayerChild Is IGroupLayer Then
                        pCompLayerChild = CType(pLayerChild, ICompositeLayer)
                        For iDeepChild = 0 To pCompLayerChild.Count - 1
                            pLayerDeepChild = pCompLayerChild.Layer(iDeepChild)
                            sOldText = pLayerDeepChild.Name
                            sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                            If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                                pLayerDeepChild.Name = sChangeText
                                m_iReplaceCount = m_iReplaceCount + 1
                            End If
                        Next iDeepChild
                    End If
                Next iChild
            End If
        Next iLayer

    End Sub


    ''' <summary>
    ''' Applies ReplaceGeoFeatureLayer to every IGeoFeatureLayer among top-level layers, group
    ''' members and their members, the same three levels ReplaceLayer visits. Layers that are not
    ''' IGeoFeatureLayer are skipped, except that group layers are still descended into.
    ''' </summary>
    Public Sub ReplaceLegendSymbol(ByRef pMapFrame As IMapFrame)

        ' Purpose:   replace layer legend symbols.

        ' Inputs:    pMapFrame

        ' Outputs:

        ' Dependencies:  UpdateText, ReplaceGeoFeatureLayer

        'Notes:   
        '************************************************************************************************************
        Dim iLayer As Object
        Dim iChild As Object
        Dim iDeepChild As Object

        Dim pCompLayer As ICompositeLayer
        Dim pCompLayerChild As ICompositeLayer
        Dim pLayer As ILayer
        Dim pLayerChild As ILayer
        Dim pLayerDeepChild As ILayer
        Dim pMap As IMap

        pMap = pMapFrame.Map

        For iLayer = 0 To pMap.LayerCount - 1
            pLayer = pMap.Layer(iLayer)
            If TypeOf pLayer Is IGeoFeatureLayer Then
                ReplaceGeoFeatureLayer(pLayer)
            End If
            If TypeOf pLayer Is IGroupLayer Then
                pCompLayer = CType(pLayer, ICompositeLayer)
                For iChild = 0 To pCompLayer.Count - 1
                    pLayerChild = pCompLayer.Layer(iChild)
                    If TypeOf pLayerChild Is IGeoFeatureLayer Then
                        ReplaceGeoFeatureLayer(pLayerChild)
                    End If
                    If TypeOf pLayerChild Is IGroupLayer Then
                        pCompLayerChild = CType(pLayerChild, ICompositeLayer)
                        For iDeepChild = 0 To pCompLayerChild.Count - 1
                            pLayerDeepChild = pCompLayerChild.Layer(iDeepChild)
                            If TypeOf pLayerDeepChild Is IGeoFeatureLayer Then
                                ReplaceGeoFeatureLayer(pLayerDeepChild)
                            End If
                        Next iDeepChild
                    End If
                Next iChild
            End If
        Next iLayer

    End Sub


    ''' <summary>
    ''' Edits the legend labels of a feature layer's renderer. It handles simple, unique-value and
    ''' class-breaks renderers, and for a bivariate renderer both its main and variation renderers
    ''' when they are unique-value or class-breaks. Other renderer types are left untouched, and
    ''' each changed label adds one to the count.
    ''' </summary>
    Public Sub ReplaceGeoFeatureLayer(ByRef pLayer As ILayer)

        ' Purpose:  replace text accordingly (different renderers)

        ' Inputs:    pLayer

        ' Outputs:

        ' Dependencies:  UpdateText

        'Notes:   
        '************************************************************************************************************
        Dim iClass As Object

        Dim pBivariateRenderer As IBivariateRenderer
        Dim pClassBreaksRenderer As IClassBreaksRenderer
        Dim pGeoFeatureLayer As IGeoFeatureLayer
        Dim pMainRenderer As IFeatureRenderer
        Dim pRenderer As IFeatureRenderer
        Dim pRendererClasses As IRendererClasses
        Dim pSimpleRenderer As ISimpleRenderer
        Dim pUniqueValueRenderer As IUniqueValueRenderer
        Dim pVariationRenderer As IFeatureRenderer

        Dim sOldText As String
        Dim sSearchText As String
        Dim sNewText As String
        Dim sChangeText As String
        Dim vClassValue As Object
        'Get the properties object
        pGeoFeatureLayer = CType(pLayer, IGeoFeatureLayer)

        sSearchText = txtSearch.Text
        sNewText = txtReplace.Text

        ' The renderer branches are exclusive and tested in this order, so a renderer implementing
        ' several of these interfaces is handled by the first one that matches.
        pRenderer = pGeoFeatureLayer.Renderer
        If TypeOf pRenderer Is ISimpleRenderer Then

            pSimpleRenderer = CType(pRenderer, ISimpleRenderer)
            sOldText = pSimpleRenderer.Label
            sChangeText = UpdateText(sOldText, sSearchText, sNewText)
            If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                pSimpleRenderer.Label = sChangeText
                m_iReplaceCount = m_iReplaceCount + 1
            End If

        ElseIf TypeOf pRenderer Is IUniqueValueRenderer Then

            pUniqueValueRenderer = CType(pRenderer, IUniqueValueRenderer)
            pRendererClasses = CType(pRenderer, IRendererClasses)
            For iClass = 0 To pRendererClasses.ClassCount - 1

                ' With UseDefaultSymbol on, the last class in IRendererClasses is taken as the
                ' default class, and its change goes to DefaultLabel. Every other class is
                ' relabelled through Label, keyed by CStr of its Value. Example: ClassCount 4 with
                ' the default symbol on gives indices 0 to 2 by value and index 3 as DefaultLabel;
                ' with it off, all four go by value.
                If iClass = pRendererClasses.ClassCount - 1 And pUniqueValueRenderer.UseDefaultSymbol = True Then
                    sOldText = pRendererClasses.Class(iClass)
                    sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                    If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                        pUniqueValueRenderer.DefaultLabel = sChangeText
                        m_iReplaceCount = m_iReplaceCount + 1
                    End If
                Else
                    sOldText = pRendererClasses.Class(iClass)
                    ' Label is keyed by the value text, so the value read here, not the index,
                    ' decides which class is written.
                    vClassValue = pUniqueValueRenderer.Value(iClass)
                    sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                    If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                        pUniqueValueRenderer.Label(CStr(vClassValue)) = sChangeText
                        m_iReplaceCount = m_iReplaceCount + 1
                    End If
                End If

            Next iClass

        ElseIf TypeOf pRenderer Is IClassBreaksRenderer Then

            pClassBreaksRenderer = CType(pRenderer, IClassBreaksRenderer)
            ' Class break labels are addressed by 0-based break index up to BreakCount - 1.
            For iClass = 0 To pClassBreaksRenderer.BreakCount - 1
                sOldText = pClassBreaksRenderer.Label(iClass)
                sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                    pClassBreaksRenderer.Label(iClass) = sChangeText
                    m_iReplaceCount = m_iReplaceCount + 1
                End If
            Next iClass

        ElseIf TypeOf pRenderer Is IBivariateRenderer Then

            pBivariateRenderer = CType(pRenderer, IBivariateRenderer)
            ' The main and variation renderers are handled independently, so a bivariate layer can
            ' gain changes from both.
            pMainRenderer = pBivariateRenderer.MainRenderer
            pVariationRenderer = pBivariateRenderer.VariationRenderer

            If TypeOf pMainRenderer Is IUniqueValueRenderer Then

                pUniqueValueRenderer = CType(pMainRenderer, IUniqueValueRenderer)
                pRendererClasses = CType(pMainRenderer, IRendererClasses)
                For iClass = 0 To pRendererClasses.ClassCount - 1
                    ' Same default-class rule as the plain unique-value branch: the last class
                    ' goes to DefaultLabel when UseDefaultSymbol is on.
                    If iClass = pRendererClasses.ClassCount - 1 And pUniqueValueRenderer.UseDefaultSymbol = True Then
                        sOldText = pRendererClasses.Class(iClass)
                        sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                        If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                            pUniqueValueRenderer.DefaultLabel = sChangeText
                            m_iReplaceCount = m_iReplaceCount + 1
                        End If
                    Else
                        sOldText = pRendererClasses.Class(iClass)
                        vClassValue = pUniqueValueRenderer.Value(iClass)
                        sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                        If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                            pUniqueValueRenderer.Label(CStr(vClassValue)) = sChangeText
                            m_iReplaceCount = m_iReplaceCount + 1
                        End If
                    End If

                Next iClass

            ElseIf TypeOf pMainRenderer Is IClassBreaksRenderer Then

                pClassBreaksRenderer = CType(pMainRenderer, IClassBreaksRenderer)
                For iClass = 0 To pClassBreaksRenderer.BreakCount - 1
                    sOldText = pClassBreaksRenderer.Label(iClass)
                    sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                    If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                        pClassBreaksRenderer.Label(iClass) = sChangeText
                        m_iReplaceCount = m_iReplaceCount + 1
                    End If
                Next iClass

            End If

            ' Not chained to the main-renderer test, so it runs whatever type the main renderer
            ' has.
            If TypeOf pVariationRenderer Is IUniqueValueRenderer Then

                pUniqueValueRenderer = CType(pVariationRenderer, IUniqueValueRenderer)
                pRendererClasses = CType(pVariationRenderer, IRendererClasses)
                For iClass = 0 To pRendererClasses.ClassCount - 1
                    If iClass = pRendererClasses.ClassCount - 1 And pUniqueValueRenderer.UseDefaultSymbol = True Then
                        sOldText = pRendererClasses.Class(iClass)
                        sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                        If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                            pUniqueValueRenderer.DefaultLabel = sChangeText
                            m_iReplaceCount = m_iReplaceCount + 1
                        End If
                    Else
                        sOldText = pRendererClasses.Class(iClass)
                        vClassValue = pUniqueValueRenderer.Value(iClass)
                        sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                        If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                            pUniqueValueRenderer.Label(CStr(vClassValue)) = sChangeText
                            m_iReplaceCount = m_iReplaceCount + 1
                        End If
                    End If

                Next iClass

            ElseIf TypeOf pVariationRenderer Is IClassBreaksRenderer Then

                pClassBreaksRenderer = CType(pVariationRenderer, IClassBreaksRenderer)
                For iClass = 0 To pClassBreaksRenderer.BreakCount - 1
                    sOldText = pClassBreaksRenderer.Label(iClass)
                    sChangeText = UpdateText(sOldText, sSearchText, sNewText)
                    If StrComp(sOldText, sChangeText, CompareMethod.Binary) <> 0 Then
                        pClassBreaksRenderer.Label(iClass) = sChangeText
                        m_iReplaceCount = m_iReplaceCount + 1
                    End If
                Next iClass

            End If

        End If

    End Sub


    ''' <summary>
    ''' Returns the new string, or SourceText unchanged. Match Case picks a binary (case-sensitive)
    ''' or text (case-insensitive) comparison. Match Word compares the whole source with the search
    ''' text and, when they are equal, returns ReplaceText as a whole; otherwise every occurrence is
    ''' replaced. Example with search "map" and replace "Plan": "Map Title" becomes "Plan Title"
    ''' with both boxes off, stays unchanged with Match Case on, and stays unchanged with Match Word
    ''' on, while "MAP" becomes "Plan" with only Match Word on.
    ''' </summary>
    Private Function UpdateText(ByRef SourceText As String, ByRef SearchText As String, _
                                ByRef ReplaceText As String) As String

        ' Purpose:   search criteria logic.

        ' Inputs:    SourceText, SearchText, ReplaceText

        ' Outputs:   UpdateText

        ' Dependencies:  

        'Notes:   
        '************************************************************************************************************
        Dim sAnswer As String

        sAnswer = SourceText

        ' Any state other than Unchecked, including Indeterminate, counts as on.
        Select Case chkMatchCase.CheckState
            Case Is <> 0
                Select Case chkMatchWord.CheckState
                    Case Is <> 0
                        If StrComp(SourceText, SearchText, CompareMethod.Binary) = 0 Then
                            sAnswer = ReplaceText
                        End If
                    Case Else
                        ' InStr checks for a match first; Replace from position 1 with count -1
                        ' then replaces every occurrence.
                        If InStr(1, SourceText, SearchText, CompareMethod.Binary) > 0 Then
                            sAnswer = Replace(SourceText, SearchText, ReplaceText, 1, -1, CompareMethod.Binary)
                        End If
                End Select
            Case Else
                Select Case chkMatchWord.CheckState
                    Case Is <> 0
                        If StrComp(SourceText, SearchText, CompareMethod.Text) = 0 Then
                            sAnswer = ReplaceText
                        End If
                    Case Else
                        If InStr(1, SourceText, SearchText, CompareMethod.Text) > 0 Then
                            sAnswer = Replace(SourceText, SearchText, ReplaceText, 1, -1, CompareMethod.Text)
                        End If
                End Select
        End Select

        UpdateText = sAnswer

    End Function


    ''' <summary>
    ''' Sets Checked on every descendant of pNode down to six levels and leaves pNode itself as it
    ''' is; deeper nodes keep their state. Each assignment raises AfterCheck, which returns early
    ''' because the caller sets m_bInitializing first.
    ''' </summary>
    Private Sub CheckNodeSiblings(ByVal pNode As System.Windows.Forms.TreeNode, ByVal Checked As Boolean)

        '************************************************************************************************************
        'Purpose:  makes checking or unchecking a tree view node propagate down the tree

        'Inputs:  a node object, and True is the node was checked, False if unchecked
        'Outputs:

        'Dependencies:
        '************************************************************************************************************

        Dim iLayoutNode As System.Windows.Forms.TreeNode
        Dim iSubLayoutNode As System.Windows.Forms.TreeNode
        Dim iSubSubNode As System.Windows.Forms.TreeNode

        For Each iLayoutNode In pNode.Nodes
            iLayoutNode.Checked = Checked
            For Each iSubLayoutNode In iLayoutNode.Nodes
                iSubLayoutNode.Checked = Checked
                For Each iSubSubNode In iSubLayoutNode.Nodes
                    iSubSubNode.Checked = Checked
                    For Each iChildLayoutNode As System.Windows.Forms.TreeNode In iSubSubNode.Nodes
                        iChildLayoutNode.Checked = Checked
                        For Each iDeepNode As System.Windows.Forms.TreeNode In iChildLayoutNode.Nodes
                            iDeepNode.Checked = Checked
                            For Each iDeepChildNode As System.Windows.Forms.TreeNode In iDeepNode.Nodes
                                iDeepChildNode.Checked = Checked
                            Next iDeepChildNode
                        Next iDeepNode
                    Next iChildLayoutNode
                Next iSubSubNode
            Next iSubLayoutNode
        Next iLayoutNode

    End Sub


    ''' <summary>
    ''' Copies the node's ImageIndex into SelectedImageIndex so a selected node keeps its own icon
    ''' instead of the tree's selected image. Nothing is changed while m_bInitializing is set.
    ''' </summary>
    Private Sub tvwLayouts_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwLayouts.NodeMouseClick

        '************************************************************************************************************
        'Purpose:  handles tree node selection (highligting)

        'Inputs:  

        'Outputs: 

        'Dependencies:

        'Notes: highlight on click
        '************************************************************************************************************
        Dim pTVWNode As System.Windows.Forms.TreeNode

        pTVWNode = e.Node

        If m_bInitializing = True Then Exit Sub
        pTVWNode.SelectedImageIndex = pTVWNode.ImageIndex

    End Sub

End Class
