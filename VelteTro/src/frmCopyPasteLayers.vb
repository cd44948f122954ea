' Copies or replaces map layers from the focused map of the active layout into the map frames of
' other checked layouts. On load it fills tvwLayouts with layout nodes from a
' DormeNia.DormeNiaManager and tvwLayers with the focused map's layers, keyed so that each key is
' the layer's index path. Check changes cascade down both trees and turn the Copy and Replace
' buttons on or off through UpdateForm. A Copy or Replace click snapshots the focused map and
' activates each checked target layout in turn. UpdateLayers then finds that layout's map frames
' and passes them to CopySelectedLayers or ReplaceSelectedLayers, and the original layout is
' reactivated at the end. Every handler shares m_bInitializing so check events do not re-enter
' while the code itself changes checks.
Option Strict Off
Option Explicit On
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Output
Imports System.Windows.Forms
Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' Holds the layout manager, the key of the layout active when the form opened, and a snapshot of
''' source layers that lives only from the start to the end of one Copy or Replace click.
''' </summary>
Friend Class frmCopyPasteLayers
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Supplies the layout nodes through TreeNodes and is switched with SetCurrent followed by
	''' Activate; its ActiveKey is compared after switching to tell whether the current layout is
	''' the original one.
	''' </summary>
	Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
	''' <summary>
	''' True while the form is being built or while a handler changes checks itself; the AfterCheck
	''' and NodeMouseClick handlers return at once while it is set. It starts True so events raised
	''' before Load finishes are ignored.
	''' </summary>
	Private m_bInitializing As Boolean = True
	''' <summary>
	''' Manager key of the layout active when the form loaded; that node is shown bold, it is
	''' skipped as a target, and it is reactivated after every operation that switches layouts.
	''' </summary>
	Private m_sActiveKey As String
	Private m_sActiveType As String
	''' <summary>
	''' Counts individual layers replaced during one Replace click; it is reset at the start of the
	''' click and increased by both replace methods.
	''' </summary>
	Private m_iReplaceCount As Short
	''' <summary>
	''' Counts map frames copied into during one Copy click, not layers; UpdateLayers adds one for
	''' each frame that passes the data frame name filter.
	''' </summary>
	Private m_iCopyCount As Short
	''' <summary>
	''' Deep copy of the focused map taken at the start of Copy or Replace; the index paths in
	''' tvwLayers keys are resolved against it, and it is cleared when the click ends.
	''' </summary>
	Private m_pSourceLayers As IMapLayers
	''' <summary>
	''' Name of the focused map at snapshot time, used by the same-data-frame-name filters in
	''' UpdateLayers.
	''' </summary>
	Private m_sSourceMapName As String
	''' <summary>
	''' Rebuilds tvwLayouts with or without data frame nodes when the check box changes. With data
	''' frames shown, each target layout is made current in the manager so the document's maps can
	''' be listed under it, which changes the active layout until the original one is restored at
	''' the end.
	''' </summary>
	Private Sub chkShowDataFrames_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowDataFrames.CheckStateChanged
		
		Dim iLayout As Object
		Dim iMap As Object
		Dim pNode As System.Windows.Forms.TreeNode
		Dim pSubnode As System.Windows.Forms.TreeNode
		Dim pNodeCollection As Microsoft.VisualBasic.Collection
		Dim pNodeFromKey As System.Windows.Forms.TreeNode
        Dim pType As Type
        Dim oAppRef As Object
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
		Dim pTOCNodes As System.Windows.Forms.TreeNodeCollection
		Dim pThisNode As System.Windows.Forms.TreeNode
		Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
		Dim pMaps As IMaps
		Dim pNode1 As System.Windows.Forms.TreeNode
		Dim pNode2 As System.Windows.Forms.TreeNode
		Dim pSubnode2 As System.Windows.Forms.TreeNode
		Dim pSubnode3 As System.Windows.Forms.TreeNode
        ' AppRef yields the running ArcMap application, and the current document is read from it.
        pType = CreateObject("esriFramework.AppRef").GetType()
        oAppRef = Activator.CreateInstance(pType)
        pApp = CType(oAppRef, ESRI.ArcGIS.Framework.IApplication)
		pTOCNodes = m_pTOCLayoutsManager.TreeNodes
		' Flatten the manager's tree in parent-before-child order, so each node's parent is
		' already in tvwLayouts when the node is added under it.
		pNodeCollection = MakeNodeCollection(m_pTOCLayoutsManager.TreeNodes)
		If pNodeCollection Is Nothing Then Exit Sub
		'Clear tree view
		tvwLayouts.Nodes.Clear()
		'Populate tree view using MakeNodeCollection function
		If chkShowDataFrames.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' The Collection is 1-based. Nodes with an image index above 8 are left out, and nodes
            ' with index 1, 3 or 5 become roots.
            For iLayout = 1 To pNodeCollection.Count Step 1
				pNode = pNodeCollection(iLayout)
                If pNode.ImageIndex <= 8 Then
                    ' Every other kept node is placed under the node whose key equals its parent's
                    ' name, found by a deep search; this works only because the parent was added
                    ' earlier in the same loop.
                    If pNode.ImageIndex = 1 Or pNode.ImageIndex = 3 Or pNode.ImageIndex = 5 Then
                        tvwLayouts.Nodes.Add(pNode.Name, pNode.Text, pNode.ImageIndex)
                    Else
                        tvwLayouts.Nodes.Find(pNode.Parent.Name, True)(0).Nodes.Add(pNode.Name, pNode.Text, pNode.ImageIndex)
                        'Make current active map bold
                        If pNode.Name = m_sActiveKey Then
                            pNodeFromKey = tvwLayouts.Nodes.Find(pNode.Name, True)(0)
                            pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                        End If
                    End If
                    ' Only indexes 2, 4 and 8 count as layouts that hold maps, and these are the
                    ' same indexes that Copy, Replace and UpdateForm accept as targets.
                    If pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8 Then
                        ' The manager must be switched to this node before pMxDoc.Maps is read, so
                        ' that the data frames listed are the ones of this layout.
                        If pNode.Name <> m_pTOCLayoutsManager.ActiveKey Then
                            m_pTOCLayoutsManager.SetCurrent(pNode.Name)
                            m_pTOCLayoutsManager.Activate()
                        End If
                        'Add map(data frame) nodes to the maps
                        pMxDoc = CType(pApp.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
                        pMaps = pMxDoc.Maps
                        For iMap = 0 To pMaps.Count - 1 Step 1
                            ' Data frame keys join the layout key, DATAFRAME and the map index;
                            ' for example, a layout keyed L2 with two maps gives L2DATAFRAME0 and
                            ' L2DATAFRAME1. Image 11 is outside 2, 4 and 8, so these nodes are
                            ' never copy or replace targets.
                            tvwLayouts.Nodes.Find(pNode.Name, True)(0).Nodes.Add(pNode.Name & "DATAFRAME" & iMap, pMaps.Item(iMap).Name, 11)
                        Next iMap
                    End If
                End If
            Next iLayout
		Else
			For iLayout = 1 To pNodeCollection.Count Step 1
				pNode = pNodeCollection.Item(iLayout)
                If pNode.ImageIndex <= 8 Then
                    If pNode.ImageIndex = 1 Or pNode.ImageIndex = 3 Or pNode.ImageIndex = 5 Then
                        tvwLayouts.Nodes.Add(pNode.Name, pNode.Text, pNode.ImageIndex)
                    Else
                        tvwLayouts.Nodes.Find(pNode.Parent.Name, True)(0).Nodes.Add(pNode.Name, pNode.Text, pNode.ImageIndex)
                        'Make current active map bold
                        If pNode.Name = m_sActiveKey Then
                            pNodeFromKey = tvwLayouts.Nodes.Find(pNode.Name, True)(0)
                            pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                        End If
                    End If
                End If
            Next iLayout
		End If
		'Show all nodes
		For Each pNode1 In tvwLayouts.Nodes
			pNode1.Expand()
			pNode1.Checked = False
			For Each pNode2 In pNode1.Nodes
                pNode2.Expand()
                pNode2.Checked = False
                For Each pThisNode In pNode2.Nodes
                    pThisNode.Expand()
                    pThisNode.Checked = False
                    For Each pSubnode In pThisNode.Nodes
                        pSubnode.Expand()
                        pSubnode.Checked = False
                        For Each pSubnode2 In pSubnode.Nodes
                            pSubnode2.Expand()
                            pSubnode2.Checked = False
                            For Each pSubnode3 In pSubnode2.Nodes
                                pSubnode3.Expand()
                                pSubnode3.Checked = False
                            Next pSubnode3
                        Next pSubnode2
                    Next pSubnode
                Next pThisNode
			Next pNode2
		Next pNode1
		pNodeCollection = Nothing
		
		' Undo the activations made above by switching back to the original layout if the manager
		' ended on another one. The (Active) suffix is added only in data frame mode, and only
		' when this switch back happens.
		If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
			m_pTOCLayoutsManager.SetCurrent(m_sActiveKey)
			m_pTOCLayoutsManager.Activate()
			If chkShowDataFrames.CheckState = System.Windows.Forms.CheckState.Checked Then
				tvwLayouts.Nodes.Find(m_sActiveKey, True)(0).Text = tvwLayouts.Nodes.Find(m_sActiveKey, True)(0).Text & " (Active)"
			End If
		End If
		
	End Sub
	''' <summary>
	''' Copies the manager's nodes, six levels deep, into tvwLayouts. Every node is added at root
	''' level, so the result is a flat list in parent-before-child order rather than a nested tree,
	''' and the node keyed m_sActiveKey is shown bold.
	''' </summary>
	Private Sub PopulateTreeView()
		
		Dim pNode As System.Windows.Forms.TreeNode
		Dim pPageOrMapLayerNode As System.Windows.Forms.TreeNode
		Dim pSeriesLayoutNode As System.Windows.Forms.TreeNode
		Dim pSubnode As System.Windows.Forms.TreeNode
        Dim pNodeFromKey As System.Windows.Forms.TreeNode
		Dim pNodeToAdd As System.Windows.Forms.TreeNode
		Dim pNodes As System.Windows.Forms.TreeNodeCollection
        Dim pThisNode As System.Windows.Forms.TreeNode
        Dim pSubnode2 As System.Windows.Forms.TreeNode
		pNodes = m_pTOCLayoutsManager.TreeNodes
		tvwLayouts.Nodes.Clear()
		For Each pNode In pNodes
            pNodeToAdd = pNode
            tvwLayouts.Nodes.Add(pNodeToAdd.Name, pNodeToAdd.Text, pNodeToAdd.ImageIndex)
            'Make current active map bold
            If pNodeToAdd.Name = m_sActiveKey Then
                pNodeFromKey = tvwLayouts.Nodes.Find(pNodeToAdd.Name, True)(0)
                pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
            End If
            For Each pPageOrMapLayerNode In pNode.Nodes
                pNodeToAdd = pPageOrMapLayerNode
                tvwLayouts.Nodes.Add(pNodeToAdd.Name, pNodeToAdd.Text, pNodeToAdd.ImageIndex)
                'Make current active map bold
                If pNodeToAdd.Name = m_sActiveKey Then
                    pNodeFromKey = tvwLayouts.Nodes.Find(pNodeToAdd.Name, True)(0)
                    pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                End If
                For Each pSeriesLayoutNode In pPageOrMapLayerNode.Nodes
                    pNodeToAdd = pSeriesLayoutNode
                    tvwLayouts.Nodes.Add(pNodeToAdd.Name, pNodeToAdd.Text, pNodeToAdd.ImageIndex)
                    'Make current active map bold
                    If pNodeToAdd.Name = m_sActiveKey Then
                        pNodeFromKey = tvwLayouts.Nodes.Find(pNodeToAdd.Name, True)(0)
                        pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                    End If
                    For Each pSubnode In pSeriesLayoutNode.Nodes
                        pNodeToAdd = pSubnode
                        tvwLayouts.Nodes.Add(pNodeToAdd.Name, pNodeToAdd.Text, pNodeToAdd.ImageIndex)
                        'Make current active map bold
                        If pNodeToAdd.Name = m_sActiveKey Then
                            pNodeFromKey = tvwLayouts.Nodes.Find(pNodeToAdd.Name, True)(0)
                            pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                        End If
                        For Each pThisNode In pSubnode.Nodes
                            pNodeToAdd = pThisNode
                            tvwLayouts.Nodes.Add(pNodeToAdd.Name, pNodeToAdd.Text, pNodeToAdd.ImageIndex)
                            'Make current active map bold
                            If pNodeToAdd.Name = m_sActiveKey Then
                                pNodeFromKey = tvwLayouts.Nodes.Find(pNodeToAdd.Name, True)(0)
                                pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                            End If
                            For Each pSubnode2 In pThisNode.Nodes
                                pNodeToAdd = pSubnode2
                                tvwLayouts.Nodes.Add(pNodeToAdd.Name, pNodeToAdd.Text, pNodeToAdd.ImageIndex)
                                'Make current active map bold
                                If pNodeToAdd.Name = m_sActiveKey Then
                                    pNodeFromKey = tvwLayouts.Nodes.Find(pNodeToAdd.Name, True)(0)
                                    pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                                End If
                            Next pSubnode2
                        Next pThisNode
                    Next pSubnode
                Next pSeriesLayoutNode
            Next pPageOrMapLayerNode
		Next pNode
		' All nodes were added as roots, so only this outer loop finds nodes to expand and
		' uncheck.
		For Each pNode In tvwLayouts.Nodes
			pNode.Expand()
			pNode.Checked = False
			For Each pPageOrMapLayerNode In pNode.Nodes
                pPageOrMapLayerNode.Expand()
                pPageOrMapLayerNode.Checked = False
                For Each pSeriesLayoutNode In pPageOrMapLayerNode.Nodes
                    pSeriesLayoutNode.Expand()
                    pSeriesLayoutNode.Checked = False
                    For Each pSubnode In pSeriesLayoutNode.Nodes
                        pSubnode.Expand()
                        pSubnode.Checked = False
                        For Each pThisNode In pSubnode.Nodes
                            pThisNode.Expand()
                            pThisNode.Checked = False
                            For Each pSubnode2 In pThisNode.Nodes
                                pSubnode2.Expand()
                                pSubnode2.Checked = False
                            Next pSubnode2
                        Next pThisNode
                    Next pSubnode
                Next pSeriesLayoutNode
            Next pPageOrMapLayerNode
        Next pNode
	End Sub
	''' <summary>
	''' Closes without touching any map; FormClosed then releases the manager.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		'Exit without copying
		Me.Close()
	End Sub
	''' <summary>
	''' Copies every checked layer of the focused map into the map frames of every checked target
	''' layout, after a Yes/No confirmation that can end the click early.
	''' </summary>
	Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click
		
		Dim myResult As Object
		Dim iNode As Object
        Dim pType As Type
        Dim oAppRef As Object
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pMxDoc As IMxDocument
		Dim pNode As System.Windows.Forms.TreeNode
		Dim pNodes As Microsoft.VisualBasic.Collection
		Dim pObjectCopy As IObjectCopy
        Dim pLayers As IMapLayers
		myResult = MsgBox("This operation can not be undone!" & vbCrLf & vbCrLf & "Copy layers to selected layouts?", MsgBoxStyle.YesNo, "Can't Undo")
		If myResult = MsgBoxResult.No Then Exit Sub
        pType = CreateObject("esriFramework.AppRef").GetType()
        oAppRef = Activator.CreateInstance(pType)
        pApp = CType(oAppRef, ESRI.ArcGIS.Framework.IApplication)
		pMxDoc = pApp.Document
		' The focused map is also an IMapLayers, so it can be cloned as a whole with IObjectCopy.
		pLayers = pMxDoc.FocusMap
		pObjectCopy = New ObjectCopyClass
        ' Take the snapshot before any layout is switched; every later source lookup in
        ' CopySelectedLayers reads this copy instead of whatever map is focused once other layouts
        ' are active.
        m_pSourceLayers = pObjectCopy.Copy(pLayers)
		m_sSourceMapName = pMxDoc.FocusMap.Name
		' Reset here; UpdateLayers adds one for each map frame it copies into.
		m_iCopyCount = 0
		'Step 1.  For each node that is checked
		pNodes = MakeNodeCollection(tvwLayouts.Nodes)
		For iNode = 1 To pNodes.Count Step 1
			pNode = pNodes(iNode)
			If pNode.Checked AndAlso (pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8) Then
				'Activate the current mapframe
				If pNode.Name <> m_pTOCLayoutsManager.ActiveKey Then
					m_pTOCLayoutsManager.SetCurrent(pNode.Name)
					m_pTOCLayoutsManager.Activate()
				End If
				' Comparing the manager's key with m_sActiveKey after activation skips the layout
				' the layers came from, so layers are never copied back into their own source.
				If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
					' The parentheses pass a temporary False to the ByRef parameter, which selects
					' copy mode.
					UpdateLayers((False))
				End If
			End If
		Next iNode
		' Reactivate the original layout so the document ends on the layout the user started from.
		If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
			m_pTOCLayoutsManager.SetCurrent(m_sActiveKey)
			m_pTOCLayoutsManager.Activate()
		End If
		MsgBox("SelriNex has completed copying the selected layers to " & m_iCopyCount & " maps.", MsgBoxStyle.Information, "Copy Layers")
        pMxDoc.ActiveView.Refresh()
        pMxDoc.UpdateContents()
		'UPGRADE_NOTE: Object m_pSourceLayers may not be destroyed until it is garbage collected.
		m_pSourceLayers = Nothing
		
	End Sub
	''' <summary>
	''' Runs the same flow as Copy, but UpdateLayers runs in replace mode, and the count reported
	''' afterwards is of individual layers replaced rather than of frames.
	''' </summary>
	Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click
		
		Dim myResult As Object
		Dim iNode As Object
        Dim pType As Type
        Dim oAppRef As Object
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pMxDoc As IMxDocument
		Dim pNode As System.Windows.Forms.TreeNode
		Dim pNodes As Microsoft.VisualBasic.Collection
		Dim pObjectCopy As IObjectCopy
        Dim pLayers As IMapLayers
		myResult = MsgBox("This operation can not be undone!" & vbCrLf & vbCrLf & "Replace layers in selected layouts?", MsgBoxStyle.YesNo, "Can't Undo")
		If myResult = MsgBoxResult.No Then Exit Sub
        pType = CreateObject("esriFramework.AppRef").GetType()
        oAppRef = Activator.CreateInstance(pType)
        pApp = CType(oAppRef, ESRI.ArcGIS.Framework.IApplication)
		pMxDoc = pApp.Document
        pLayers = pMxDoc.FocusMap
		pObjectCopy = New ObjectCopyClass
        m_pSourceLayers = pObjectCopy.Copy(pLayers)
		m_sSourceMapName = pMxDoc.FocusMap.Name
		m_iReplaceCount = 0
		'Step 1.  For each node that is checked
		pNodes = MakeNodeCollection(tvwLayouts.Nodes)
		For iNode = 1 To pNodes.Count Step 1
			pNode = pNodes(iNode)
			If pNode.Checked AndAlso (pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8) Then
				'Activate the current mapframe
				If pNode.Name <> m_pTOCLayoutsManager.ActiveKey Then
					m_pTOCLayoutsManager.SetCurrent(pNode.Name)
					m_pTOCLayoutsManager.Activate()
				End If
				If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
					' True selects replace mode; m_iReplaceCount is raised inside the replace
					' methods, not in UpdateLayers.
					UpdateLayers(True)
				End If
			End If
		Next iNode
		If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
			m_pTOCLayoutsManager.SetCurrent(m_sActiveKey)
			m_pTOCLayoutsManager.Activate()
		End If
		MsgBox("SelriNex has completed searching the selected layouts and has replaced " & m_iReplaceCount & " layers.", MsgBoxStyle.Information, "Search and Replace")
        pMxDoc.ActiveView.Refresh()
        pMxDoc.UpdateContents()

		'UPGRADE_NOTE: Object m_pSourceLayers may not be destroyed until it is garbage collected.
		m_pSourceLayers = Nothing
		
	End Sub
	Private Sub frmCopyPasteLayers_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		'Set initializing flag to prevent code from triggering during form setup
		m_bInitializing = True
		m_pTOCLayoutsManager = New DormeNia.DormeNiaManager
		' With these defaults, a copied layer goes to index 0 and keeps its source visibility, and
		' a replace matches on layer name alone and also searches inside group layers.
		chkShowDataFrames.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkCopySameDataFrameName.CheckState = System.Windows.Forms.CheckState.Unchecked
		optCopyPositionTop.Checked = True
		optCopyVisibilityIgnore.Checked = True
		chkSameName.CheckState = System.Windows.Forms.CheckState.Checked
		chkSameSource.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkSameQuery.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkSameDataFrameName.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkReplaceInGroupLayers.CheckState = System.Windows.Forms.CheckState.Checked
		chkKeepLegend.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkKeepQuery.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkKeepVisibility.CheckState = System.Windows.Forms.CheckState.Unchecked
		' Both buttons stay disabled until UpdateForm finds at least one checked layer and one
		' checked target layout.
		cmdReplace.Enabled = False
		cmdCopy.Enabled = False
		'Get active key and type from  FENDEVEX_TOCLayoutManager
		m_sActiveKey = m_pTOCLayoutsManager.ActiveKey
		m_sActiveType = m_pTOCLayoutsManager.ActiveType
		'Populate treeview control with maps & page layouts/ series page layouts elements
		PopulateLayoutsTreeView()
		' Layers are read from the focused map only here, so the tvwLayers keys describe the map
		' as it was when the form opened.
		PopulateLayersTreeView()
		SSTabSteps.SelectedIndex = 0
		m_bInitializing = False
		
	End Sub
	''' <summary>
	''' Drop the references so the manager and any remaining snapshot can be released.
	''' </summary>
	Private Sub frmCopyPasteLayers_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		m_pTOCLayoutsManager = Nothing
		'UPGRADE_NOTE: Object m_pSourceLayers may not be destroyed until it is garbage collected.
		m_pSourceLayers = Nothing
	End Sub
	''' <summary>
	''' Builds tvwLayouts as a nested tree without data frames. It uses the same filter as the data
	''' frame handler: nodes with an index above 8 are dropped, 1, 3 and 5 become roots, and the
	''' rest hang under their parent's key.
	''' </summary>
	Private Sub PopulateLayoutsTreeView()
		
		Dim iDataFrame As Object
		Dim pNode As System.Windows.Forms.TreeNode
		Dim pSubnode As System.Windows.Forms.TreeNode
		Dim pPageOrMapLayerNode As System.Windows.Forms.TreeNode
		Dim pSeriesLayoutNode As System.Windows.Forms.TreeNode
		Dim pNodeFromKey As System.Windows.Forms.TreeNode
		Dim pNodes As System.Windows.Forms.TreeNodeCollection
        Dim pNodeCollection As Microsoft.VisualBasic.Collection
        Dim pThisNode As System.Windows.Forms.TreeNode
        Dim pSubnode2 As System.Windows.Forms.TreeNode
        Dim pSubnode3 As System.Windows.Forms.TreeNode
        pNodes = m_pTOCLayoutsManager.TreeNodes
		tvwLayouts.Nodes.Clear()
        pNodeCollection = MakeNodeCollection(m_pTOCLayoutsManager.TreeNodes)
        If pNodeCollection Is Nothing Then Exit Sub
        ' Populate without data frames
        For iDataFrame = 1 To pNodeCollection.Count Step 1
            pThisNode = pNodeCollection.Item(iDataFrame)
            If pThisNode.ImageIndex <= 8 Then
                If pThisNode.ImageIndex = 1 Or pThisNode.ImageIndex = 3 Or pThisNode.ImageIndex = 5 Then
                    tvwLayouts.Nodes.Add(pThisNode.Name, pThisNode.Text, System.Convert.ToInt32(pThisNode.ImageIndex))
                Else
                    ' Find(key, True)(0) needs the parent already in the tree; the pre-order
                    ' collection ensures the parent was visited first.
                    tvwLayouts.Nodes.Find(pThisNode.Parent.Name, True)(0).Nodes.Add(pThisNode.Name, pThisNode.Text, System.Convert.ToInt32(pThisNode.ImageIndex))
                    'Make current active map bold
                    If pThisNode.Name = m_sActiveKey Then
                        pNodeFromKey = tvwLayouts.Nodes.Find(pThisNode.Name, True)(0)
                        pNodeFromKey.NodeFont = New System.Drawing.Font(tvwLayouts.Font, System.Drawing.FontStyle.Bold)
                    End If
                End If
            End If
        Next iDataFrame
		For Each pNode In tvwLayouts.Nodes
			pNode.Expand()
			pNode.Checked = False
			For Each pSeriesLayoutNode In pNode.Nodes
                pSeriesLayoutNode.Expand()
                pSeriesLayoutNode.Checked = False
                For Each pSubnode In pSeriesLayoutNode.Nodes
                    pSubnode.Expand()
                    pSubnode.Checked = False
                    For Each pPageOrMapLayerNode In pSubnode.Nodes
                        pPageOrMapLayerNode.Expand()
                        pPageOrMapLayerNode.Checked = False
                        For Each pSubnode2 In pPageOrMapLayerNode.Nodes
                            pSubnode2.Expand()
                            pSubnode2.Checked = False
                            For Each pSubnode3 In pSubnode2.Nodes
                                pSubnode3.Expand()
                                pSubnode3.Checked = False
                            Next pSubnode3
                        Next pSubnode2
                    Next pPageOrMapLayerNode
                Next pSubnode
            Next pSeriesLayoutNode
        Next pNode
		pNodeCollection = Nothing
		' Scroll so the first root is in view after the expansion.
		If tvwLayouts.Nodes.Count > 0 Then tvwLayouts.Nodes(0).EnsureVisible()
	End Sub
	''' <summary>
	''' Lists the focused map's layers in tvwLayers. Each top-level layer is keyed $$ plus its
	''' index, and group members add $$ plus their index within the group, so a key is an index
	''' path; for example, $$2$$0 is the first member of the group at index 2.
	''' </summary>
	Private Sub PopulateLayersTreeView()
		
		Dim iLayer As Object
		Dim pTargetLayer As System.Windows.Forms.TreeNode
		Dim pTargetSubLayer1 As System.Windows.Forms.TreeNode
		Dim pTargetSubLayer2 As System.Windows.Forms.TreeNode
        Dim pTargetSubLayer3 As System.Windows.Forms.TreeNode
        Dim pType As Type
        Dim oAppRef As Object
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
		Dim pTargetSubLayer4 As System.Windows.Forms.TreeNode
		Dim pTargetSubLayer5 As System.Windows.Forms.TreeNode
		Dim pLayer As ESRI.ArcGIS.Carto.ILayer
		Dim pMap As ESRI.ArcGIS.Carto.IMap
		Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
        pType = CreateObject("esriFramework.AppRef").GetType()
        oAppRef = Activator.CreateInstance(pType)
        pApp = CType(oAppRef, ESRI.ArcGIS.Framework.IApplication)
        pMxDoc = CType(pApp.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
		pMap = pMxDoc.FocusMap
		'Reset tree view
		tvwLayers.Nodes.Clear()
		'make nodes
		For iLayer = 0 To pMap.LayerCount - 1 Step 1
			pLayer = pMap.Layer(iLayer)
			tvwLayers.Nodes.Add("$$" & iLayer, pLayer.Name)
			' Group layers are expanded recursively so that nested members get their own checkable
			' nodes.
			If TypeOf pLayer Is IGroupLayer Then
				'Create subnodes as needed for grouplayer layers
				PopulateGroupLayerLayers(pLayer, "$$" & iLayer)
			End If
		Next iLayer
		' Expand and clear every node down to six levels; nodes deeper than that are neither
		' expanded nor cleared.
		For Each pTargetLayer In tvwLayers.Nodes
			pTargetLayer.Expand()
			pTargetLayer.Checked = False
			For Each pTargetSubLayer1 In pTargetLayer.Nodes
                pTargetSubLayer1.Expand()
                pTargetSubLayer1.Checked = False
                For Each pTargetSubLayer2 In pTargetSubLayer1.Nodes
                    pTargetSubLayer2.Expand()
                    pTargetSubLayer2.Checked = False
                    For Each pTargetSubLayer3 In pTargetSubLayer2.Nodes
                        pTargetSubLayer3.Expand()
                        pTargetSubLayer3.Checked = False
                        For Each pTargetSubLayer4 In pTargetSubLayer3.Nodes
                            pTargetSubLayer4.Expand()
                            pTargetSubLayer4.Checked = False
                            For Each pTargetSubLayer5 In pTargetSubLayer4.Nodes
                                pTargetSubLayer5.Expand()
                                pTargetSubLayer5.Checked = False
                            Next pTargetSubLayer5
                        Next pTargetSubLayer4
                    Next pTargetSubLayer3
                Next pTargetSubLayer2
            Next pTargetSubLayer1
        Next pTargetLayer
        If tvwLayers.Nodes.Count > 0 Then tvwLayers.Nodes(0).EnsureVisible()
    End Sub
    ''' <summary>
    ''' Adds one child node for each member of a group layer under the node keyed BaseKey, extending
    ''' the key path with $$ and the member index, and recurses into nested groups. The node keyed
    ''' BaseKey must already exist, because it is found by a deep key search.
    ''' </summary>
    Private Sub PopulateGroupLayerLayers(ByRef pLayer As ESRI.ArcGIS.Carto.ILayer, ByRef BaseKey As String)
        Dim iLayer As Object
        Dim pGroupLayer As ICompositeLayer
        Dim pSubLayer As ESRI.ArcGIS.Carto.ILayer
        ' The group is read through ICompositeLayer to get its Count and its members by index.
        pGroupLayer = pLayer
        For iLayer = 0 To pGroupLayer.Count - 1 Step 1
            pSubLayer = pGroupLayer.Layer(iLayer)
            tvwLayers.Nodes.Find(BaseKey, True)(0).Nodes.Add(BaseKey & "$$" & iLayer, pSubLayer.Name)
            If TypeOf pSubLayer Is ESRI.ArcGIS.Carto.IGroupLayer Then
                'Recursion
                PopulateGroupLayerLayers(pSubLayer, BaseKey & "$$" & iLayer)
            End If
        Next iLayer
    End Sub
    ''' <summary>
    ''' Passes a user's check to all descendants, unchecks the direct parent when a node is
    ''' unchecked, and then re-evaluates the buttons.
    ''' </summary>
    Private Sub tvwLayers_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayers.AfterCheck
        Dim pNode As System.Windows.Forms.TreeNode
        Dim sNodeName As String
        If m_bInitializing Then Exit Sub
        pNode = eventArgs.Node
        sNodeName = pNode.Name
        ' The warning only informs the user: the node stays checked, and the layer is still
        ' processed unless the user unchecks it.
        If pNode.Checked AndAlso (pNode.Text = "Map Series Frame Mask Layer" Or pNode.Text = "Series Locator Frame Highlight Layer") Then
            MsgBox("SelriNex Highlight and Mask layers can't be copied!" & vbCrLf & vbCrLf & "Please uncheck this layer to avoid errors.", MsgBoxStyle.Critical, "Can't Copy Selected Layer")
        End If
        ' Hold the flag while checks are changed here, so the AfterCheck events raised by those
        ' changes return at once instead of cascading again.
        m_bInitializing = True
        CheckNodeSiblings(pNode, pNode.Checked)
        ' Only the direct parent is unchecked. With the flag set, the parent's own AfterCheck does
        ' nothing, so siblings stay checked and grandparents keep their check; for example,
        ' unchecking one member of a checked group unchecks the group node but leaves the other
        ' members checked.
        If Not pNode.Checked Then
            If Not pNode.Parent Is Nothing Then
                If pNode.Parent.GetType Is GetType(System.Windows.Forms.TreeNode) Then
                    Dim pParentNode As System.Windows.Forms.TreeNode = pNode.Parent
                    pParentNode.Checked = False
                End If
            End If
        End If
        m_bInitializing = False
        ' Called after the flag is cleared so the buttons reflect the final checks.
        UpdateForm()
    End Sub
	
    ''' <summary>
    ''' Follows the same cascade rules as the layers tree: checking a layout checks everything under
    ''' it, including data frame nodes, and unchecking a node unchecks only its direct parent.
    ''' </summary>
    Private Sub tvwLayouts_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayouts.AfterCheck
		Dim pNode As System.Windows.Forms.TreeNode
		
		If m_bInitializing Then Exit Sub
		
		pNode = eventArgs.Node
		
		m_bInitializing = True
		CheckNodeSiblings(pNode, pNode.Checked)
		If Not pNode.Checked Then
			If Not pNode.Parent Is Nothing Then
				If pNode.Parent.GetType Is GetType(System.Windows.Forms.TreeNode) Then
					Dim pParentNode As System.Windows.Forms.TreeNode = pNode.Parent
					pParentNode.Checked = False
				End If
			End If
		End If
		m_bInitializing = False
		UpdateForm()
	End Sub
	''' <summary>
	''' Enables Copy and Replace together only when at least one layer node is checked and at least
	''' one checked layout node has image index 2, 4 or 8; in every other case both are disabled.
	''' </summary>
	Private Sub UpdateForm()
		
		Dim iNode As Object
		Dim pNode As System.Windows.Forms.TreeNode
		Dim pNodes As Microsoft.VisualBasic.Collection
		Dim bAnyLayersChecked As Boolean
		Dim bAnyLayoutsChecked As Boolean
		'Check if any layers are checked
        pNodes = MakeNodeCollection(tvwLayers.Nodes)
        If pNodes Is Nothing Then Exit Sub
		bAnyLayersChecked = False
        For iNode = 1 To pNodes.Count Step 1
            pNode = pNodes.Item(iNode)
            ' The loop keeps going after a hit, because the flag only ever changes from False to
            ' True.
            If pNode.Checked Then bAnyLayersChecked = True
		Next iNode
		'Check if any layouts are checked
		bAnyLayoutsChecked = False
		pNodes = MakeNodeCollection(tvwLayouts.Nodes)
		If pNodes Is Nothing Then Exit Sub
		For iNode = 1 To pNodes.Count Step 1
			pNode = pNodes.Item(iNode)
			If pNode.Checked AndAlso (pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8) Then bAnyLayoutsChecked = True
		Next iNode
		'Turn off buttons until all is well
		If bAnyLayersChecked And bAnyLayoutsChecked Then
			cmdCopy.Enabled = True
			cmdReplace.Enabled = True
		Else
			cmdCopy.Enabled = False
			cmdReplace.Enabled = False
		End If
	End Sub
	
	''' <summary>
	''' Scans the graphic elements of the document's current page layout for map frames and passes
	''' each one to the copy or replace method, optionally only when its map name equals the source
	''' map's name. Frames are found at top level, inside elements that also enumerate elements, and
	''' as direct members of group elements. The caller must activate the target layout first,
	''' because only pMxDoc.PageLayout is read.
	''' </summary>
	Public Sub UpdateLayers(ByRef Replace_Renamed As Boolean)
		Dim iElement As Object
        Dim pType As Type
        Dim oAppRef As Object
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pElement As ESRI.ArcGIS.Carto.IElement
		Dim pSubElement As ESRI.ArcGIS.Carto.IElement
		Dim pSubElements As ESRI.ArcGIS.Carto.IEnumElement
		Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer
        Dim pGroupElement As ESRI.ArcGIS.Carto.IGroupElement
        Dim pMapFrame As ESRI.ArcGIS.Carto.IMapFrame
		Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
		Dim pPageLayout As ESRI.ArcGIS.Carto.IPageLayout
		Dim pTempElement As ESRI.ArcGIS.Carto.IElement
        pType = CreateObject("esriFramework.AppRef").GetType()
        oAppRef = Activator.CreateInstance(pType)
        pApp = CType(oAppRef, ESRI.ArcGIS.Framework.IApplication)
		pMxDoc = CType(pApp.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
		pPageLayout = pMxDoc.PageLayout
		If pPageLayout Is Nothing Then Exit Sub
		pGraphicsContainer = pPageLayout
		' Reset puts the container's cursor before the first element, and Next returns Nothing
		' after the last one, which ends the loop.
		pGraphicsContainer.Reset()
		pTempElement = pGraphicsContainer.Next
		Do While Not pTempElement Is Nothing
			pElement = pTempElement
			If TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
				pMapFrame = pElement
				' Replace_Renamed picks the mode. Replace counts are kept inside
				' ReplaceSelectedLayers, while copy counts are kept here, one per frame.
				If Replace_Renamed Then
					If chkSameDataFrameName.CheckState = System.Windows.Forms.CheckState.Checked Then
						'update if same dataframe name
						If pMapFrame.Map.Name = m_sSourceMapName Then ReplaceSelectedLayers(pMapFrame)
					Else
						'update without regard to dataframe name
						ReplaceSelectedLayers(pMapFrame)
					End If
				Else
					'Copy any layers checked
					If chkCopySameDataFrameName.CheckState = System.Windows.Forms.CheckState.Checked Then
						'Copy if same dataframe name
						If pMapFrame.Map.Name = m_sSourceMapName Then
							CopySelectedLayers(pMapFrame)
							m_iCopyCount = m_iCopyCount + 1
						End If
					Else
						'Copy without regard to dataframe name
						CopySelectedLayers(pMapFrame)
						m_iCopyCount = m_iCopyCount + 1
					End If
				End If
			ElseIf TypeOf pElement Is ESRI.ArcGIS.Carto.IEnumElement Then 
				pSubElements = pElement
				pSubElements.Reset()
				pSubElement = pSubElements.Next
				Do While Not pSubElement Is Nothing
					If TypeOf pSubElement Is ESRI.ArcGIS.Carto.IMapFrame Then
						pMapFrame = pSubElement
						If Replace_Renamed Then
							If chkSameDataFrameName.CheckState = System.Windows.Forms.CheckState.Checked Then
								'update if same dataframe name
								If pMapFrame.Map.Name = m_sSourceMapName Then ReplaceSelectedLayers(pMapFrame)
							Else
								'update without regard to dataframe name
								ReplaceSelectedLayers(pMapFrame)
							End If
						Else
							'Copy any layers checked
							If chkCopySameDataFrameName.CheckState = System.Windows.Forms.CheckState.Checked Then
								'Copy if same dataframe name
								If pMapFrame.Map.Name = m_sSourceMapName Then
									CopySelectedLayers(pMapFrame)
									m_iCopyCount = m_iCopyCount + 1
								End If
							Else
								'Copy without regard to dataframe name
								CopySelectedLayers(pMapFrame)
								m_iCopyCount = m_iCopyCount + 1
							End If
						End If
					End If
					pSubElement = pSubElements.Next
				Loop 
			ElseIf TypeOf pElement Is ESRI.ArcGIS.Carto.IGroupElement Then 
				pGroupElement = pElement
				' Only the direct members of the group are checked; a member that is itself a
				' group is not opened.
				For iElement = 0 To pGroupElement.ElementCount - 1 Step 1
					' Reusing pTempElement for the members does no harm, because the next
					' top-level element comes from the container's cursor at the bottom of the
					' loop.
					pTempElement = pGroupElement.Element(iElement)
					If TypeOf pTempElement Is ESRI.ArcGIS.Carto.IMapFrame Then
						pMapFrame = pTempElement
						If Replace_Renamed Then
							If chkSameDataFrameName.CheckState = System.Windows.Forms.CheckState.Checked Then
								'update if same dataframe name
								If pMapFrame.Map.Name = m_sSourceMapName Then ReplaceSelectedLayers(pMapFrame)
							Else
								'update without regard to dataframe name
								ReplaceSelectedLayers(pMapFrame)
							End If
						Else
							'Copy any layers checked
							If chkCopySameDataFrameName.CheckState = System.Windows.Forms.CheckState.Checked Then
								'Copy if same dataframe name
								If pMapFrame.Map.Name = m_sSourceMapName Then
									CopySelectedLayers(pMapFrame)
									m_iCopyCount = m_iCopyCount + 1
								End If
							Else
								'Copy without regard to dataframe name
								CopySelectedLayers(pMapFrame)
								m_iCopyCount = m_iCopyCount + 1
							End If
						End If
					End If
				Next iElement
			End If
			pTempElement = pGraphicsContainer.Next
		Loop 
	End Sub
	
	''' <summary>
	''' For each checked layer node, resolves the layer in the snapshot by its key path, then
	''' replaces every top-level layer of the frame's map that matches it with a fresh copy. A match
	''' needs equal names, compared without case, and also equal data source names or definition
	''' queries when those options are set. Group layers that do not match are searched through
	''' ReplaceSelectedLayersInGroup when that option is on.
	''' </summary>
	Public Sub ReplaceSelectedLayers(ByRef pMapFrame As ESRI.ArcGIS.Carto.IMapFrame)
		Dim bMatch As Boolean
		Dim iTargetLayer As Object
		Dim iLayer As Object
		Dim sExportName As String
		Dim sExportNameTemp As String
		Dim pSourceLayer As ESRI.ArcGIS.Carto.ILayer
        Dim pSourceGroupLayer As ICompositeLayer
		Dim pNewLayer As ESRI.ArcGIS.Carto.ILayer
        Dim pGTargetLayers As IMapLayers
		Dim pTNode As System.Windows.Forms.TreeNode
		Dim pTargetNodes As Microsoft.VisualBasic.Collection
		Dim pObjectCopy As IObjectCopy
		Dim pRenderer As ESRI.ArcGIS.Carto.IFeatureRenderer
		Dim pDLayer1 As ESRI.ArcGIS.Carto.IDataLayer
		Dim pFLayer As ESRI.ArcGIS.Carto.IFeatureLayer
		Dim pFLayerDef As ESRI.ArcGIS.Carto.IFeatureLayerDefinition
		Dim pGFL As ESRI.ArcGIS.Carto.IGeoFeatureLayer
		Dim pCurrentLayer As ESRI.ArcGIS.Carto.ILayer
		Dim pDLayer2 As ESRI.ArcGIS.Carto.IDataLayer
		Dim pCFLayer2 As ESRI.ArcGIS.Carto.IFeatureLayer
		Dim pCFLayerDef2 As ESRI.ArcGIS.Carto.IFeatureLayerDefinition
		Dim pGFRenderer2 As ESRI.ArcGIS.Carto.IFeatureRenderer
        Dim pCGFL2 As IGeoFeatureLayer
        Dim pClayer As ILayer
		pGTargetLayers = pMapFrame.Map
		'Process each item in the layers tree view that is checked
		pTargetNodes = MakeNodeCollection(tvwLayers.Nodes)
		For iTargetLayer = 1 To pTargetNodes.Count Step 1
            pTNode = pTargetNodes.Item(iTargetLayer)
            If pTNode.Checked Then
                sExportName = pTNode.Name
                ' Drop the leading $$ so the key becomes a list of indexes separated by $$.
                sExportName = Microsoft.VisualBasic.Right(sExportName, Len(sExportName) - 2)
                ' For a nested key, the first index picks a top-level layer of the snapshot and
                ' each later index picks a member of the previous group. For $$3$$1$$0, the string
                ' becomes 3$$1$$0, which gives layer 3; the loop then cuts it to 1$$0 (member 1)
                ' and to 0 (member 0), and stops when no $$ is left.
                If InStr(1, sExportName, "$$", CompareMethod.Text) > 0 Then
                    sExportNameTemp = Microsoft.VisualBasic.Left(sExportName, InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                    pSourceLayer = CType(m_pSourceLayers.Layer(CInt(Val(sExportNameTemp))), ESRI.ArcGIS.Carto.ILayer)
                    Do  'Loop through group layers
                        ' Right keeps the text after the first $$: the length minus the position
                        ' of $$ minus 1 drops the index and both dollar signs, so 7 - 2 - 1 = 4
                        ' turns 3$$1$$0 into 1$$0.
                        sExportName = Microsoft.VisualBasic.Right(sExportName, Len(sExportName) - InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                        If InStr(1, sExportName, "$$", CompareMethod.Text) > 0 Then
                            sExportNameTemp = Microsoft.VisualBasic.Left(sExportName, InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                        Else
                            sExportNameTemp = sExportName
                        End If
                        pSourceGroupLayer = pSourceLayer
                        pSourceLayer = pSourceGroupLayer.Layer(CInt(Val(sExportNameTemp)))
                    Loop While InStr(1, sExportName, "$$", CompareMethod.Text) > 0
                Else
                    ' A single index, such as 2 from $$2, names a top-level layer of the snapshot.
                    pSourceLayer = CType(m_pSourceLayers.Layer(Val(sExportName)), ESRI.ArcGIS.Carto.ILayer)
                End If
                pClayer = pSourceLayer
                'Replace selected layers with copies of source layers if they match
                For iLayer = 0 To pMapFrame.Map.LayerCount - 1 Step 1
                    pCurrentLayer = pGTargetLayers.Layer(iLayer)
                    bMatch = True
                    ' StrComp returns -1, 0 or 1, and any nonzero value counts as True, so bMatch
                    ' is cleared whenever the names differ; CompareMethod.Text makes Roads and
                    ' ROADS equal.
                    If StrComp(pClayer.Name, pCurrentLayer.Name, CompareMethod.Text) Then bMatch = False
                    ' When the same source is required, both layers must be data layers with equal
                    ' data source name strings; if either one is not a data layer, the pair cannot
                    ' match.
                    If chkSameSource.CheckState = System.Windows.Forms.CheckState.Checked And bMatch Then
                        If TypeOf pClayer Is ESRI.ArcGIS.Carto.IDataLayer And TypeOf pCurrentLayer Is ESRI.ArcGIS.Carto.IDataLayer Then
                            pDLayer1 = pClayer
                            pDLayer2 = pCurrentLayer
                            If StrComp(pDLayer1.DataSourceName.NameString, pDLayer2.DataSourceName.NameString, CompareMethod.Text) Then bMatch = False
                        Else
                            bMatch = False
                        End If
                    End If
                    ' The definition query follows the same pattern: both layers must be feature
                    ' layers with the same expression, compared without case.
                    If chkSameQuery.CheckState = System.Windows.Forms.CheckState.Checked And bMatch Then
                        If TypeOf pClayer Is ESRI.ArcGIS.Carto.IFeatureLayer And TypeOf pCurrentLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                            pFLayer = pClayer
                            pCFLayer2 = pCurrentLayer
                            pFLayerDef = pFLayer
                            pCFLayerDef2 = pCFLayer2
                            If StrComp(pFLayerDef.DefinitionExpression, pCFLayerDef2.DefinitionExpression, CompareMethod.Text) Then bMatch = False
                        Else
                            bMatch = False
                        End If
                    End If
                    If bMatch Then
                        'Match found, copy layer
                        pObjectCopy = New ObjectCopyClass
                        ' Each replacement is a new copy of the snapshot layer, so several target
                        ' maps never share one layer object.
                        pNewLayer = pObjectCopy.Copy(pClayer)
                        ' These options carry settings from the layer being replaced onto the
                        ' copy: its visibility, its definition query, and a copy of its renderer,
                        ' so the target keeps its own symbology.
                        If chkKeepVisibility.CheckState = System.Windows.Forms.CheckState.Checked Then pNewLayer.Visible = pCurrentLayer.Visible
                        If chkKeepQuery.CheckState = System.Windows.Forms.CheckState.Checked Then
                            If TypeOf pNewLayer Is ESRI.ArcGIS.Carto.IFeatureLayer And TypeOf pCurrentLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                                pFLayer = pNewLayer
                                pCFLayer2 = pCurrentLayer
                                pFLayerDef = pFLayer
                                pCFLayerDef2 = pCFLayer2
                                pFLayerDef.DefinitionExpression = pCFLayerDef2.DefinitionExpression
                            End If
                        End If
                        If chkKeepLegend.CheckState = System.Windows.Forms.CheckState.Checked Then
                            If TypeOf pNewLayer Is ESRI.ArcGIS.Carto.IFeatureLayer And TypeOf pCurrentLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                                pCFLayer2 = pCurrentLayer
                                pCGFL2 = pCFLayer2
                                pGFRenderer2 = pCGFL2.Renderer
                                pObjectCopy = New ObjectCopyClass
                                pRenderer = pObjectCopy.Copy(pGFRenderer2)
                                pFLayer = pNewLayer
                                pGFL = pFLayer
                                pGFL.Renderer = pRenderer
                            End If
                        End If
                        ' Deleting and then inserting at the same index keeps the replacement in
                        ' the old layer's place; the layer count does not change, so the later
                        ' indexes in this loop still line up.
                        pGTargetLayers.DeleteLayer(pCurrentLayer)
                        pGTargetLayers.InsertLayer(pNewLayer, False, iLayer)
                        m_iReplaceCount = m_iReplaceCount + 1
                    Else
                        'Recursive call to replace layers in group layers (if selected)
                        If TypeOf pCurrentLayer Is ESRI.ArcGIS.Carto.IGroupLayer And chkReplaceInGroupLayers.CheckState = System.Windows.Forms.CheckState.Checked Then
                            ReplaceSelectedLayersInGroup(pMapFrame, pCurrentLayer, pClayer)
                        End If
                    End If
                Next iLayer
            End If
        Next iTargetLayer
    End Sub
	''' <summary>
	''' Inserts a copy of every checked layer, resolved from the snapshot by its key path, into the
	''' frame's map. Visibility is forced off, forced on, or left as in the source. The position is
	''' the top, the bottom, or the same index path as in the source map, as far as the target map
	''' allows.
	''' </summary>
	Public Sub CopySelectedLayers(ByRef pMapFrame As ESRI.ArcGIS.Carto.IMapFrame)
		Dim iTargetLayer As Object
		Dim pSourceLayer As ESRI.ArcGIS.Carto.ILayer
        Dim pSourceGroupLayer As ESRI.ArcGIS.Carto.ICompositeLayer
		Dim pNewLayer As ESRI.ArcGIS.Carto.ILayer
		Dim sExportName As String
        Dim sExportNameTemp As String
		Dim pGroupLayer As ESRI.ArcGIS.Carto.IGroupLayer
        Dim pGTargetLayers As IMapLayers
		Dim pTNode As System.Windows.Forms.TreeNode
		Dim pTargetNodes As Microsoft.VisualBasic.Collection
		Dim pObjectCopy As IObjectCopy
		pGTargetLayers = pMapFrame.Map
		'Copy each item in the layers tree view that is checked
		pTargetNodes = MakeNodeCollection(tvwLayers.Nodes)
		For iTargetLayer = 1 To pTargetNodes.Count Step 1
			pTNode = pTargetNodes.Item(iTargetLayer)
			If pTNode.Checked Then
				sExportName = pTNode.Name
				sExportName = Microsoft.VisualBasic.Right(sExportName, Len(sExportName) - 2)
				If InStr(1, sExportName, "$$", CompareMethod.Text) > 0 Then
                    sExportNameTemp = Microsoft.VisualBasic.Left(sExportName, InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                    pSourceLayer = CType(m_pSourceLayers.Layer(CInt(Val(sExportNameTemp))), ESRI.ArcGIS.Carto.ILayer)
                    Do  'Loop through group layers
                        sExportName = Microsoft.VisualBasic.Right(sExportName, Len(sExportName) - InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                        If InStr(1, sExportName, "$$", CompareMethod.Text) > 0 Then
                            sExportNameTemp = Microsoft.VisualBasic.Left(sExportName, InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                        Else
                            sExportNameTemp = sExportName
                        End If
                        pSourceGroupLayer = pSourceLayer
                        pSourceLayer = pSourceGroupLayer.Layer(CInt(Val(sExportNameTemp)))
                    Loop While InStr(1, sExportName, "$$", CompareMethod.Text) > 0
				Else
					pSourceLayer = CType(m_pSourceLayers.Layer(Val(sExportName)), ESRI.ArcGIS.Carto.ILayer)
				End If
				pObjectCopy = New ObjectCopyClass
				' A fresh copy is made for each frame, so the same layer object is not shared by
				' several maps.
				pNewLayer = pObjectCopy.Copy(pSourceLayer)
				If optCopyVisibilityOff.Checked Then
					pNewLayer.Visible = False
				ElseIf optCopyVisibilityOn.Checked Then 
					pNewLayer.Visible = True
				End If
				' Relative position parses the key again, this time walking the target map,
				' because the copy has to go among the target's layers.
				If optCopyPositionRelative.Checked Then
					'Find location in target map for this layer based on the source map
					sExportName = pTNode.Name
					sExportName = Microsoft.VisualBasic.Right(sExportName, Len(sExportName) - 2)
					If InStr(1, sExportName, "$$", CompareMethod.Text) > 0 Then
                        sExportNameTemp = Microsoft.VisualBasic.Left(sExportName, InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                        ' The path is followed only when the target map has a top-level layer at
                        ' the first index; otherwise the copy goes to the bottom of the map.
                        If Val(sExportNameTemp) <= pMapFrame.Map.LayerCount - 1 And pMapFrame.Map.LayerCount <> 0 Then
                            pSourceLayer = pGTargetLayers.Layer(CInt(Val(sExportNameTemp)))
                            If TypeOf pSourceLayer Is ESRI.ArcGIS.Carto.IGroupLayer Then
                                'drill down through the nested group layers
                                Do  'Loop through group layers
                                    ' Each pass treats the current layer as the group to insert
                                    ' into and moves on to the next index in the path.
                                    pGroupLayer = pSourceLayer
                                    pSourceGroupLayer = pSourceLayer
                                    sExportName = Microsoft.VisualBasic.Right(sExportName, Len(sExportName) - InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                                    If InStr(1, sExportName, "$$", CompareMethod.Text) > 0 Then
                                        sExportNameTemp = Microsoft.VisualBasic.Left(sExportName, InStr(1, sExportName, "$$", CompareMethod.Text) - 1)
                                        If Val(sExportNameTemp) <= pSourceGroupLayer.Count - 1 And pSourceGroupLayer.Count <> 0 Then
                                            pSourceLayer = pSourceGroupLayer.Layer(CInt(Val(sExportNameTemp)))
                                            ' When the next index points at another group, the
                                            ' loop repeats with that group. When it points at a
                                            ' plain layer, the copy is added to the current group
                                            ' with Add instead of being placed at that index.
                                            If TypeOf pSourceLayer Is ESRI.ArcGIS.Carto.IGroupLayer Then
                                                'keep drilling into the nested group layer
                                            Else
                                                pGroupLayer.Add(pNewLayer)
                                                Exit Do
                                            End If
                                        Else
                                            'EXCEPTION HANDLER....Group Layer count may not
                                            'match original export order count of source
                                            pGroupLayer.Add(pNewLayer) 'LAYER WENT AT BOTTOM OF GROUPLAYER
                                            Exit Do
                                        End If
                                    Else
                                        ' Last index in the path, so the copy is inserted in this
                                        ' group at that position, or at its bottom past its count.
                                        If Val(sExportName) <= pSourceGroupLayer.Count Then
                                            pGTargetLayers.InsertLayerInGroup(pGroupLayer, pNewLayer, False, CInt(Val(sExportName)))
                                        Else
                                            pGroupLayer.Add(pNewLayer)
                                        End If
                                        Exit Do
                                    End If
                                Loop While InStr(1, sExportName, "$$", CompareMethod.Text) > 0
                            Else
                                ' For example, with key $$1$$3 and a plain layer at target index
                                ' 1, the copy goes in at top-level index 1, above that layer. If
                                ' layer 1 is a group with at least 3 members, the copy is inserted
                                ' into it at index 3; if it has fewer members, the copy is added
                                ' with Add.
                                pGTargetLayers.InsertLayer(pNewLayer, False, Val(sExportNameTemp))

                            End If
                        Else
                            pGTargetLayers.InsertLayer(pNewLayer, False, pMapFrame.Map.LayerCount)
                        End If
                    ElseIf Val(sExportName) <= pMapFrame.Map.LayerCount Then
                        pGTargetLayers.InsertLayer(pNewLayer, False, Val(sExportName))
                    Else
                        'put at bottom of the mapframe layer list
                        pGTargetLayers.InsertLayer(pNewLayer, False, pMapFrame.Map.LayerCount)
                    End If
                ElseIf optCopyPositionTop.Checked Then
                    ' Index 0 is the top of the map's layer list.
                    pGTargetLayers.InsertLayer(pNewLayer, False, 0)
                ElseIf optCopyPositionBottom.Checked Then
                    ' An index equal to LayerCount places the layer after the last one.
                    pGTargetLayers.InsertLayer(pNewLayer, False, pMapFrame.Map.LayerCount)
                End If
            End If
        Next iTargetLayer
    End Sub
    ''' <summary>
    ''' Applies the same match rules as ReplaceSelectedLayers to each member of one group layer,
    ''' replacing matches in place and recursing into member groups that do not match.
    ''' </summary>
    Public Sub ReplaceSelectedLayersInGroup(ByRef pMapFrame As ESRI.ArcGIS.Carto.IMapFrame, ByRef pTargetLayer As ESRI.ArcGIS.Carto.ILayer, ByRef pSourceLayer As ESRI.ArcGIS.Carto.ILayer)
        Dim iTargetLayer As Object
        Dim bMatch As Boolean
        Dim pGroupLayer As IGroupLayer
        Dim pNewLayer As ESRI.ArcGIS.Carto.ILayer
        Dim pGTargetLayers As IMapLayers
        Dim pCGL As ICompositeLayer
        pGTargetLayers = pMapFrame.Map
        ' The group interfaces are taken before the loop because pTargetLayer is then reused for
        ' each member. Because it is ByRef, the caller's variable ends up holding the last member
        ' visited, and no caller reads it afterwards.
        pGroupLayer = pTargetLayer
        pCGL = pTargetLayer
        ' The loop bound is fixed when the loop starts; a delete followed by an insert keeps the
        ' member count the same, so the indexes stay valid.
        For iTargetLayer = 0 To pCGL.Count - 1 Step 1
            pTargetLayer = pCGL.Layer(CInt(Val(iTargetLayer)))
            bMatch = True
            ' A nonzero StrComp result means the names differ, as in the top-level method.
            If StrComp(pSourceLayer.Name, pTargetLayer.Name, CompareMethod.Text) Then bMatch = False
            If chkSameSource.CheckState = System.Windows.Forms.CheckState.Checked And bMatch Then
                If TypeOf pSourceLayer Is ESRI.ArcGIS.Carto.IDataLayer And TypeOf pTargetLayer Is ESRI.ArcGIS.Carto.IDataLayer Then
                    Dim pSDL As IDataLayer
                    Dim pTDL As IDataLayer
                    pSDL = pSourceLayer
                    pTDL = pTargetLayer
                    If StrComp(pSDL.DataSourceName.NameString, pTDL.DataSourceName.NameString, CompareMethod.Text) Then bMatch = False
                Else
                    bMatch = False
                End If
            End If
            If chkSameQuery.CheckState = System.Windows.Forms.CheckState.Checked And bMatch Then
                If TypeOf pSourceLayer Is ESRI.ArcGIS.Carto.IFeatureLayer And TypeOf pTargetLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                    Dim pSFL As IFeatureLayer
                    Dim pTFL As IFeatureLayer
                    Dim pSFLD As IFeatureLayerDefinition
                    Dim pTFLD As IFeatureLayerDefinition
                    pSFL = pSourceLayer
                    pTFL = pTargetLayer
                    pSFLD = pSFL
                    pTFLD = pTFL
                    If StrComp(pSFLD.DefinitionExpression, pTFLD.DefinitionExpression, CompareMethod.Text) Then bMatch = False
                Else
                    bMatch = False
                End If
            End If
            If bMatch Then
                'Match found, copy layer
                Dim pObjectCopy As ESRI.ArcGIS.esriSystem.IObjectCopy
                pObjectCopy = New ObjectCopyClass
                pNewLayer = pObjectCopy.Copy(pSourceLayer)
                If chkKeepVisibility.CheckState = System.Windows.Forms.CheckState.Checked Then pNewLayer.Visible = pTargetLayer.Visible
                If chkKeepQuery.CheckState = System.Windows.Forms.CheckState.Checked Then
                    If TypeOf pNewLayer Is ESRI.ArcGIS.Carto.IFeatureLayer And TypeOf pTargetLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                        Dim pSFL As IFeatureLayer
                        Dim pTFL As IFeatureLayer
                        Dim pSFLD As IFeatureLayerDefinition
                        Dim pTFLD As IFeatureLayerDefinition
                        pSFL = pNewLayer
                        pTFL = pTargetLayer
                        pSFLD = pSFL
                        pTFLD = pTFL
                        pSFLD.DefinitionExpression = pTFLD.DefinitionExpression
                    End If
                End If
                If chkKeepLegend.CheckState = System.Windows.Forms.CheckState.Checked Then
                    If TypeOf pNewLayer Is ESRI.ArcGIS.Carto.IFeatureLayer And TypeOf pTargetLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                        Dim pTFL As IFeatureLayer
                        Dim pSFL As IFeatureLayer
                        Dim pTGFL2 As IGeoFeatureLayer
                        Dim pSGFL2 As IGeoFeatureLayer
                        Dim pSRenderer2 As IFeatureRenderer
                        Dim pSObjectCopy As IObjectCopy
                        Dim pTRenderer2 As IFeatureRenderer
                        pTFL = pTargetLayer
                        pSGFL2 = pTFL
                        pSRenderer2 = pSGFL2.Renderer
                        pSObjectCopy = New ObjectCopyClass()
                        pTRenderer2 = pSObjectCopy.Copy(pSRenderer2)
                        pSFL = pNewLayer
                        pTGFL2 = pSFL
                        pTGFL2.Renderer = pTRenderer2
                    End If
                End If
                ' Removing the old member and inserting the copy into the group at the same index
                ' keeps its position within the group.
                pGroupLayer.Delete(pTargetLayer)
                pGTargetLayers.InsertLayerInGroup(pGroupLayer, pNewLayer, False, Val(iTargetLayer))
                m_iReplaceCount = CShort(m_iReplaceCount + 1)

            Else
                'No matching layers, try next sub-layer
                If TypeOf pTargetLayer Is ESRI.ArcGIS.Carto.IGroupLayer Then
                    ReplaceSelectedLayersInGroup(pMapFrame, pTargetLayer, pSourceLayer)
                End If
            End If
        Next iTargetLayer
    End Sub
    ''' <summary>
    ''' Flattens a node collection into a 1-based VB Collection in pre-order, parent before
    ''' children, for up to six levels; nodes deeper than that are not included. An empty tree gives
    ''' an empty collection, not Nothing.
    ''' </summary>
    Private Function MakeNodeCollection(ByVal Nodes As System.Windows.Forms.TreeNodeCollection) As Microsoft.VisualBasic.Collection
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pSubnode As System.Windows.Forms.TreeNode
        Dim pNodeCollection As Microsoft.VisualBasic.Collection
        Dim pThisNode As System.Windows.Forms.TreeNode
        Dim pSubnode2 As System.Windows.Forms.TreeNode
        Dim pSubnode3 As System.Windows.Forms.TreeNode
        Dim pSubnode4 As System.Windows.Forms.TreeNode
        MakeNodeCollection = Nothing
        pNodeCollection = New Microsoft.VisualBasic.Collection
        For Each pNode In Nodes
            pNodeCollection.Add(pNode)
            For Each pSubnode In pNode.Nodes
                pNodeCollection.Add(pSubnode)
                For Each pThisNode In pSubnode.Nodes
                    pNodeCollection.Add(pThisNode)
                    For Each pSubnode2 In pThisNode.Nodes
                        pNodeCollection.Add(pSubnode2)
                        For Each pSubnode3 In pSubnode2.Nodes
                            pNodeCollection.Add(pSubnode3)
                            For Each pSubnode4 In pSubnode3.Nodes
                                pNodeCollection.Add(pSubnode4)
                            Next pSubnode4
                        Next pSubnode3
                    Next pSubnode2
                Next pThisNode
            Next pSubnode
        Next pNode
        MakeNodeCollection = pNodeCollection
    End Function

    ''' <summary>
    ''' Sets the given check state on the descendants of pNode down to six levels below it, not on
    ''' pNode itself or its siblings. Callers hold m_bInitializing so these changes do not start the
    ''' cascade again.
    ''' </summary>
    Private Sub CheckNodeSiblings(ByVal pNode As System.Windows.Forms.TreeNode, ByVal Checked As Boolean)
        Dim pSeriesLayoutNode As System.Windows.Forms.TreeNode
        Dim pPageLayoutLayoutNode As System.Windows.Forms.TreeNode
        Dim pSubnode1 As System.Windows.Forms.TreeNode
        Dim pSubnode2 As System.Windows.Forms.TreeNode
        Dim pSubnode3 As System.Windows.Forms.TreeNode
        Dim pSubnode4 As System.Windows.Forms.TreeNode

        For Each pSeriesLayoutNode In pNode.Nodes
            pSeriesLayoutNode.Checked = Checked
            For Each pPageLayoutLayoutNode In pSeriesLayoutNode.Nodes
                pPageLayoutLayoutNode.Checked = Checked
                For Each pSubnode1 In pPageLayoutLayoutNode.Nodes
                    pSubnode1.Checked = Checked
                    For Each pSubnode2 In pSubnode1.Nodes
                        pSubnode2.Checked = Checked
                        For Each pSubnode3 In pSubnode2.Nodes
                            pSubnode3.Checked = Checked
                            For Each pSubnode4 In pSubnode3.Nodes
                                pSubnode4.Checked = Checked
                            Next pSubnode4
                        Next pSubnode3
                    Next pSubnode2
                Next pSubnode1
            Next pPageLayoutLayoutNode
        Next pSeriesLayoutNode
    End Sub

    Private Sub tvwLayouts_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvwLayouts.NodeMouseClick
        'workaround for AxTreeView selected images bug
        Dim pNode As System.Windows.Forms.TreeNode
        pNode = e.Node
        If m_bInitializing Then Exit Sub
        ' Copying ImageIndex to SelectedImageIndex keeps the node's own icon while it is selected,
        ' instead of the tree's default selected image.
        pNode.SelectedImageIndex = pNode.ImageIndex
    End Sub
End Class
