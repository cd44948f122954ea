' Dialog that edits one theme's settings for a map frame: which layers are on, the top-level layer
' order, how the theme extent is chosen, four custom texts and how layers new to the map start
' out. Before the form loads, m_pThemeProperties, m_pMapFrame and m_sThemeName must be set.
' frmThemeProperties_Load unpacks the property set into the controls while m_bInitializing keeps
' the change handlers quiet. After that, almost every control change calls UpdateProperties, which
' builds a fresh version 3 property set from the controls and assigns it to m_pThemeProperties. OK
' and Cancel only set m_bOKClicked and close, so the result stays in the public fields.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Friend Class ThemeProperties
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Serves as both input and output. Load reads it once, and every UpdateProperties call then
    ''' replaces it with a newly built PropertySet, so the object it refers to changes after the
    ''' first edit.
    ''' </summary>
    Public m_pThemeProperties As IPropertySet
    ''' <summary>
    ''' Source of the map, its layers and bookmarks, the current visible bounds and the full extent.
    ''' Load and the "current" buttons read it directly, so it must be set before the form is shown.
    ''' </summary>
    Public m_pMapFrame As IMapFrame
    ''' <summary>
    ''' True only when the form closes through OK. Load resets it to False, so a form that closes
    ''' any other way reports False.
    ''' </summary>
    Public m_bOKClicked As Boolean
    ''' <summary>
    ''' Edited directly by txtThemeName_TextChanged and never stored in the property set.
    ''' </summary>
    Public m_sThemeName As String
    ''' <summary>
    ''' Load unpacks these four sub-sets from m_pThemeProperties. UpdateProperties builds new
    ''' visibility, selection, legend and order sets rather than writing into these.
    ''' </summary>
    Dim m_pLayersVisibility As IPropertySet
    Dim m_pLayersSelection As IPropertySet
    Dim m_pLayersLegend As IPropertySet
    Dim m_pLayerOrder As IPropertySet
    Dim m_bSortLayers As Boolean
    Dim m_bManageLayerVisibility As Boolean
    ''' <summary>
    ''' UpdateProperties writes into this set in place under CustomText1 to CustomText4 and then
    ''' stores the same object in each new property set.
    ''' </summary>
    Dim m_pCustomTexts As IPropertySet
    ''' <summary>
    ''' Copied unchanged into every rebuilt property set.
    ''' </summary>
    Dim m_pCustomTextNames As IPropertySet
    ''' <summary>
    ''' 0 ignore, 1 manual extent, 2 bookmark, 3 map series, following the order of the four extent
    ''' option buttons in UpdateProperties.
    ''' </summary>
    Dim m_iThemeExtentOpt As Short
    ''' <summary>
    ''' Holds the combo box text, which can be the literal &lt;None&gt;.
    ''' </summary>
    Dim m_sBookMarkName As String
    ''' <summary>
    ''' If this geometry is empty, Load shows the map frame's current bounds in place of a stored
    ''' extent.
    ''' </summary>
    Dim m_pExtent As IEnvelope
    ''' <summary>
    ''' 0 copies each layer's current visibility, 1 starts its node unchecked and 2 starts it
    ''' checked when the trees are filled.
    ''' </summary>
    Dim m_iNewLayerOpt As Short
    Dim m_bInitializing As Boolean = True 'True when the form is showing and we don't want the events to fire
    Private Sub chkSortLayers_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSortLayers.CheckStateChanged

        'If checked allow sorting of layers
        If m_bInitializing Then Exit Sub

        Call UpdateProperties()

    End Sub
    Private Sub chkLayerVisibility_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLayerVisibility.CheckStateChanged

        'If checked the theme manages layer visibility
        If m_bInitializing Then Exit Sub

        Call UpdateProperties()

    End Sub
    Private Sub cmbBookMarks_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBookMarks.SelectedIndexChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub cmdAllOff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllOff.Click

        Dim i As Object
        Dim vCollection As Microsoft.VisualBasic.Collection
        Dim pNode As TreeNode

        ' The flattened list includes group members down to six levels. A VB Collection is
        ' 1-based, so the loop runs from 1 to Count.
        vCollection = MakeNodeCollection(tvwLayers.Nodes)

        For i = 1 To vCollection.Count
            pNode = vCollection(i)
            pNode.Checked = False
        Next

        ' Rebuilds the property set once, after every node holds its new state.
        UpdateProperties()

    End Sub
    Private Sub cmdAllOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllOn.Click

        Dim i As Object
        Dim vCollection As Microsoft.VisualBasic.Collection
        Dim pNode As TreeNode

        vCollection = MakeNodeCollection(tvwLayers.Nodes)

        For i = 1 To vCollection.Count
            pNode = vCollection(i)
            pNode.Checked = True
        Next

        UpdateProperties()

    End Sub
    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click

        Dim iActiveTab As Short

        ' Moves back one tab. Back is disabled on reaching index 0, so the index cannot go below
        ' 0. Setting SelectedIndex also raises SSTabThemeProps_SelectedIndexChanged, which applies
        ' the same button rules.
        iActiveTab = CShort(SSTabThemeProps.SelectedIndex)
        iActiveTab = iActiveTab - 1
        SSTabThemeProps.SelectedIndex = iActiveTab

        If iActiveTab <= 0 Then
            cmdBack.Enabled = False
            cmdNext.Enabled = True
        Else
            cmdBack.Enabled = True
            cmdNext.Enabled = True
        End If

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' Only this flag tells Cancel from OK. m_pThemeProperties still holds whatever
        ' UpdateProperties last built while the form was open.
        m_bOKClicked = False
        Me.Hide()
        Me.Close()

    End Sub
    Private Sub cmdCurrentExtent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCurrentExtent.Click

        'MapBounds is what is currently viewed, Extent is full extent
        Dim pEnv As IEnvelope

        pEnv = m_pMapFrame.MapBounds
        ' The pattern gives two decimals with thousands groups, so 1234567.891 becomes
        ' 1,234,567.89. Each assignment raises that box's TextChanged handler, which calls
        ' UpdateProperties.
        txtStartCoordX.Text = Format(pEnv.XMin, "#,###,##0.00")
        txtStartCoordY.Text = Format(pEnv.YMin, "#,###,##0.00")
        txtEndCoordX.Text = Format(pEnv.XMax, "#,###,##0.00")
        txtEndCoordY.Text = Format(pEnv.YMax, "#,###,##0.00")

    End Sub
    Private Sub cmdCurrentLayerOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCurrentLayerOrder.Click

        Dim i As Object
        Dim pLayer As ILayer
        Dim pMap As IMap

        ' Replaces the order tree with the map's top-level layers in their current order, without
        ' group members. This handler does not call UpdateProperties, so the new order reaches the
        ' property set at the next change that does.
        pMap = m_pMapFrame.Map

        tvwLayerOrder.Nodes.Clear()

        For i = 0 To pMap.LayerCount - 1
            pLayer = pMap.Layer(i)
            tvwLayerOrder.Nodes.Add(GetUniqueLayerID(pLayer), pLayer.Name)
        Next

        tvwLayerOrder.SelectedNode = tvwLayerOrder.Nodes.Item(0)

    End Sub
    Private Sub cmdCurrentLayerVisibility_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCurrentLayerVisibility.Click

        Dim i As Object
        Dim pNode As TreeNode
        Dim pNode2 As TreeNode
        Dim pNode3 As TreeNode
        Dim pNode4 As TreeNode
        Dim pNode5 As TreeNode
        Dim pLayer As ILayer
        Dim pMap As IMap
        Dim pNode6 As TreeNode

        ' Rebuilds tvwLayers from the live map. Each node, group members included, is checked only
        ' when its layer is visible now, whatever m_iNewLayerOpt says.
        pMap = m_pMapFrame.Map

        tvwLayers.Nodes.Clear()

        For i = 0 To pMap.LayerCount - 1

            pLayer = pMap.Layer(i)

            tvwLayers.Nodes.Add(GetUniqueLayerID(pLayer), pLayer.Name)
            ' The lookup by key works at the top level because the node with this key was just
            ' added there.
            tvwLayers.Nodes.Item(GetUniqueLayerID(pLayer)).Checked = pLayer.Visible

            If TypeOf pLayer Is IGroupLayer Then
                Call PopulateGroupLayerVisibility(pLayer, GetUniqueLayerID(pLayer))
            End If

        Next

        'Expand the tree
        For Each pNode In tvwLayers.Nodes
            ' Expands nested nodes down to six levels, the same depth that MakeNodeCollection
            ' walks.
            pNode.Expand()
            For Each pNode2 In pNode.Nodes
                pNode2.Expand()
                For Each pNode3 In pNode2.Nodes
                    pNode3.Expand()
                    For Each pNode4 In pNode3.Nodes
                        pNode4.Expand()
                        For Each pNode5 In pNode4.Nodes
                            pNode5.Expand()
                            For Each pNode6 In pNode5.Nodes
                                pNode6.Expand()
                            Next
                        Next
                    Next
                Next
            Next
        Next

        If tvwLayers.Nodes.Count > 0 Then
            tvwLayers.Nodes.Item(0).EnsureVisible()
        End If

        ' Stores the new check states in a fresh property set.
        Call UpdateProperties()

    End Sub
    Private Sub cmdDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDown.Click

        Dim iSelNodeIndex As Short
        Dim pMoveNode As TreeNode
        Dim pLayerOrder As IPropertySet
        Dim sMoveNodeName As String
        Dim sMoveNodeLongName As String
        Dim i As Object
        Dim j As Object
        Dim k As Object
        Dim pNode As TreeNode
        Dim pNode2 As TreeNode
        Dim pNode3 As TreeNode
        Dim pNode4 As TreeNode
        Dim pNode5 As TreeNode
        Dim pNode6 As TreeNode

        ' Exits when the selected node is already last, because there is no node below to swap
        ' with.
        If tvwLayerOrder.SelectedNode.Index >= tvwLayerOrder.Nodes.Count - 1 Then Exit Sub

        iSelNodeIndex = tvwLayerOrder.SelectedNode.Index

        ' The new order is built in a temporary PropertySet whose property names are the node
        ' keys, and the rebuild depends on GetAllProperties returning them in the order they were
        ' set. Example: nodes A, B, C with A selected at index 0. At i=0, A is skipped; at i=1, B
        ' is added and then A; at i=2, C is added. The result is B, A, C.
        pLayerOrder = New PropertySet
        sMoveNodeName = tvwLayerOrder.SelectedNode.Name
        sMoveNodeLongName = tvwLayerOrder.SelectedNode.Text

        For i = 0 To tvwLayerOrder.Nodes.Count - 1

            pMoveNode = tvwLayerOrder.Nodes.Item(i)

            ' The moved node is left out at its old position.
            If pMoveNode.Name <> sMoveNodeName Then pLayerOrder.SetProperty(pMoveNode.Name, pMoveNode.Text)

            ' The moved node goes right after the node that used to follow it.
            If i = iSelNodeIndex + 1 Then pLayerOrder.SetProperty(sMoveNodeName, sMoveNodeLongName)

        Next

        Call tvwLayerOrder.Nodes.Clear()

        'Add the treeview entries back in in the new order

        pLayerOrder.GetAllProperties(j, k)

        For i = 0 To pLayerOrder.Count - 1
            ' j holds the keys and k the display texts, both indexed from 0 and in step with each
            ' other.
            tvwLayerOrder.Nodes.Add(CStr(j(i)), CStr(k(i)))
        Next

        'Expand the tree
        For Each pNode In tvwLayerOrder.Nodes
            pNode.Expand()
            For Each pNode2 In pNode.Nodes
                pNode2.Expand()
                For Each pNode3 In pNode2.Nodes
                    pNode3.Expand()
                    For Each pNode4 In pNode3.Nodes
                        pNode4.Expand()
                        For Each pNode5 In pNode4.Nodes
                            pNode5.Expand()
                            For Each pNode6 In pNode5.Nodes
                                pNode6.Expand()
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' Keeps the moved node selected, so repeated clicks keep moving the same layer.
        tvwLayerOrder.SelectedNode = tvwLayerOrder.Nodes.Item(sMoveNodeName)

        tvwLayerOrder.Nodes.Item(sMoveNodeName).EnsureVisible()

        ' A node that started at Count-2 is now last, so Down is disabled. After a move down, Up
        ' is always possible.
        If iSelNodeIndex = tvwLayerOrder.Nodes.Count - 2 Then
            cmdDown.Enabled = False
            cmdUp.Enabled = True
        Else
            cmdDown.Enabled = True
            cmdUp.Enabled = True
        End If

        Call UpdateProperties()

    End Sub
    Private Sub cmdFullExtent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFullExtent.Click

        Dim pEnv As IEnvelope
        Dim pView As IActiveView

        pView = m_pMapFrame.Map
        ' The map is cast to IActiveView to read the full extent of its data, unlike the visible
        ' MapBounds that cmdCurrentExtent_Click uses.
        pEnv = pView.FullExtent
        txtStartCoordX.Text = Format(pEnv.XMin, "#,###,##0.00")
        txtStartCoordY.Text = Format(pEnv.YMin, "#,###,##0.00")
        txtEndCoordX.Text = Format(pEnv.XMax, "#,###,##0.00")
        txtEndCoordY.Text = Format(pEnv.YMax, "#,###,##0.00")

    End Sub
    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click

        Dim iActiveTab As Short

        ' Moves forward one tab. Next is disabled on the last tab, so the index cannot pass
        ' TabPages.Count - 1.
        iActiveTab = CShort(SSTabThemeProps.SelectedIndex)
        iActiveTab = iActiveTab + 1
        SSTabThemeProps.SelectedIndex = iActiveTab

        If iActiveTab >= (SSTabThemeProps.TabPages.Count - 1) Then
            cmdNext.Enabled = False
            cmdBack.Enabled = True
        Else
            cmdNext.Enabled = True
            cmdBack.Enabled = True
        End If

    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' Hide comes before Close. The caller finds the edited settings in the public fields.
        m_bOKClicked = True
        Me.Hide()
        Me.Close()

    End Sub
    Private Sub cmdUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUp.Click

        Dim iSelNodeIndex As Short
        Dim pMoveNode As TreeNode
        Dim pLayerOrder As IPropertySet
        Dim sMoveNodeName As String
        Dim sMoveNodeLongName As String
        Dim i As Object
        Dim j As Object
        Dim k As Object
        Dim pNode As TreeNode
        Dim pNode2 As TreeNode
        Dim pNode3 As TreeNode
        Dim pNode4 As TreeNode
        Dim pNode5 As TreeNode
        Dim pNode6 As TreeNode

        ' Exits on the first node, because there is nothing above it.
        If tvwLayerOrder.SelectedNode.Index <= 0 Then Exit Sub

        iSelNodeIndex = tvwLayerOrder.SelectedNode.Index

        ' Example: nodes A, B, C with C selected at index 2. At i=0, A is added; at i=1, C is
        ' added before B; at i=2, C is skipped. The result is A, C, B. As in cmdDown_Click, the
        ' order comes back through GetAllProperties.
        pLayerOrder = New PropertySet
        sMoveNodeName = tvwLayerOrder.SelectedNode.Name
        sMoveNodeLongName = tvwLayerOrder.SelectedNode.Text

        For i = 0 To tvwLayerOrder.Nodes.Count - 1

            ' This test runs before the node at position i is read, so the moved node is set ahead
            ' of the node that preceded it.
            If i = iSelNodeIndex - 1 Then pLayerOrder.SetProperty(sMoveNodeName, sMoveNodeLongName)

            pMoveNode = tvwLayerOrder.Nodes.Item(i)

            If pMoveNode.Name <> sMoveNodeName Then pLayerOrder.SetProperty(pMoveNode.Name, pMoveNode.Text)

        Next

        Call tvwLayerOrder.Nodes.Clear()

        'Add the treeview entries back in in the new order

        pLayerOrder.GetAllProperties(j, k)

        For i = 0 To pLayerOrder.Count - 1
            tvwLayerOrder.Nodes.Add(CStr(j(i)), CStr(k(i)))
        Next

        'Expand the tree
        For Each pNode In tvwLayerOrder.Nodes
            pNode.Expand()
            For Each pNode2 In pNode.Nodes
                pNode2.Expand()
                For Each pNode3 In pNode2.Nodes
                    pNode3.Expand()
                    For Each pNode4 In pNode3.Nodes
                        pNode4.Expand()
                        For Each pNode5 In pNode4.Nodes
                            pNode5.Expand()
                            For Each pNode6 In pNode5.Nodes
                                pNode6.Expand()
                            Next
                        Next
                    Next
                Next
            Next
        Next

        tvwLayerOrder.SelectedNode = tvwLayerOrder.Nodes.Item(sMoveNodeName)

        tvwLayerOrder.Nodes.Item(sMoveNodeName).EnsureVisible()

        ' A node that started at index 1 is now at the top, so Up is disabled. After a move up,
        ' Down is always possible.
        If iSelNodeIndex = 1 Then
            cmdUp.Enabled = False
            cmdDown.Enabled = True
        Else
            cmdUp.Enabled = True
            cmdDown.Enabled = True
        End If

        Call UpdateProperties()

    End Sub
    Private Sub frmThemeProperties_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Keeps every change handler from calling UpdateProperties while the controls are being
        ' filled from the stored set.
        m_bInitializing = True

        ' Every key here is read without a presence check, so the incoming set must contain all of
        ' them, including Version.
        m_pLayersVisibility = m_pThemeProperties.GetProperty("LayersVisibility")
        m_pLayersSelection = m_pThemeProperties.GetProperty("LayersSelection")
        m_pLayersLegend = m_pThemeProperties.GetProperty("LayersLegend")
        m_pLayerOrder = m_pThemeProperties.GetProperty("LayerOrder")

        m_pCustomTexts = m_pThemeProperties.GetProperty("CustomTexts")
        m_pCustomTextNames = m_pThemeProperties.GetProperty("CustomTextNames")

        m_iThemeExtentOpt = m_pThemeProperties.GetProperty("ThemeExtentOpt")
        m_sBookMarkName = m_pThemeProperties.GetProperty("BookMarkName")
        m_pExtent = m_pThemeProperties.GetProperty("Extent")

        m_iNewLayerOpt = m_pThemeProperties.GetProperty("NewLayerOpt")

        ' Sets saved by older versions lack later keys. Version 1 has neither SortLayers nor
        ' ManageLayerVisibility, and version 2 has only SortLayers, so a missing flag becomes
        ' True. A version below 1 matches no case, and both flags keep their default of False.
        Select Case CInt(m_pThemeProperties.GetProperty("Version"))
            Case 1
                m_bSortLayers = True
                m_bManageLayerVisibility = True
            Case 2
                m_bSortLayers = m_pThemeProperties.GetProperty("SortLayers")
                m_bManageLayerVisibility = True
            Case Is >= 3
                m_bSortLayers = m_pThemeProperties.GetProperty("SortLayers")
                m_bManageLayerVisibility = m_pThemeProperties.GetProperty("ManageLayerVisibility")
        End Select

        txtThemeName.Text = m_sThemeName

        'Note all layers can be turned on or off
        'A theme cannot change the order of layers in groups
        Call PopulateLayersTreeViews()

        Dim i As Object
        Dim sKey As String
        Dim bVis As Boolean
        Dim vKeys As Object
        Dim vValues As Object
        Dim pNode As TreeNode
        Dim pMapBookmarks As IMapBookmarks
        Dim pEnumSpatialBookmark As IEnumSpatialBookmark
        Dim pBookmark As ISpatialBookmark
        Dim bCurBookMarkFound As Boolean
        Dim pEnv As IEnvelope
        Dim pGeom As IGeometry

        ' Stored visibility overrides the check state that PopulateLayersTreeViews set from
        ' m_iNewLayerOpt. That option therefore only decides layers with no stored entry, such as
        ' layers added to the map after the theme was saved.
        If m_pLayersVisibility.Count > 0 Then
            Call m_pLayersVisibility.GetAllProperties(vKeys, vValues)

            'Set the current visibility
            For i = 0 To m_pLayersVisibility.Count - 1
                sKey = vKeys(i)

                bVis = vValues(i)

                ' For a key with no matching node, Find returns an empty array and indexing it
                ' raises an error. Resume Next skips that error and pNode stays Nothing. The
                ' handler stays active for the rest of this procedure.
                On Error Resume Next
                pNode = Nothing
                ' Passing True makes Find search nested group nodes as well as top-level ones.
                pNode = tvwLayers.Nodes.Find(sKey, True)(0)
                If Not pNode Is Nothing Then pNode.Checked = bVis

            Next
        End If

        'Manage Layer Visibility
        If m_bManageLayerVisibility Then
            chkLayerVisibility.CheckState = CheckState.Checked
        Else
            chkLayerVisibility.CheckState = CheckState.Unchecked
        End If

        'Sort Layers
        If m_bSortLayers Then
            chkSortLayers.CheckState = CheckState.Checked
        Else
            chkSortLayers.CheckState = CheckState.Unchecked
        End If

        ' The value 3, which UpdateProperties writes for the map-series option, matches none of
        ' these branches, so the option buttons keep their state from the form designer.
        If m_iThemeExtentOpt = 0 Then
            optExtentIgnore.Checked = True
            optExtentManual.Checked = False
            optExtentBookmark.Checked = False
            optExtentMapSeries.Checked = False

        ElseIf m_iThemeExtentOpt = 1 Then
            optExtentIgnore.Checked = False
            optExtentManual.Checked = True
            optExtentBookmark.Checked = False
            optExtentMapSeries.Checked = False
        ElseIf m_iThemeExtentOpt = 2 Then
            optExtentIgnore.Checked = False
            optExtentManual.Checked = False
            optExtentBookmark.Checked = True
            optExtentMapSeries.Checked = False
        End If

        ' The envelope is read through IGeometry to test IsEmpty.
        pGeom = m_pExtent
        If pGeom.IsEmpty Then
            'New grouplayer
            pEnv = m_pMapFrame.MapBounds
            txtStartCoordX.Text = Format(pEnv.XMin, "#,###,##0.00")
            txtStartCoordY.Text = Format(pEnv.YMin, "#,###,##0.00")
            txtEndCoordX.Text = Format(pEnv.XMax, "#,###,##0.00")
            txtEndCoordY.Text = Format(pEnv.YMax, "#,###,##0.00")
        Else
            txtStartCoordX.Text = Format(m_pExtent.XMin, "#,###,##0.00")
            txtStartCoordY.Text = Format(m_pExtent.YMin, "#,###,##0.00")
            txtEndCoordX.Text = Format(m_pExtent.XMax, "#,###,##0.00")
            txtEndCoordY.Text = Format(m_pExtent.YMax, "#,###,##0.00")
        End If

        'Populate with any bookmarks
        cmbBookMarks.Items.Clear()
        ' <None> is always the first item and the fallback selection.
        cmbBookMarks.Items.Add("<None>")

        'Map an bookmarks
        pMapBookmarks = m_pMapFrame.Map
        pEnumSpatialBookmark = pMapBookmarks.Bookmarks
        pEnumSpatialBookmark.Reset()
        pBookmark = pEnumSpatialBookmark.Next


        bCurBookMarkFound = False

        ' Lists every bookmark name and notes whether the stored name is still among them. A
        ' stored name that no longer matches any bookmark falls back to <None>.
        Do While Not pBookmark Is Nothing
            Call Me.cmbBookMarks.Items.Add(pBookmark.Name)
            If pBookmark.Name = m_sBookMarkName Then
                bCurBookMarkFound = True
            End If
            pBookmark = pEnumSpatialBookmark.Next
        Loop

        If bCurBookMarkFound Then
            cmbBookMarks.Text = m_sBookMarkName
        Else
            cmbBookMarks.Text = "<None>"
        End If

        ' Only these four fixed keys are read from the custom text set.
        txtCustomText1.Text = m_pCustomTexts.GetProperty("CustomText1")
        txtCustomText2.Text = m_pCustomTexts.GetProperty("CustomText2")
        txtCustomText3.Text = m_pCustomTexts.GetProperty("CustomText3")
        txtCustomText4.Text = m_pCustomTexts.GetProperty("CustomText4")

        'New layers added to the data frame
        If m_iNewLayerOpt = 0 Then
            optNewLayersIgnore.Checked = True
            optNewLayersOff.Checked = False
            optNewLayersOn.Checked = False
        ElseIf m_iNewLayerOpt = 1 Then
            optNewLayersIgnore.Checked = False
            optNewLayersOff.Checked = True
            optNewLayersOn.Checked = False
        ElseIf m_iNewLayerOpt = 2 Then
            optNewLayersIgnore.Checked = False
            optNewLayersOff.Checked = False
            optNewLayersOn.Checked = True
        End If

        ' The dialog starts on the first tab with Back disabled.
        SSTabThemeProps.SelectedIndex = 0

        cmdBack.Enabled = False
        cmdNext.Enabled = True

        m_bOKClicked = False

        ' Initialization ends only after every control is filled. The UpdateProperties call that
        ' follows replaces m_pThemeProperties with a version 3 set built from the controls, so
        ' even an untouched dialog returns the current layout.
        m_bInitializing = False

        Call UpdateProperties()

    End Sub
    Private Sub PopulateLayersTreeViews()

        'Note all layers can be turned on or off
        'A theme cannot change the order of layers in groups
        Dim i As Object
        Dim pLayer As ILayer
        Dim pMap As IMap
        Dim pNode As TreeNode
        Dim pNode2 As TreeNode
        Dim pNode3 As TreeNode
        Dim pNode4 As TreeNode
        Dim pNode5 As TreeNode
        Dim pNode6 As TreeNode

        ' Fills tvwLayers with the whole layer hierarchy and tvwLayerOrder with top-level layers
        ' only. Both trees use the GetUniqueLayerID value as the node key.
        pMap = m_pMapFrame.Map

        tvwLayers.Nodes.Clear()
        tvwLayerOrder.Nodes.Clear()

        'Add the items to the treeview controls
        For i = 0 To pMap.LayerCount - 1

            pLayer = pMap.Layer(i)
            ' A layer whose ID is empty gets no node in either tree, and neither do its members.
            If Len(GetUniqueLayerID(pLayer)) > 0 Then
                tvwLayers.Nodes.Add(GetUniqueLayerID(pLayer), pLayer.Name)
                tvwLayerOrder.Nodes.Add(GetUniqueLayerID(pLayer), pLayer.Name)
                ' Sets the starting check state from the new-layer option. Load later overwrites
                ' it for every layer found in the stored visibility set.
                If m_iNewLayerOpt = 0 Then
                    tvwLayers.Nodes.Item(GetUniqueLayerID(pLayer)).Checked = pLayer.Visible
                ElseIf m_iNewLayerOpt = 1 Then
                    tvwLayers.Nodes.Item(GetUniqueLayerID(pLayer)).Checked = False
                ElseIf m_iNewLayerOpt = 2 Then
                    tvwLayers.Nodes.Item(GetUniqueLayerID(pLayer)).Checked = True
                End If

                ' Only tvwLayers receives group members. tvwLayerOrder stays flat, so the layers
                ' inside a group can't be reordered.
                If TypeOf pLayer Is IGroupLayer Then
                    Call PopulateGroupLayerLayers(pLayer, GetUniqueLayerID(pLayer))
                End If

            End If

        Next

        'Expand the tree
        For Each pNode In tvwLayers.Nodes
            pNode.Expand()
            For Each pNode2 In pNode.Nodes
                pNode2.Expand()
                For Each pNode3 In pNode2.Nodes
                    pNode3.Expand()
                    For Each pNode4 In pNode3.Nodes
                        pNode4.Expand()
                        For Each pNode5 In pNode4.Nodes
                            pNode5.Expand()
                            For Each pNode6 In pNode5.Nodes
                                pNode6.Expand()
                            Next
                        Next
                    Next
                Next
            Next
        Next

        For Each pNode In tvwLayerOrder.Nodes
            pNode.Expand()
            For Each pNode2 In pNode.Nodes
                pNode2.Expand()
                For Each pNode3 In pNode2.Nodes
                    pNode3.Expand()
                    For Each pNode4 In pNode3.Nodes
                        pNode4.Expand()
                        For Each pNode5 In pNode4.Nodes
                            pNode5.Expand()
                            For Each pNode6 In pNode5.Nodes
                                pNode6.Expand()
                            Next
                        Next
                    Next
                Next
            Next
        Next

        If tvwLayers.Nodes.Count > 0 Then
            tvwLayers.Nodes.Item(0).EnsureVisible()
        End If

        If tvwLayerOrder.Nodes.Count > 0 Then
            tvwLayerOrder.Nodes.Item(0).EnsureVisible()
        End If

        If tvwLayerOrder.Nodes.Count > 0 Then
            tvwLayerOrder.SelectedNode = tvwLayerOrder.Nodes.Item(0)
        End If

        ' Selection starts at the top, so Up is off. Down is on only when a second node exists
        ' below it.
        If tvwLayerOrder.Nodes.Count > 1 Then
            cmdUp.Enabled = False
            cmdDown.Enabled = True
        Else
            cmdUp.Enabled = False
            cmdDown.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Adds a group's members under the node keyed BaseKey and calls itself for nested groups,
    ''' using the same empty-ID filter and new-layer check rule as PopulateLayersTreeViews. Find
    ''' searches the whole tree and takes the first match, so placing each member under the right
    ''' parent depends on keys being unique at every level.
    ''' </summary>
    Private Sub PopulateGroupLayerLayers(ByRef pLayer As ILayer, ByRef BaseKey As String)

        Dim i As Object
        Dim pCLayer As ICompositeLayer
        Dim pChildLayer As ILayer

        pCLayer = pLayer

        For i = 0 To pCLayer.Count - 1

            pChildLayer = pCLayer.Layer(i)

            If Len(GetUniqueLayerID(pChildLayer)) > 0 Then
                tvwLayers.Nodes.Find(BaseKey, True)(0).Nodes.Add(GetUniqueLayerID(pChildLayer), pChildLayer.Name)

                If m_iNewLayerOpt = 0 Then
                    tvwLayers.Nodes.Find(GetUniqueLayerID(pChildLayer), True)(0).Checked = pChildLayer.Visible
                ElseIf m_iNewLayerOpt = 1 Then
                    tvwLayers.Nodes.Find(GetUniqueLayerID(pChildLayer), True)(0).Checked = False
                ElseIf m_iNewLayerOpt = 2 Then
                    tvwLayers.Nodes.Find(GetUniqueLayerID(pChildLayer), True)(0).Checked = True
                End If

                If TypeOf pChildLayer Is IGroupLayer Then
                    Call PopulateGroupLayerLayers(pChildLayer, GetUniqueLayerID(pChildLayer))
                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Same recursion as PopulateGroupLayerLayers, used by cmdCurrentLayerVisibility_Click. It has
    ''' no empty-ID filter and always checks a node by its layer's current visibility.
    ''' </summary>
    Private Sub PopulateGroupLayerVisibility(ByRef pLayer As ILayer, ByRef BaseKey As String)

        Dim i As Object
        Dim pCLayer As ICompositeLayer
        Dim pChildLayer As ILayer

        pCLayer = pLayer

        For i = 0 To pCLayer.Count - 1

            pChildLayer = pCLayer.Layer(i)

            tvwLayers.Nodes.Find(BaseKey, True)(0).Nodes.Add(GetUniqueLayerID(pChildLayer), pChildLayer.Name)
            tvwLayers.Nodes.Find(GetUniqueLayerID(pChildLayer), True)(0).Checked = pChildLayer.Visible

            If TypeOf pChildLayer Is IGroupLayer Then
                Call PopulateGroupLayerVisibility(pChildLayer, GetUniqueLayerID(pChildLayer))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Clears the references taken in Load. m_pThemeProperties, m_pMapFrame and m_sThemeName stay
    ''' set so the caller can still read them after closing.
    ''' </summary>
    Private Sub frmThemeProperties_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        'Dereference objects

        m_pLayersVisibility = Nothing
        m_pLayersSelection = Nothing
        m_pLayersLegend = Nothing
        m_pLayerOrder = Nothing
        m_pCustomTexts = Nothing
        m_pCustomTextNames = Nothing
        m_pExtent = Nothing

    End Sub
    ''' <summary>
    ''' One switch between option buttons raises CheckedChanged twice, once for the button turned
    ''' off and once for the one turned on. Only the checked sender goes on, so UpdateProperties
    ''' runs once per switch. eventSender.Checked is resolved late-bound.
    ''' </summary>
    Private Sub optExtent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optExtentIgnore.CheckedChanged, optExtentManual.CheckedChanged, optExtentBookmark.CheckedChanged, optExtentMapSeries.CheckedChanged

        If eventSender.Checked Then
            If m_bInitializing Then Exit Sub
            Call UpdateProperties()
        End If

    End Sub
    ''' <summary>
    ''' Same once-per-switch pattern as optExtent_CheckedChanged, for the three new-layer options.
    ''' </summary>
    Private Sub optNewLayers_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNewLayersIgnore.CheckedChanged, optNewLayersOff.CheckedChanged, optNewLayersOn.CheckedChanged

        If eventSender.Checked Then
            If m_bInitializing Then Exit Sub
            Call UpdateProperties()
        End If

    End Sub
    ''' <summary>
    ''' Sets Back and Next from the tab position alone, so a tab picked directly by the user gets
    ''' the same button states as one reached with the buttons.
    ''' </summary>
    Private Sub SSTabThemeProps_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTabThemeProps.SelectedIndexChanged

        Static iPrevTab As Short = CShort(SSTabThemeProps.SelectedIndex)
        Dim iActiveTab As Short

        iActiveTab = CShort(SSTabThemeProps.SelectedIndex)

        If iActiveTab >= (SSTabThemeProps.TabPages.Count - 1) Then
            cmdNext.Enabled = False
            cmdBack.Enabled = True
        ElseIf iActiveTab <= 0 Then
            cmdNext.Enabled = True
            cmdBack.Enabled = False
        Else
            cmdNext.Enabled = True
            cmdBack.Enabled = True
        End If

        iPrevTab = CShort(SSTabThemeProps.SelectedIndex)

    End Sub
    ''' <summary>
    ''' Enables Up and Down from the selected node's position in the flat order tree. The first node
    ''' disables Up and the last node disables Down.
    ''' </summary>
    Private Sub tvwLayerOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwLayerOrder.Click

        If m_bInitializing Then Exit Sub

        If tvwLayerOrder.SelectedNode.Index = 0 Then
            cmdUp.Enabled = False
        Else
            cmdUp.Enabled = True
        End If

        If tvwLayerOrder.SelectedNode.Index = tvwLayerOrder.Nodes.Count - 1 Then
            cmdDown.Enabled = False
        Else
            cmdDown.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' UpdateProperties reads only node names from the order tree, so a check mark here changes no
    ''' stored value and just rebuilds the set.
    ''' </summary>
    Private Sub tvwLayerOrder_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayerOrder.AfterCheck

        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    ''' <summary>
    ''' Every check change in the layer tree rebuilds the property set, including changes made in
    ''' code after Load.
    ''' </summary>
    Private Sub tvwLayers_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayers.AfterCheck

        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    ''' <summary>
    ''' Each of the four custom text boxes rewrites its key in m_pCustomTexts through
    ''' UpdateProperties on every keystroke.
    ''' </summary>
    Private Sub txtCustomText1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomText1.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtCustomText2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomText2.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtCustomText3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomText3.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtCustomText4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomText4.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    ''' <summary>
    ''' UpdateProperties parses the coordinate text on every change, so partial input has to parse.
    ''' An empty box or a lone minus sign counts as 0 there.
    ''' </summary>
    Private Sub txtEndCoordX_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEndCoordX.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtEndCoordX_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEndCoordX.KeyPress

        ' Character codes 48 to 57 are the digits, 46 is the period and 45 is the minus sign.
        Dim keyascii As Short = Asc(eventArgs.KeyChar)

        ' Only digits, the period, a leading minus sign and backspace get through, and a second
        ' period is dropped. Example: with "12.5" in the box, a typed "." is rejected.
        If (keyascii < 48 Or keyascii > 57) And keyascii <> 46 And keyascii <> 45 And Chr(keyascii) <> vbBack Then
            keyascii = 0
        ElseIf keyascii = 46 Then
            If InStr(txtEndCoordX.Text, ".") > 0 Then
                keyascii = 0
            End If
        ElseIf keyascii = 45 Then
            ' A minus sign is refused if the box already has one or the caret is not at position
            ' 0. Example: with "5" in the box and the caret after it, SelectionStart is 1, so "-"
            ' is rejected.
            If InStr(txtEndCoordX.Text, "-") > 0 Or txtEndCoordX.SelectionStart > 0 Then
                keyascii = 0
            End If
        End If
        ' Replacing the key with Chr(0) and setting Handled keeps the rejected character out of
        ' the box.
        eventArgs.KeyChar = Chr(keyascii)
        If (keyascii = 0) Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txtEndCoordY_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEndCoordY.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtEndCoordY_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEndCoordY.KeyPress

        ' Same key filter as txtEndCoordX_KeyPress, applied to the Y maximum.
        Dim keyascii As Short = Asc(eventArgs.KeyChar)

        If (keyascii < 48 Or keyascii > 57) And keyascii <> 46 And keyascii <> 45 And Chr(keyascii) <> vbBack Then
            keyascii = 0
        ElseIf keyascii = 46 Then
            If InStr(txtEndCoordY.Text, ".") > 0 Then
                keyascii = 0
            End If
        ElseIf keyascii = 45 Then
            If InStr(txtEndCoordY.Text, "-") > 0 Or txtEndCoordY.SelectionStart > 0 Then
                keyascii = 0
            End If
        End If

        eventArgs.KeyChar = Chr(keyascii)
        If (keyascii = 0) Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txtStartCoordX_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStartCoordX.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtStartCoordX_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtStartCoordX.KeyPress

        ' Same key filter as txtEndCoordX_KeyPress, applied to the X minimum.
        Dim keyascii As Short = Asc(eventArgs.KeyChar)

        If (keyascii < 48 Or keyascii > 57) And keyascii <> 46 And keyascii <> 45 And Chr(keyascii) <> vbBack Then
            keyascii = 0
        ElseIf keyascii = 46 Then
            If InStr(txtStartCoordX.Text, ".") > 0 Then
                keyascii = 0
            End If
        ElseIf keyascii = 45 Then
            If InStr(txtStartCoordX.Text, "-") > 0 Or txtStartCoordX.SelectionStart > 0 Then
                keyascii = 0
            End If
        End If
        eventArgs.KeyChar = Chr(keyascii)
        If (keyascii = 0) Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txtStartCoordY_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStartCoordY.TextChanged

        If m_bInitializing Then Exit Sub

        UpdateProperties()

    End Sub
    Private Sub txtStartCoordY_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtStartCoordY.KeyPress

        ' Same key filter as txtEndCoordX_KeyPress, applied to the Y minimum.
        Dim keyascii As Short = Asc(eventArgs.KeyChar)

        If (keyascii < 48 Or keyascii > 57) And keyascii <> 46 And keyascii <> 45 And Chr(keyascii) <> vbBack Then
            keyascii = 0
        ElseIf keyascii = 46 Then
            If InStr(txtStartCoordY.Text, ".") > 0 Then
                keyascii = 0
            End If
        ElseIf keyascii = 45 Then
            If InStr(txtStartCoordY.Text, "-") > 0 Or txtStartCoordY.SelectionStart > 0 Then
                keyascii = 0
            End If
        End If
        eventArgs.KeyChar = Chr(keyascii)
        If (keyascii = 0) Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txtThemeName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThemeName.TextChanged

        ' The theme name is kept outside the property set, so this handler updates the field
        ' directly and does not call UpdateProperties.
        If m_bInitializing Then Exit Sub

        m_sThemeName = txtThemeName.Text

    End Sub
    ''' <summary>
    ''' Rebuilds the whole theme property set from the current controls and assigns it to
    ''' m_pThemeProperties. No new set is merged with the previous one, except that the custom text
    ''' and text name sets are carried over as the same objects.
    ''' </summary>
    Private Sub UpdateProperties()

        'Populate the property set with values

        Dim i As Object
        Dim vCollection As Microsoft.VisualBasic.Collection
        Dim pNode As TreeNode
        Dim pEnv As IEnvelope
        Dim pThemeProps As IPropertySet
        Dim dXMin As Double
        Dim dYMin As Double
        Dim dXMax As Double
        Dim dYMax As Double
        Dim pLayersVisibility As IPropertySet
        Dim pLayersSelection As IPropertySet
        Dim pLayersLegend As IPropertySet
        Dim pLayerOrder As IPropertySet

        ' Skipped during Load, so the incoming set isn't replaced until every control holds its
        ' loaded value.
        If m_bInitializing Then Exit Sub

        pThemeProps = New PropertySet

        'Make the new property set

        'Layers visibility
        pLayersVisibility = New PropertySet

        ' Keys are node names, which are layer IDs, and values are check states. Group members
        ' down to six levels are included.
        vCollection = MakeNodeCollection(tvwLayers.Nodes)
        For i = 1 To vCollection.Count
            pNode = vCollection(i)
            pLayersVisibility.SetProperty(pNode.Name, pNode.Checked)
        Next

        ' The selection and legend sets are written empty on every rebuild, whatever was loaded.
        pLayersSelection = New PropertySet
        pLayersLegend = New PropertySet

        'Sort the layers
        m_bSortLayers = (chkSortLayers.CheckState = CheckState.Checked)
        m_bManageLayerVisibility = (chkLayerVisibility.CheckState = CheckState.Checked)

        'Layer order
        pLayerOrder = New PropertySet
        vCollection = MakeNodeCollection(tvwLayerOrder.Nodes)

        For i = 1 To vCollection.Count
            pNode = vCollection(i)
            ' Order is kept by insertion, with each ID used as both name and value, so the display
            ' text is not stored.
            pLayerOrder.SetProperty(pNode.Name, pNode.Name)
        Next

        'Custom Texts
        m_pCustomTexts.SetProperty("CustomText1", txtCustomText1.Text)
        m_pCustomTexts.SetProperty("CustomText2", txtCustomText2.Text)
        m_pCustomTexts.SetProperty("CustomText3", txtCustomText3.Text)
        m_pCustomTexts.SetProperty("CustomText4", txtCustomText4.Text)

        'Extent
        If optExtentIgnore.Checked Then
            ' If no extent option is checked, none of these branches runs and the previous
            ' m_iThemeExtentOpt is kept.
            m_iThemeExtentOpt = 0
        ElseIf optExtentManual.Checked Then
            m_iThemeExtentOpt = 1
        ElseIf optExtentBookmark.Checked Then
            m_iThemeExtentOpt = 2
        ElseIf optExtentMapSeries.Checked Then
            m_iThemeExtentOpt = 3
        End If

        'Extent bookmark
        m_sBookMarkName = cmbBookMarks.Text

        'Current Extent
        If Len(txtStartCoordX.Text) = 0 Or txtStartCoordX.Text = "-" Then
            dXMin = 0
        Else
            ' An empty box, or one holding only the minus sign, counts as 0. CDbl parses with the current culture, so group separators
            ' are accepted.
            dXMin = CDbl(txtStartCoordX.Text)
        End If

        ' Same empty-or-minus rule as the start X box.
        If Len(txtStartCoordY.Text) = 0 Or txtStartCoordY.Text = "-" Then
            dYMin = 0
        Else
            dYMin = CDbl(txtStartCoordY.Text)
        End If

        If Len(txtEndCoordX.Text) = 0 Or txtEndCoordX.Text = "-" Then
            dXMax = 0
        Else
            dXMax = CDbl(txtEndCoordX.Text)
        End If

        If Len(txtEndCoordY.Text) = 0 Or txtEndCoordY.Text = "-" Then
            dYMax = 0
        Else
            dYMax = CDbl(txtEndCoordY.Text)
        End If

        ' The four numbers are stored as typed, even when a start is larger than its end. For
        ' example, start X 500 and end X 100 give XMin 500 and XMax 100.
        pEnv = New Envelope
        pEnv.XMin = dXMin
        pEnv.XMax = dXMax
        pEnv.YMin = dYMin
        pEnv.YMax = dYMax

        'New Layer Option
        If optNewLayersIgnore.Checked Then
            ' As with the extent option, if no button is checked the previous value is kept.
            m_iNewLayerOpt = 0
        ElseIf optNewLayersOff.Checked Then
            m_iNewLayerOpt = 1
        ElseIf optNewLayersOn.Checked Then
            m_iNewLayerOpt = 2
        End If

        pThemeProps.SetProperty("LayersVisibility", pLayersVisibility)
        pThemeProps.SetProperty("LayersSelection", pLayersSelection)
        pThemeProps.SetProperty("LayersLegend", pLayersLegend)
        pThemeProps.SetProperty("ManageLayerVisibility", m_bManageLayerVisibility)
        pThemeProps.SetProperty("SortLayers", m_bSortLayers)
        pThemeProps.SetProperty("LayerOrder", pLayerOrder)
        pThemeProps.SetProperty("CustomTexts", m_pCustomTexts)
        pThemeProps.SetProperty("CustomTextNames", m_pCustomTextNames)
        pThemeProps.SetProperty("ThemeExtentOpt", m_iThemeExtentOpt)
        pThemeProps.SetProperty("BookMarkName", m_sBookMarkName)
        pThemeProps.SetProperty("Extent", pEnv)
        pThemeProps.SetProperty("NewLayerOpt", m_iNewLayerOpt)
        ' Version 3 signals that both SortLayers and ManageLayerVisibility are present, and Load's
        ' version switch reads both of them back.
        pThemeProps.SetProperty("Version", 3)
        ' From here on the field refers to the newly built set rather than the set the caller
        ' assigned.
        m_pThemeProperties = pThemeProps

    End Sub
    ''' <summary>
    ''' Flattens a tree into a 1-based Collection in pre-order, each parent before its children,
    ''' down to six levels; deeper nodes are left out. Example: group G with members a and b,
    ''' followed by layer L, gives G, a, b, L.
    ''' </summary>
    Private Function MakeNodeCollection(ByVal Nodes As TreeNodeCollection) As Microsoft.VisualBasic.Collection

        'Flatten the tree (up to six levels) into a collection
        Dim pNode As TreeNode
        Dim pNode2 As TreeNode
        Dim vCollection As New Microsoft.VisualBasic.Collection
        Dim pNode3 As TreeNode
        Dim pNode4 As TreeNode
        Dim pNode5 As TreeNode
        Dim pNode6 As TreeNode

        For Each pNode In Nodes
            vCollection.Add(pNode)
            For Each pNode2 In pNode.Nodes
                vCollection.Add(pNode2)
                For Each pNode3 In pNode2.Nodes
                    vCollection.Add(pNode3)
                    For Each pNode4 In pNode3.Nodes
                        vCollection.Add(pNode4)
                        For Each pNode5 In pNode4.Nodes
                            vCollection.Add(pNode5)
                            For Each pNode6 In pNode5.Nodes
                                vCollection.Add(pNode6)
                            Next
                        Next
                    Next
                Next
            Next
        Next

        MakeNodeCollection = vCollection

    End Function

End Class
