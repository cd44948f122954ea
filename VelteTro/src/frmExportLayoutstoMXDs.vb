' Lets the user pick layouts from a tree copied from a DormeNiaManager and saves each checked one
' as a separate .mxd file in a chosen folder. On load the manager's active key is recorded before
' the tree is built, and m_bInitializing stops check events from firing while nodes are set up or
' changed by code. Check changes spread down to a node's descendants and clear its direct parent
' on uncheck. UpdateForm enables export only when a path is entered and an exportable node is
' checked. Export walks the flattened tree, activates each checked layout through the manager,
' saves the document under a name built from the node, then restores the layout that was active at
' the start.
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports DormeNia
Imports ESRI.ArcGIS.Carto

Friend Class frmExportLayoutstoMXDs
	
	''' <summary>
	''' Created on load and released on close; it supplies the source tree nodes, the active key,
	''' and SetCurrent/Activate for switching layouts.
	''' </summary>
	Private m_pTOCLayoutsManager As DormeNiaManager
	''' <summary>
	''' Starts True so events raised while the form is being built are ignored; AfterCheck also sets
	''' it while it changes checks itself, so those changes do not re-enter the handler.
	''' </summary>
	Private m_bInitializing As Boolean = True
	
	''' <summary>
	''' Key of the layout active when the form opened; used to bold its node and to switch back to
	''' it after export.
	''' </summary>
	Private m_sActiveKey As String
	Private m_sActiveType As String
	
	Private m_iReplaceCount As Short


	''' <summary>
	''' Each option checkbox only re-runs validation of the export button.
	''' </summary>
	Private Sub chkDataFrames_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		UpdateForm()
	End Sub
	
	Private Sub chkLayers_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		UpdateForm()
	End Sub
	
	Private Sub chkLegendSymbols_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		UpdateForm()
	End Sub
	
	Private Sub chkTextElements_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		UpdateForm()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub cmdExportLayouts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExportLayouts.Click
        ' Gets the running application through the AppRef COM class; it is needed both to save the
        ' document and to refresh its view afterwards.
        Dim aApplication As Object = CreateObject("esriFramework.AppRef")
        Dim pApplication As ESRI.ArcGIS.Framework.IApplication
        pApplication = CType(aApplication, ESRI.ArcGIS.Framework.IApplication)

        Dim pMXDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
        pMXDoc = pApplication.Document
		Dim pNode As System.Windows.Forms.TreeNode
		
		Dim iLayout As Object
		
		Dim vReply As Object
        Dim pNodeCollection As Collection

        Dim sMXDPath As String

        Dim sDFKey As String
        Dim sDFName As String

        Dim sLayoutKey As String
        Dim sLayoutName As String
        Dim sLayoutFullName As String

		'output path
		vReply = MsgBox("Export Layouts to MXDs?", MsgBoxStyle.YesNo, "Export")
		' Answering No returns before any layout is activated or saved.
		If (vReply = MsgBoxResult.No) Then Exit Sub
		
		sMXDPath = Me.txtPath.Text
        ' An empty path returns silently; otherwise a trailing backslash is added so names can be
        ' appended, e.g. "C:\Out" becomes "C:\Out\".
        If Len(sMXDPath) <= 0 Then Exit Sub
        If Not Microsoft.VisualBasic.Right(sMXDPath, 1) = "\" Then sMXDPath = sMXDPath & "\"

        'loop through all selected nodes in TVW
        sDFKey = ""
        sDFName = ""
        sLayoutFullName = ""
        m_iReplaceCount = 0

        ' Flattened parent-first down to six levels and read by 1-based index.
        pNodeCollection = MakeNodeCollection(Me.tvwLayouts.Nodes)

        For iLayout = 1 To pNodeCollection.Count()
            pNode = pNodeCollection.Item(iLayout)
            If pNode.Checked = True Then


                sLayoutKey = pNode.Name


                sLayoutName = pNode.Text
                ' Strips the marker from the node text, e.g. "Main (Active)" becomes "Main".
                sLayoutName = Replace(sLayoutName, " (Active)", "")

                If pNode.ImageIndex = 6 Then sDFName = sLayoutName
                If pNode.ImageIndex = 7 Then sDFKey = sLayoutName

                If pNode.ImageIndex = 2 Or pNode.ImageIndex = 4 Or pNode.ImageIndex = 8 Then
                    'Set Current Active Status by setting active
                    If pNode.Name <> m_pTOCLayoutsManager.ActiveKey Then
                        m_pTOCLayoutsManager.SetCurrent(pNode.Name)
                        m_pTOCLayoutsManager.Activate()
                    End If

                    ' Example: image 2 "Main" gives "C:\Out\Page Layouts_Main". Image 8 "Main",
                    ' after a name of "Roads" and a key of "North", gives
                    ' "C:\Out\Roads_North_Main".
                    If pNode.ImageIndex = 2 Then sLayoutFullName = sMXDPath & "Page Layouts_" & sLayoutName
                    If pNode.ImageIndex = 4 Then sLayoutFullName = sMXDPath & "Map Series Layouts_" & sLayoutName
                    If pNode.ImageIndex = 8 Then sLayoutFullName = sMXDPath & sDFName & "_" & sDFKey & "_" & sLayoutName

                    ' Saves the whole document as it stands with this layout active, so the
                    ' activation above must come first.
                    pApplication.SaveAsDocument(sLayoutFullName & ".mxd", True)

                End If


            End If

        Next
        'Return to original active
        If m_pTOCLayoutsManager.ActiveKey <> m_sActiveKey Then
            m_pTOCLayoutsManager.SetCurrent(m_sActiveKey)
            m_pTOCLayoutsManager.Activate()
        End If
        MsgBox("SelriNex has completed exporting layouts.", MsgBoxStyle.Information, "Export to MXD")
        'refresh
        pMXDoc = pApplication.Document
        pMXDoc.ActiveView.Refresh()
        pMXDoc.UpdateContents()

		Me.Close()
		
	End Sub
	
	''' <summary>
	''' The order matters. The manager must exist before its active key is read, and the key must be
	''' stored before PopulateTreeView, which uses it for bolding. The flag stays True until the
	''' checks have been reset.
	''' </summary>
	Private Sub frmExportLayoutstoMXDs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Purpose: sets initial values for form and variables
		
		m_bInitializing = True
		
		m_pTOCLayoutsManager = New DormeNiaManager
		
		' Disabled until UpdateForm finds both a destination and a checked exportable node.
		Me.cmdExportLayouts.Enabled = False
		
        m_sActiveKey = m_pTOCLayoutsManager.ActiveKey
        m_sActiveType = m_pTOCLayoutsManager.ActiveType

		PopulateTreeView()
		
		Me.SSTabSteps.SelectedIndex = 0
		
		m_bInitializing = False
		
	End Sub
	
	Private Sub frmExportLayoutstoMXDs_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		m_pTOCLayoutsManager = Nothing
	End Sub
	
	''' <summary>
	''' Copies the manager's tree into tvwLayouts, bolds the active layout, then expands every node
	''' and unchecks it.
	''' </summary>
	Private Sub PopulateTreeView()
		
        Dim iTreeNode As Object
        Dim pNodeCollection As Collection
        Dim pNode_DFs As System.Windows.Forms.TreeNodeCollection
        Dim pDF_Node As System.Windows.Forms.TreeNode
        Dim pNode_DF As System.Windows.Forms.TreeNode
        Dim pNode_LayoutType As System.Windows.Forms.TreeNode
        Dim pNode_Layout As System.Windows.Forms.TreeNode


		pNode_DFs = m_pTOCLayoutsManager.TreeNodes
		Me.tvwLayouts.Nodes.Clear()

		' Walks the source parent-first, so each parent copy already exists when its child is
		' attached.
		pNodeCollection = MakeNodeCollection(m_pTOCLayoutsManager.TreeNodes)
        If pNodeCollection Is Nothing Then
            Exit Sub
        End If

        'populate icons
        For iTreeNode = 1 To pNodeCollection.Count
            pNode_Layout = pNodeCollection.Item(iTreeNode)
            ' Nodes with an image index above 8 are not copied.
            If pNode_Layout.ImageIndex <= 8 Then

                ' Image 1, 3 or 5 nodes become roots. Every other node is attached under the first
                ' node anywhere in the tree whose key matches its source parent's key, so keys
                ' need to be unique.
                If pNode_Layout.ImageIndex = 1 Or pNode_Layout.ImageIndex = 3 Or pNode_Layout.ImageIndex = 5 Then
                    Me.tvwLayouts.Nodes.Add(pNode_Layout.Name, pNode_Layout.Text, pNode_Layout.ImageIndex)
                Else
                    pNode_DF = Me.tvwLayouts.Nodes.Find(pNode_Layout.Parent.Name, True)(0)
                    pNode_DF.Nodes.Add(pNode_Layout.Name, pNode_Layout.Text, pNode_Layout.ImageIndex)

                    'do some coloring for current layout
                    If pNode_Layout.Name = m_sActiveKey Then
                        pNode_LayoutType = Me.tvwLayouts.Nodes.Find(pNode_Layout.Name, True)(0)
                        pNode_LayoutType.NodeFont = New System.Drawing.Font(Me.tvwLayouts.Font, System.Drawing.FontStyle.Bold)

                    End If

                End If

            End If
            
        Next

        'de-populate check
        For Each pDF_Node In Me.tvwLayouts.Nodes
            pDF_Node.Expand()
            pDF_Node.Checked = False

            For Each pNode_DF In pDF_Node.Nodes 'layout type [DF]
                pNode_DF.Expand()
                pNode_DF.Checked = False

                For Each pNode_LayoutType In pNode_DF.Nodes  'layout [Group]
                    pNode_LayoutType.Expand()
                    pNode_LayoutType.Checked = False

                    For Each pNode_Layout In pNode_LayoutType.Nodes
                        pNode_Layout.Expand()
                        pNode_Layout.Checked = False

                        For Each pNodeItem As System.Windows.Forms.TreeNode In pNode_Layout.Nodes
                            pNodeItem.Expand()
                            pNodeItem.Checked = False

                            For Each pNodeSubItem As System.Windows.Forms.TreeNode In pNodeItem.Nodes
                                pNodeSubItem.Expand()
                                pNodeSubItem.Checked = False

                            Next pNodeSubItem
                        Next pNodeItem
                    Next
                Next
            Next
        Next

        pNodeCollection = Nothing
		
	End Sub
	
	''' <summary>
	''' Returns a new VB Collection holding the given nodes and their descendants in parent-first
	''' order, six levels deep in all; deeper nodes are left out. An empty input gives an empty
	''' collection.
	''' </summary>
	Private Function MakeNodeCollection(ByVal Nodes As System.Windows.Forms.TreeNodeCollection) As Collection
		
		
		Dim pNode_DFs As System.Windows.Forms.TreeNode
		Dim pNode_Repro As System.Windows.Forms.TreeNode
		Dim pNode_Layout As System.Windows.Forms.TreeNode
        Dim pNode_LayoutItem As System.Windows.Forms.TreeNode
        Dim pNode_LayoutSubItem As System.Windows.Forms.TreeNode
        Dim pNode_LayoutDetail As System.Windows.Forms.TreeNode

		Dim pNormalCollection As Collection = Nothing
		Dim pTempCollection As New Collection
		
		For Each pNode_DFs In Nodes
			' Added without a key, so items are reached only by 1-based position.
			pTempCollection.Add(pNode_DFs, vbNullString, Nothing, Nothing)
			For Each pNode_Repro In pNode_DFs.Nodes
				pTempCollection.Add(pNode_Repro, vbNullString, Nothing, Nothing)
				For Each pNode_Layout In pNode_Repro.Nodes
					pTempCollection.Add(pNode_Layout, vbNullString, Nothing, Nothing)
					For Each pNode_LayoutItem In pNode_Layout.Nodes
						pTempCollection.Add(pNode_LayoutItem, vbNullString, Nothing, Nothing)
						For Each pNode_LayoutSubItem In pNode_LayoutItem.Nodes
							pTempCollection.Add(pNode_LayoutSubItem, vbNullString, Nothing, Nothing)
							For Each pNode_LayoutDetail In pNode_LayoutSubItem.Nodes
								pTempCollection.Add(pNode_LayoutDetail, vbNullString, Nothing, Nothing)
							Next pNode_LayoutDetail
						Next pNode_LayoutSubItem
					Next
				Next
			Next
		Next
		
		pNormalCollection = pTempCollection
		MakeNodeCollection = pNormalCollection
		
	End Function
	
	''' <summary>
	''' Keeps a parent and its subtree consistent: checking sets all descendants, unchecking also
	''' clears the direct parent.
	''' </summary>
	Private Sub tvwLayouts_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayouts.AfterCheck
		
		'----------------------------------------------------------------------------------------------------
		' Name:
		' tvwLayouts AfterCheck Event
		' Purpose: checks or unchecks all children of the node,
		' and unchecks the parent when the node is unchecked
		'----------------------------------------------------------------------------------------------------
		Dim pTreeNode As System.Windows.Forms.TreeNode
		Dim sNodeKey As String
		
		If m_bInitializing = True Then
			Exit Sub
		End If
		
		'TVW.nodes parent child siblings
		pTreeNode = eventArgs.Node
		sNodeKey = pTreeNode.Name
		
		' Raised here so the checks set below trigger this handler but return at once instead of
		' cascading again.
		m_bInitializing = True
		
		'check all children on layout to be or not to be printed
		CheckNodeSiblings(pTreeNode, pTreeNode.Checked)
		
		'if unchecked, uncheck parents
		If pTreeNode.Checked = False Then
			'remove parent checks
			If Not (pTreeNode.Parent Is Nothing) Then
                If pTreeNode.Parent.GetType() Is GetType(System.Windows.Forms.TreeNode) Then
                    Dim pTreeNodeParent As System.Windows.Forms.TreeNode = pTreeNode.Parent
                    pTreeNodeParent.Checked = False
                End If
            End If
        End If

        ' Cleared before UpdateForm so later user clicks are handled again.
        m_bInitializing = False
		UpdateForm()
		
	End Sub
	
	''' <summary>
	''' Enables export only when the path text is non-empty and at least one checked node has image
	''' index 2, 4 or 8, the same indices the export loop saves.
	''' </summary>
	Private Sub UpdateForm()
		
		'---------------------------------------------------------------------------------------------------------------
		' Name:
		' UpdateForm
		' Purpose: to ensure the settings listed are allowed - ie: no destination - no export....
		' Inputs: n/n
		' Returns: n/n
		'---------------------------------------------------------------------------------------------------------------
		' local variables:
		
		Dim bValidDestination As Boolean
		Dim bExportable As Boolean
		
		Dim iTreeNode As Object
		Dim pTreeNode As System.Windows.Forms.TreeNode
		Dim pNodeCollection As Collection
		
		'check for print destination
		If Len(Me.txtPath.Text) > 0 Then
			bValidDestination = True
		Else
			bValidDestination = False
		End If
		
		'check for valid layouts
		bExportable = False
		
		pNodeCollection = MakeNodeCollection(Me.tvwLayouts.Nodes)
		If pNodeCollection Is Nothing Then Exit Sub
		
		For iTreeNode = 1 To pNodeCollection.Count
			pTreeNode = pNodeCollection.Item(iTreeNode)
			If pTreeNode.Checked = True And (pTreeNode.ImageIndex = 2 Or pTreeNode.ImageIndex = 4 Or pTreeNode.ImageIndex = 8) Then
				bExportable = True
			End If
		Next
		
		If bValidDestination = True And bExportable = True Then
			Me.cmdExportLayouts.Enabled = True
		Else
			Me.cmdExportLayouts.Enabled = False
		End If
		
	End Sub
	
	''' <summary>
	''' Sets the given checked state on the descendants of pNode, six levels deep, and leaves pNode
	''' itself unchanged.
	''' </summary>
	Private Sub CheckNodeSiblings(ByVal pNode As System.Windows.Forms.TreeNode, ByVal Checked As Boolean)
		
		Dim pNode_DFs As System.Windows.Forms.TreeNode
		Dim pNode_Repro As System.Windows.Forms.TreeNode
		Dim pNode_Layout As System.Windows.Forms.TreeNode
		Dim pNode_LayoutItem As System.Windows.Forms.TreeNode
        Dim pNode_LayoutSubItem As System.Windows.Forms.TreeNode
        Dim pNode_LayoutDetail As System.Windows.Forms.TreeNode

        For Each pNode_DFs In pNode.Nodes
            pNode_DFs.Checked = Checked
            For Each pNode_Repro In pNode_DFs.Nodes
                pNode_Repro.Checked = Checked
                For Each pNode_Layout In pNode_Repro.Nodes
                    pNode_Layout.Checked = Checked
                    For Each pNode_LayoutItem In pNode_Layout.Nodes
                        pNode_LayoutItem.Checked = Checked
                        For Each pNode_LayoutSubItem In pNode_LayoutItem.Nodes
                            pNode_LayoutSubItem.Checked = Checked
                            For Each pNode_LayoutDetail In pNode_LayoutSubItem.Nodes
                                pNode_LayoutDetail.Checked = Checked
                            Next pNode_LayoutDetail
                        Next pNode_LayoutSubItem
                    Next
                Next
            Next
        Next

    End Sub
	
	Private Sub tvwLayouts_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwLayouts.NodeMouseClick
		' Name:
		' NodeClick
		' Purpose: Small way to select active node after clicking...

        Dim pNode As System.Windows.Forms.TreeNode = e.Node
        If m_bInitializing = True Then Exit Sub

        ' Copying the image index keeps the node's icon the same when it becomes selected.
        pNode.SelectedImageIndex = pNode.ImageIndex

    End Sub
	
	Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
		
		'---------------------------------------------------------------------------------------------------------------
		' Name:
		' cmdBrowse_Click
		' Purpose: to browse for ouput folder
		' Inputs: n/n
		' Returns: n/n
		'---------------------------------------------------------------------------------------------------------------
		' local variables:
		Dim sFolderPath As String
		
		' The folder browser opens at the save dialog's initial directory.
		sFolderPath = Me.dlgSaveFile.InitialDirectory
		
		Me.dlgFolderBrowser.Description = "MXD Export Folder"
		Me.dlgFolderBrowser.RootFolder = Environment.SpecialFolder.MyComputer
		Me.dlgFolderBrowser.SelectedPath = sFolderPath
		Me.dlgFolderBrowser.ShowNewFolderButton = True
		Me.dlgFolderBrowser.ShowDialog()
		
		' An empty selection leaves the current path text unchanged.
		If Me.dlgFolderBrowser.SelectedPath = "" Then
			Exit Sub
		Else
			sFolderPath = Me.dlgFolderBrowser.SelectedPath
		End If
		
		' Save the name of the folder user has selected.
		Me.cmdExportLayouts.Enabled = True
		' Setting the text raises TextChanged, which runs UpdateForm and may disable the button
		' again if no exportable node is checked.
		Me.txtPath.Text = sFolderPath
		
	End Sub
	
    ''' <summary>
    ''' Revalidates whenever the destination path is edited or set by the browser.
    ''' </summary>
    Private Sub txtPath_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        UpdateForm()
    End Sub
End Class
