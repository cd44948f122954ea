' Lets the user choose which pages of the active map series layout or map book to print, and on OK
' hands them to General_Functions.g_sPageListString as a compact list such as 1-3,5. Load reads
' the active layout key and type from the DormeNia manager, copies the matching branch of that
' manager's tree into tvwLayouts and, for a book, fills the section combos. The section, template
' and frame combos then cascade, each one filling the next, and both tabs share m_pTemplateKeys,
' m_pMapSeriesFrames and m_pMapSeriesFrame. Pages are added or removed in three ways: by checking
' tree nodes, by double-clicking index features in MapControl1, or by a selection, query or
' intersect on the index layer. Each way writes zero-padded numbers into lstSorter through
' UpdateListBasedOnNode or UpdateListBasedOnKey, and UpdatePageListString turns lstSorter into
' txtPageList. m_bInitializing keeps tvwLayouts_AfterCheck from reacting while Load and the check
' cascade set check marks.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework

''' <summary>
''' Dialog whose state lives in the fields below; once the form closes, only the page list written
''' by cmdOK_Click remains.
''' </summary>
Friend Class frmSelectPages
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Running application, obtained at load through AppRef; supplies the open document and the
	''' window handle for the query dialog.
	''' </summary>
	Private m_pApp As IApplication
	''' <summary>
	''' While True, tvwLayouts_AfterCheck and tvwLayouts_NodeMouseClick return at once. It is set
	''' during Load and while AfterCheck cascades check marks, so changes made by code don't
	''' re-enter the handler.
	''' </summary>
	Private m_bInitializing As Boolean = True

	''' <summary>
	''' Supplies the layouts tree, the active key and type, whether series pages appear as tree
	''' nodes, and the highest page number that does.
	''' </summary>
	Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
	''' <summary>
	''' Answers section, template, page count and starting page questions for a book by key; the
	''' combos that use it are enabled only in SectionTemplate mode.
	''' </summary>
	Private m_pBookLayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
	''' <summary>
	''' Gives the page count of a series layout by key, for UpdateListBasedOnKey in SeriesLayout
	''' mode.
	''' </summary>
	Private m_pSeriesLayoutManager As BriteZa.FENDEVEXSeriesLayoutManager
	''' <summary>
	''' Works on one map frame at a time through Reset and SetMapFrame. Its IndexLayer and
	''' GetPageNumber answer for whichever frame was set last, by either frame combo or by the map
	''' double-click.
	''' </summary>
	Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager

	''' <summary>
	''' Key of the active layout; in series mode it is also the root of the copied tree and the
	''' prefix of every copied node name.
	''' </summary>
	Private m_sActiveKey As String
	''' <summary>
	''' "SeriesLayout" or "SectionTemplate" for the two modes this form fills; any other value
	''' leaves the tree empty.
	''' </summary>
	Private m_sActiveType As String
	''' <summary>
	''' Book holding the active template; it roots the copied tree in SectionTemplate mode.
	''' </summary>
	Private m_sBookKey As String
	''' <summary>
	''' Template whose pages are picked. Page node names are this key followed by "Page" and the
	''' number, so key T with page 4 gives "TPage4".
	''' </summary>
	Private m_sTemplateKey As String

	''' <summary>
	''' Section keys of the book, 1-based, in the same order as the section combos after their
	''' "&lt;None&gt;" entry, so combo index n maps to item n.
	''' </summary>
	Private m_pSectionKeys As Collection
	''' <summary>
	''' Template keys of every section in the book; used to tell template nodes apart from page
	''' nodes.
	''' </summary>
	Private m_pAllTemplateKeys As Collection
	''' <summary>
	''' Template keys of the section picked last in either section combo; template combo index n
	''' maps to item n.
	''' </summary>
	Private m_pTemplateKeys As Collection
	''' <summary>
	''' Map frames of the template picked last that the series manager accepts; refilled by
	''' GetMapSeriesFrames and searched by element name.
	''' </summary>
	Private m_pMapSeriesFrames As Collection

	''' <summary>
	''' Frame chosen last in either frame combo; the intersect layer lookup and the additional
	''' layers list read its map.
	''' </summary>
	Private m_pMapSeriesFrame As IMapFrame

	''' <summary>
	''' Copies into tvwLayouts every node of the manager's tree, up to six levels deep, whose name
	''' equals or contains the root key, compared without case. The root key is the active key in
	''' series mode and the book key in section mode. A node with an equal name becomes a root; a
	''' node whose name contains the key goes under the copy of its parent, found by name. The
	''' nested loops visit each parent before its children, which puts the parent copy in place
	''' first.
	''' </summary>
	Private Sub RefreshTreeView()
		Dim pTopNode As System.Windows.Forms.TreeNode
		Dim pLevel1Node As System.Windows.Forms.TreeNode
		Dim pLevel2Node As System.Windows.Forms.TreeNode
		Dim pLevel3Node As System.Windows.Forms.TreeNode

		Dim pNodes As System.Windows.Forms.TreeNodeCollection
		pNodes = m_pTOCLayoutsManager.TreeNodes

		' Cleared first, so the copy never stacks on earlier nodes.
		tvwLayouts.Nodes.Clear()

		Dim pLevel4Node2 As System.Windows.Forms.TreeNode
		Dim pLevel5Node As System.Windows.Forms.TreeNode

		For Each pTopNode In pNodes
			If m_sActiveType = "SeriesLayout" Then
				With pTopNode
					If .Name = m_sActiveKey Then
						tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
					ElseIf InStr(1, .Name, m_sActiveKey, CompareMethod.Text) > 0 Then
						' Find searches the whole copied tree, including children; (0) takes the
						' first node with the parent's name.
						tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
					End If
				End With
			ElseIf m_sActiveType = "SectionTemplate" Then
				With pTopNode
					If .Name = m_sBookKey Then
						tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
					ElseIf InStr(1, .Name, m_sBookKey, CompareMethod.Text) > 0 Then
						tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
					End If
				End With
			End If

			For Each pLevel1Node In pTopNode.Nodes
				If m_sActiveType = "SeriesLayout" Then
					With pLevel1Node
						If .Name = m_sActiveKey Then
							tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
						ElseIf InStr(1, .Name, m_sActiveKey, CompareMethod.Text) > 0 Then
							tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
						End If
					End With
				ElseIf m_sActiveType = "SectionTemplate" Then
					With pLevel1Node
						If .Name = m_sBookKey Then
							tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
						ElseIf InStr(1, .Name, m_sBookKey, CompareMethod.Text) > 0 Then
							tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
						End If
					End With
				End If

				For Each pLevel2Node In pLevel1Node.Nodes
					If m_sActiveType = "SeriesLayout" Then
						With pLevel2Node
							If .Name = m_sActiveKey Then
								tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
							ElseIf InStr(1, .Name, m_sActiveKey, CompareMethod.Text) > 0 Then
								tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
							End If
						End With
					ElseIf m_sActiveType = "SectionTemplate" Then
						With pLevel2Node
							If .Name = m_sBookKey Then
								tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
							ElseIf InStr(1, .Name, m_sBookKey, CompareMethod.Text) > 0 Then
								tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
							End If
						End With
					End If

					For Each pLevel3Node In pLevel2Node.Nodes
						If m_sActiveType = "SeriesLayout" Then
							With pLevel3Node
								If .Name = m_sActiveKey Then
									tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
								ElseIf InStr(1, .Name, m_sActiveKey, CompareMethod.Text) > 0 Then
									tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
								End If
							End With
						ElseIf m_sActiveType = "SectionTemplate" Then
							With pLevel3Node
								If .Name = m_sBookKey Then
									tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
								ElseIf InStr(1, .Name, m_sBookKey, CompareMethod.Text) > 0 Then
									tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
								End If
							End With
						End If

						For Each pLevel4Node2 In pLevel3Node.Nodes
							If m_sActiveType = "SeriesLayout" Then
								With pLevel4Node2
									If .Name = m_sActiveKey Then
										tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
									ElseIf InStr(1, .Name, m_sActiveKey, CompareMethod.Text) > 0 Then
										tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
									End If
								End With
							ElseIf m_sActiveType = "SectionTemplate" Then
								With pLevel4Node2
									If .Name = m_sBookKey Then
										tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
									ElseIf InStr(1, .Name, m_sBookKey, CompareMethod.Text) > 0 Then
										tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
									End If
								End With
							End If

							For Each pLevel5Node In pLevel4Node2.Nodes
								If m_sActiveType = "SeriesLayout" Then
									With pLevel5Node
										If .Name = m_sActiveKey Then
											tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
										ElseIf InStr(1, .Name, m_sActiveKey, CompareMethod.Text) > 0 Then
											tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
										End If
									End With
								ElseIf m_sActiveType = "SectionTemplate" Then
									With pLevel5Node
										If .Name = m_sBookKey Then
											tvwLayouts.Nodes.Add(.Name, .Text, .ImageIndex)
										ElseIf InStr(1, .Name, m_sBookKey, CompareMethod.Text) > 0 Then
											tvwLayouts.Nodes.Find(.Parent.Name, True)(0).Nodes.Add(.Name, .Text, .ImageIndex)
										End If
									End With
								End If
							Next pLevel5Node
						Next pLevel4Node2
					Next pLevel3Node
				Next pLevel2Node
			Next pLevel1Node
		Next pTopNode

		' Expands every copied node and clears every check mark. Load calls this while
		' m_bInitializing is True, so these Checked changes stop in tvwLayouts_AfterCheck.
		For Each pTopNode In tvwLayouts.Nodes
			pTopNode.Expand()
			pTopNode.Checked = False
			For Each pLevel1Node In pTopNode.Nodes
				pLevel1Node.Expand()
				pLevel1Node.Checked = False
				For Each pLevel2Node In pLevel1Node.Nodes
					pLevel2Node.Expand()
					pLevel2Node.Checked = False
					For Each pLevel3Node In pLevel2Node.Nodes
						pLevel3Node.Expand()
						pLevel3Node.Checked = False
						For Each pLevel4Node2 In pLevel3Node.Nodes
							pLevel4Node2.Expand()
							pLevel4Node2.Checked = False
							For Each pLevel5Node In pLevel4Node2.Nodes
								pLevel5Node.Expand()
								pLevel5Node.Checked = False
							Next pLevel5Node
						Next pLevel4Node2
					Next pLevel3Node
				Next pLevel2Node
			Next pLevel1Node
		Next pTopNode

	End Sub

	Private Sub cmbIntersectLayers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbIntersectLayers.SelectedIndexChanged
		' Picking an intersect layer implies the intersect selection type.
		OptSelectionTypeIntersect.Checked = True

	End Sub

	''' <summary>
	''' Shows the chosen frame's index layer in MapControl1 and lists that frame's map layers so
	''' they can be added. "&lt;None&gt;" or empty text clears and disables both.
	''' </summary>
	Private Sub cmbMapSeriesFrame_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMapSeriesFrame.SelectedIndexChanged
		Dim i As Object
		Dim pElement As IElement
		Dim pElementProps As IElementProperties
		Dim pMapFrame As IMapFrame
		Dim pMap As IMap
		Dim pObjCopy As IObjectCopy
		Dim bFoundFrame As Boolean

		If cmbMapSeriesFrame.Text = "<None>" Or Len(cmbMapSeriesFrame.Text) = 0 Then
			MapControl1.ClearLayers()
			MapControl1.Enabled = False

			lstAdditionalLayers.Items.Clear()
			lstAdditionalLayers.Enabled = False

			Exit Sub
		End If

		bFoundFrame = False
		' The collection is 1-based; the match is by element name, so the first frame with that
		' name wins.
		For i = 1 To m_pMapSeriesFrames.Count
			pMapFrame = m_pMapSeriesFrames(i)
			pElement = pMapFrame
			pElementProps = pElement
			If pElementProps.Name = cmbMapSeriesFrame.Text Then
				bFoundFrame = True
				Exit For
			End If
		Next i
		' An unknown name leaves the map and the list as they were.
		If Not bFoundFrame Then Exit Sub

		If pMapFrame Is Nothing Then
            MsgBox("Couldn't find map series frame!", MsgBoxStyle.Critical, "Frame Not Found!")
			Exit Sub
		End If

		' Points the series manager at this frame before IndexLayer is read below.
		m_pMapSeriesManager.Reset()
		m_pMapSeriesManager.SetMapFrame(pMapFrame)
		m_pMapSeriesFrame = pMapFrame

		pMap = pMapFrame.Map

		lstAdditionalLayers.Items.Clear()
		lstAdditionalLayers.Enabled = True
		' The list order equals the map layer order, which lstAdditionalLayers_ItemCheck relies on
		' when it copies Layer(e.Index).
		For i = 0 To pMap.LayerCount - 1
			lstAdditionalLayers.Items.Add(pMap.Layer(i).Name)
		Next i

		Dim pFLay As IFeatureLayer
		' MapControl1 gets a copy of the index layer, so the visibility set here applies to that
		' copy.
		pObjCopy = New ObjectCopyClass
		pFLay = pObjCopy.Copy(m_pMapSeriesManager.IndexLayer)
		pFLay.Visible = True

		MapControl1.ClearLayers()
		MapControl1.Enabled = True
		MapControl1.SpatialReference = pMap.SpatialReference
		' The index layer goes in first, as layer 0. AxMapControl1_OnDoubleClick identifies
		' against layer 0, and the ItemCheck removal loop stops before index 0.
		MapControl1.AddLayer(pFLay)
		MapControl1.Extent = MapControl1.FullExtent

	End Sub

	''' <summary>
	''' Fills CmbTemplate with the templates of the chosen section and empties the frame combo.
	''' "&lt;None&gt;" or empty text leaves only "&lt;None&gt;" entries and fresh empty key
	''' collections.
	''' </summary>
	Private Sub cmbSection_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSection.SelectedIndexChanged
		Dim i As Object
		Dim lName As String

		If cmbSection.Text = "<None>" Or Len(cmbSection.Text) = 0 Then
			CmbTemplate.Items.Clear()
			CmbTemplate.Items.Add("<None>")

			cmbMapSeriesFrame.Items.Clear()
			cmbMapSeriesFrame.Items.Add("<None>")

			m_pTemplateKeys = New Collection
			m_pMapSeriesFrames = New Collection

		Else
			' SelectedIndex counts the "<None>" entry as 0. With items <None>, A, B, choosing B
			' gives 2 and reads item 2 of the 1-based section keys.
			m_pTemplateKeys = m_pBookLayoutManager.TemplateKeys(m_pSectionKeys.Item(cmbSection.SelectedIndex))

			CmbTemplate.Items.Clear()
			CmbTemplate.Items.Add("<None>")
			' Template names are added in key order, which keeps CmbTemplate index n on
			' m_pTemplateKeys item n.
			For i = 1 To m_pTemplateKeys.Count
				lName = m_pBookLayoutManager.TemplateName(m_pTemplateKeys.Item(i))
				CmbTemplate.Items.Add((lName))
			Next i

			cmbMapSeriesFrame.Items.Clear()
			cmbMapSeriesFrame.Items.Add("<None>")

		End If

	End Sub

	''' <summary>
	''' Sets up the selection tab for the chosen frame. It lists the candidate intersect layers and
	''' enables the Selected option only when the index layer has a selection.
	''' </summary>
	Private Sub cmbSelMapSeriesFrame_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSelMapSeriesFrame.SelectedIndexChanged
		Dim i As Object
		Dim pElement As IElement
		Dim pElementProps As IElementProperties
		Dim pMapFrame As IMapFrame
		Dim pCompLayer As ICompositeLayer
		Dim pFeatureLayer As IFeatureLayer
		Dim pFeatSel As IFeatureSelection
		Dim pMap As IMap
        Dim bFoundFrame As Boolean

		If cmbSelMapSeriesFrame.Text = "<None>" Or Len(cmbSelMapSeriesFrame.Text) = 0 Then
			cmbIntersectLayers.Items.Clear()
			cmbIntersectLayers.Enabled = False

			FrameSelOptions.Enabled = False
			Exit Sub
		End If

		bFoundFrame = False
		For i = 1 To m_pMapSeriesFrames.Count
			pMapFrame = m_pMapSeriesFrames(i)
			pElement = pMapFrame
			pElementProps = pElement
			If pElementProps.Name = cmbSelMapSeriesFrame.Text Then
				bFoundFrame = True
				Exit For
			End If
		Next i
		If Not bFoundFrame Then Exit Sub

		If pMapFrame Is Nothing Then
            MsgBox("Couldn't find map series frame!", MsgBoxStyle.Critical, "Frame Not Found!")
			Exit Sub
		End If

		FrameSelOptions.Enabled = True

		' Same frame switch as on the map tab. cmdCreateSelRange later reads IndexLayer from
		' whatever frame was set last.
		m_pMapSeriesManager.Reset()
		m_pMapSeriesManager.SetMapFrame(pMapFrame)
		m_pMapSeriesFrame = pMapFrame

		pMap = pMapFrame.Map

		cmbIntersectLayers.Items.Clear()
		cmbIntersectLayers.Enabled = True
		For i = 0 To pMap.LayerCount - 1
			' Excludes the index layer by name; layers inside group layers are gathered by
			' GetCompositeLayerLayers.
			If pMap.Layer(i).Name <> m_pMapSeriesManager.IndexLayer.Name And TypeOf pMap.Layer(i) Is IFeatureLayer Then
				cmbIntersectLayers.Items.Add(pMap.Layer(i).Name)
			ElseIf TypeOf pMap.Layer(i) Is ICompositeLayer Then
                pCompLayer = pMap.Layer(i)
                GetCompositeLayerLayers(pCompLayer)
			End If
		Next i

		pFeatureLayer = m_pMapSeriesManager.IndexLayer
		pFeatSel = pFeatureLayer

		' With nothing selected on the index layer, the Selected option can yield no pages, so it
		' is disabled; if it was chosen, Query takes over.
		If pFeatSel.SelectionSet.Count = 0 Then
			OptSelectionTypeSelected.Enabled = False
			If OptSelectionTypeSelected.Checked Then
				OptSelectionTypeQuery.Checked = True
			End If
		Else
			OptSelectionTypeSelected.Enabled = True
		End If


	End Sub

	''' <summary>
	''' Selection-tab twin of cmbSection_SelectedIndexChanged. Both write m_pTemplateKeys and
	''' m_pMapSeriesFrames, so the section picked last on either tab decides them.
	''' </summary>
	Private Sub cmbSelSection_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSelSection.SelectedIndexChanged
		Dim i As Object
		Dim lName As String

		If cmbSelSection.Text = "<None>" Or Len(cmbSelSection.Text) = 0 Then
			CmbSelTemplate.Items.Clear()
			CmbSelTemplate.Items.Add("<None>")

			cmbSelMapSeriesFrame.Items.Clear()
			cmbSelMapSeriesFrame.Items.Add("<None>")

			m_pTemplateKeys = New Collection
			m_pMapSeriesFrames = New Collection

		Else
			m_pTemplateKeys = m_pBookLayoutManager.TemplateKeys(m_pSectionKeys.Item(cmbSelSection.SelectedIndex))

			CmbSelTemplate.Items.Clear()
			CmbSelTemplate.Items.Add("<None>")
			For i = 1 To m_pTemplateKeys.Count
				lName = m_pBookLayoutManager.TemplateName(m_pTemplateKeys.Item(i))
				CmbSelTemplate.Items.Add((lName))
			Next i

			cmbSelMapSeriesFrame.Items.Clear()
			cmbSelMapSeriesFrame.Items.Add("<None>")

		End If

	End Sub

	''' <summary>
	''' Selection-tab twin of CmbTemplate_SelectedIndexChanged. It sets m_sTemplateKey, finds that
	''' template's series frames and lists them in cmbSelMapSeriesFrame.
	''' </summary>
	Private Sub CmbSelTemplate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbSelTemplate.SelectedIndexChanged
		Dim i As Object
		Dim pElement As IElement
		Dim pElementProps As IElementProperties
		Dim lElementName As String
		Dim pMapFrame As IMapFrame
		Dim pMxDoc As IMxDocument
		Dim pPageLayout As IPageLayout

		If CmbSelTemplate.Text = "<None>" Or Len(CmbSelTemplate.Text) = 0 Then
			cmbSelMapSeriesFrame.Items.Clear()
			cmbSelMapSeriesFrame.Items.Add("<None>")
			m_pMapSeriesFrames = New Collection

			cmbIntersectLayers.Items.Clear()
			cmbIntersectLayers.Enabled = False

			Exit Sub
		End If

		' The "<None>" entry at index 0 shifts the combo index, which lines it up with the 1-based
		' key collection.
		m_sTemplateKey = m_pTemplateKeys.Item(CmbSelTemplate.SelectedIndex)

		cmbSelMapSeriesFrame.Items.Clear()
		cmbSelMapSeriesFrame.Items.Add("<None>")

		cmbIntersectLayers.Items.Clear()
		cmbIntersectLayers.Enabled = False


		' The active template is read from the open document's page layout; any other template
		' comes from the book manager.
		If m_sTemplateKey = m_pTOCLayoutsManager.ActiveKey Then
			pMxDoc = m_pApp.Document
			pPageLayout = pMxDoc.PageLayout
		Else
			pPageLayout = m_pBookLayoutManager.Template(m_sTemplateKey)
		End If

		' Replaces m_pMapSeriesFrames, which the frame combo handlers and the double-click then
		' search by name.
		GetMapSeriesFrames(pPageLayout)

		For i = 1 To m_pMapSeriesFrames.Count
			pMapFrame = m_pMapSeriesFrames.Item(i)
			pElement = pMapFrame
			pElementProps = pElement
			lElementName = pElementProps.Name
			cmbSelMapSeriesFrame.Items.Add(lElementName)
		Next i


	End Sub

	''' <summary>
	''' Map-tab version of the template handler. It works the same way, and it also clears and
	''' disables the layer list and the map until a frame is chosen.
	''' </summary>
	Private Sub CmbTemplate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbTemplate.SelectedIndexChanged
		Dim i As Object
		Dim pElement As IElement
		Dim pElementProps As IElementProperties
		Dim lElementName As String
		Dim pMapFrame As IMapFrame
		Dim pMxDoc As IMxDocument
		Dim pPageLayout As IPageLayout

		If CmbTemplate.Text = "<None>" Or Len(CmbTemplate.Text) = 0 Then
			cmbMapSeriesFrame.Items.Clear()
			cmbMapSeriesFrame.Items.Add("<None>")
			m_pMapSeriesFrames = New Collection

			lstAdditionalLayers.Items.Clear()
			lstAdditionalLayers.Enabled = False

			MapControl1.ClearLayers()
			MapControl1.Enabled = False

			Exit Sub
		End If

		m_sTemplateKey = m_pTemplateKeys.Item(CmbTemplate.SelectedIndex)

		cmbMapSeriesFrame.Items.Clear()
		cmbMapSeriesFrame.Items.Add("<None>")

		lstAdditionalLayers.Items.Clear()
		lstAdditionalLayers.Enabled = False

		MapControl1.ClearLayers()
		MapControl1.Enabled = False

		If m_sTemplateKey = m_pTOCLayoutsManager.ActiveKey Then
			pMxDoc = m_pApp.Document
			pPageLayout = pMxDoc.PageLayout
		Else
			pPageLayout = m_pBookLayoutManager.Template(m_sTemplateKey)
		End If

		GetMapSeriesFrames(pPageLayout)

		For i = 1 To m_pMapSeriesFrames.Count
			pMapFrame = m_pMapSeriesFrames.Item(i)
			pElement = pMapFrame
			pElementProps = pElement
			lElementName = pElementProps.Name
			cmbMapSeriesFrame.Items.Add(lElementName)
		Next i

	End Sub

	''' <summary>
	''' Opens the query builder on the index layer's feature class, starting from the current text,
	''' and puts the built clause back in txtSelectionQuery.
	''' </summary>
	Private Sub cmdBuildQuery_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuildQuery.Click
		Dim pSQLQueryDialog As ISQLQueryDialog
		Dim pFClass As IFeatureClass
		Dim pFLay As IFeatureLayer
		Dim pObjCopy As IObjectCopy

		OptSelectionTypeQuery.Checked = True

		pObjCopy = New ObjectCopyClass

		' Works on a copy of the index layer of the frame set last on the series manager.
		pFLay = pObjCopy.Copy(m_pMapSeriesManager.IndexLayer)

		pSQLQueryDialog = New SQLQueryDialogClass
		pFClass = pFLay.FeatureClass

		' The dialog is shown modal over the application window, using its handle.
		pSQLQueryDialog.DoModal(txtSelectionQuery.Text, pFClass, m_pApp.hWnd)

		txtSelectionQuery.Text = pSQLQueryDialog.SQLQuery

		pSQLQueryDialog = Nothing

	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Turns a set of index features into pages. Selected uses the copy's selection set, Query
	''' selects by txtSelectionQuery, and Intersect selects index features meeting features of the
	''' cmbIntersectLayers layer. A page goes into the tree as a checked node when series pages are
	''' shown and its number is within the displayed maximum; otherwise it goes straight into
	''' lstSorter through UpdateListBasedOnKey.
	''' </summary>
	Private Sub cmdCreateSelRange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateSelRange.Click
		Dim bFound As Boolean
		Dim pFLayer As IFeatureLayer
		Dim lFID As Integer
		Dim pEnumIDs As IEnumIDs
		Dim pFeat As IFeature
		Dim pFClass2 As IFeatureClass
		Dim pObjCopy As IObjectCopy
		Dim pFLay As IFeatureLayer
		Dim pFeatSel As IFeatureSelection
		Dim pNode As System.Windows.Forms.TreeNode
		Dim k As Object

        pObjCopy = New ObjectCopyClass
        ' All selections below are made on this copy, not on the frame's own index layer.
        pFLay = pObjCopy.Copy(m_pMapSeriesManager.IndexLayer)

		pFClass2 = pFLay.FeatureClass

		If OptSelectionTypeSelected.Checked Then
			pFeatSel = pFLay
			Dim pSelectionSet As ISelectionSet

            pSelectionSet = pFeatSel.SelectionSet
            If pSelectionSet.Count > 0 Then
                Dim PageNumber As Integer
                Dim pageKey As String
                Dim pNodeColl As Collection

                pNodeColl = MakeNodeCollection()
                If pNodeColl Is Nothing Then
                    Exit Sub
                End If

                ' IEnumIDs.Next gives -1 when the IDs run out. The count check above ensures a
                ' first ID, so the post-test loop starts with a real one.
                pEnumIDs = pSelectionSet.IDs
                lFID = pEnumIDs.Next
                Do
                    pFeat = pFClass2.GetFeature(lFID)
                    ' Only positive page numbers are used; any other value skips the feature.
                    PageNumber = m_pMapSeriesManager.GetPageNumber(pFeat)
                    If PageNumber > 0 Then
                        pageKey = m_sTemplateKey & "Page" & PageNumber
                        ' Page nodes exist only when the manager shows series pages, and only up
                        ' to MaxSeriesPagesDisplayed; beyond that, the page is handled by key.
                        If m_pTOCLayoutsManager.SeriesPagesDisplayed And PageNumber <= m_pTOCLayoutsManager.MaxSeriesPagesDisplayed Then
                            bFound = False
                            ' Scans the flattened tree for the page key. A missing name means this
                            ' template's branch doesn't list the page.
                            For k = 1 To pNodeColl.Count
                                pNode = pNodeColl.Item(k)
                                If (pNode.Name = pageKey) Then bFound = True
                            Next
                            If bFound Then
                                pNode = tvwLayouts.Nodes.Find(pageKey, True)(0)

                                ' Setting Checked also raises tvwLayouts_AfterCheck, because
                                ' m_bInitializing is False here.
                                pNode.Checked = True
                                UpdateListBasedOnNode(pNode)

                                UpdatePageListString()
                            Else
                                MsgBox("This page of the Map Series is not being printed from this template.")
                            End If
                        Else
                            ' Adds one page number, padded to the width of the layout's page
                            ' count.
                            UpdateListBasedOnKey(m_sTemplateKey, True, False, PageNumber)
                            UpdatePageListString()
                        End If
                    End If
                    lFID = pEnumIDs.Next
                Loop While lFID <> -1
            End If
		ElseIf OptSelectionTypeQuery.Checked Then
			If Len(txtSelectionQuery.Text) > 0 Then
				pFeatSel = pFLay

				Dim pQueryFilter As IQueryFilter
				pQueryFilter = New QueryFilter

				pQueryFilter.WhereClause = txtSelectionQuery.Text

				' Clears the selection and then selects anew, so only features matching the where
				' clause count.
				pFeatSel.Clear()
				pFeatSel.SelectFeatures(pQueryFilter, esriSelectionResultEnum.esriSelectionResultNew, False)

				If pFeatSel.SelectionSet.Count > 0 Then
                    Dim PageNumber As Integer
                    Dim pageKey As String
                    Dim pNodeColl As Collection

					pNodeColl = MakeNodeCollection
					If pNodeColl Is Nothing Then Exit Sub

					pEnumIDs = pFeatSel.SelectionSet.IDs
					lFID = pEnumIDs.Next
					Do
						pFeat = pFClass2.GetFeature(lFID)
						PageNumber = m_pMapSeriesManager.GetPageNumber(pFeat)
                        If PageNumber > 0 Then
                            pageKey = m_sTemplateKey & "Page" & PageNumber
                            If m_pTOCLayoutsManager.SeriesPagesDisplayed And PageNumber <= m_pTOCLayoutsManager.MaxSeriesPagesDisplayed Then
                                bFound = False
                                For k = 1 To pNodeColl.Count
                                    pNode = pNodeColl.Item(k)
                                    If (pNode.Name = pageKey) Then bFound = True
                                Next
                                If bFound Then
                                    pNode = tvwLayouts.Nodes.Find(pageKey, True)(0)

                                    pNode.Checked = True
                                    UpdateListBasedOnNode(pNode)

                                    UpdatePageListString()
                                Else
                                    MsgBox("This page of the Map Series is not being printed from this template.")
                                End If
                            Else
                                UpdateListBasedOnKey(m_sTemplateKey, True, False, PageNumber)
                                UpdatePageListString()
                            End If
                        End If
                        lFID = pEnumIDs.Next
                    Loop While lFID <> -1
                End If
			End If
		ElseIf OptSelectionTypeIntersect.Checked Then
			Dim pQueryByLayer As IQueryByLayer

			pFeatSel = pFLay
			' Cleared so the Add result type below starts from an empty selection.
			pFeatSel.Clear()

			' Looks up the layer by the name shown in cmbIntersectLayers, in the map of
			' m_pMapSeriesFrame.
			pFLayer = General_Functions.FindFeatureLayer((cmbIntersectLayers.Text), (m_pMapSeriesFrame.Map))

			pQueryByLayer = New QueryByLayer
			pQueryByLayer.FromLayer = pFLay
			pQueryByLayer.ByLayer = pFLayer
			pQueryByLayer.LayerSelectionMethod = esriLayerSelectionMethod.esriLayerSelectIntersect
			pQueryByLayer.ResultType = esriSelectionResultEnum.esriSelectionResultAdd
			' A CheckState of Checked (1) converts to True, so a ticked box limits the intersect
			' to the selected features of the by-layer.
			pQueryByLayer.UseSelectedFeatures = chkIntersectSelected.CheckState

			Dim pSelectionSet As ISelectionSet

			' Select returns the index features that intersect the by-layer features.
			pSelectionSet = pQueryByLayer.Select
			If pSelectionSet.Count > 0 Then
                Dim PageNumber As Integer
                Dim pageKey As String
                Dim pNodeColl As Collection

				pNodeColl = MakeNodeCollection
				If pNodeColl Is Nothing Then Exit Sub

				pEnumIDs = pSelectionSet.IDs
				lFID = pEnumIDs.Next
				Do
					pFeat = pFClass2.GetFeature(lFID)
					PageNumber = m_pMapSeriesManager.GetPageNumber(pFeat)
					If PageNumber > 0 Then
                        pageKey = m_sTemplateKey & "Page" & PageNumber
                        If m_pTOCLayoutsManager.SeriesPagesDisplayed And PageNumber <= m_pTOCLayoutsManager.MaxSeriesPagesDisplayed Then
                            bFound = False
                            For k = 1 To pNodeColl.Count
                                pNode = pNodeColl.Item(k)
                                If (pNode.Name = pageKey) Then bFound = True
                            Next
                            If bFound Then
                                pNode = tvwLayouts.Nodes.Find(pageKey, True)(0)

                                pNode.Checked = True
                                UpdateListBasedOnNode(pNode)

                                UpdatePageListString()
                            Else
                                MsgBox("This page of the Map Series is not being printed from this template.")
                            End If
                        Else
                            UpdateListBasedOnKey(m_sTemplateKey, True, False, PageNumber)
                            UpdatePageListString()
                        End If
					End If
					lFID = pEnumIDs.Next
				Loop While lFID <> -1
			End If
		End If

	End Sub

	Private Sub cmdFullExtent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFullExtent.Click
		MapControl1.Extent = MapControl1.FullExtent
	End Sub

	''' <summary>
	''' Only OK hands the page list on; Cancel closes without writing g_sPageListString.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		General_Functions.g_sPageListString = txtPageList.Text

		Me.Close()

	End Sub

	''' <summary>
	''' Builds the form for the active layout type. Only "SeriesLayout" and "SectionTemplate" fill
	''' the combos; for any other type the copied tree stays empty.
	''' </summary>
	Private Sub frmSelectPages_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Object
		Dim z As Object
		Dim t As Type
		Dim o As System.Object
		Dim pElement As IElement
		Dim pElementProps As IElementProperties
		Dim lElementName As String
		Dim pMapFrame As IMapFrame
		Dim pMxDoc As IMxDocument
		Dim pPageLayout As IPageLayout
		Dim pTemplateKeys As Collection
		Dim sTempTemplateKey As String, sBookSectionKey As String


		m_bInitializing = True

		' Gets the running application through AppRef, so its document and window handle can be
		' read.
		t = CreateObject("esriFramework.AppRef").GetType()
		o = System.Activator.CreateInstance(t)
        m_pApp = o

		MapControl1.Height = 245
		MapControl1.Width = 310

		m_pTOCLayoutsManager = New DormeNia.DormeNiaManager
		m_pBookLayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
		m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
		m_pSeriesLayoutManager = New BriteZa.FENDEVEXSeriesLayoutManager

		m_pSectionKeys = New Collection
		m_pAllTemplateKeys = New Collection
		m_pTemplateKeys = New Collection
		m_pMapSeriesFrames = New Collection

		' The active key and type decide every branch below and which tree RefreshTreeView copies.
		m_sActiveKey = m_pTOCLayoutsManager.ActiveKey
		m_sActiveType = m_pTOCLayoutsManager.ActiveType


		' Series mode has no sections or templates, so those combos are disabled, and both frame
		' combos are filled from the open document's layout.
		If m_sActiveType = "SeriesLayout" Then
			lblSection.Enabled = False
			lblTemplate.Enabled = False
			LblMapSeriesFrame.Enabled = True

			cmbSection.Enabled = False
			CmbTemplate.Enabled = False

			cmbSection.Items.Clear()
			CmbTemplate.Items.Clear()
			cmbMapSeriesFrame.Items.Clear()
			cmbMapSeriesFrame.Items.Add("<None>")

			lstAdditionalLayers.Items.Clear()
			lstAdditionalLayers.Enabled = False

			MapControl1.ClearLayers()
			MapControl1.Enabled = False

			lblSelSection.Enabled = False
			lblSelTemplate.Enabled = False
			lblSelMapSeriesFrame.Enabled = True

			cmbSelSection.Enabled = False
			CmbSelTemplate.Enabled = False

			cmbSelSection.Items.Clear()
			CmbSelTemplate.Items.Clear()
			cmbSelMapSeriesFrame.Items.Clear()
			cmbSelMapSeriesFrame.Items.Add("<None>")

			cmbIntersectLayers.Items.Clear()
			cmbIntersectLayers.Enabled = False

			FrameSelOptions.Enabled = False

			pMxDoc = m_pApp.Document
			pPageLayout = pMxDoc.PageLayout
			GetMapSeriesFrames(pPageLayout)
			For i = 1 To m_pMapSeriesFrames.Count
				pMapFrame = m_pMapSeriesFrames.Item(i)
				pElement = pMapFrame
				pElementProps = pElement
				lElementName = pElementProps.Name
				cmbMapSeriesFrame.Items.Add(lElementName)
				cmbSelMapSeriesFrame.Items.Add(lElementName)
			Next i

			' In series mode the active layout is the template whose pages are picked, so page
			' keys start with the active key.
			m_sTemplateKey = m_sActiveKey

		ElseIf m_sActiveType = "SectionTemplate" Then
			lblSection.Enabled = True
			lblTemplate.Enabled = True
			LblMapSeriesFrame.Enabled = True

			cmbSection.Enabled = True
			CmbTemplate.Enabled = True

			cmbSection.Items.Clear()
			CmbTemplate.Items.Clear()
			cmbMapSeriesFrame.Items.Clear()
			cmbSection.Items.Add("<None>")
			CmbTemplate.Items.Add("<None>")
			cmbMapSeriesFrame.Items.Add("<None>")

			lblSelSection.Enabled = True
			lblSelTemplate.Enabled = True
			lblSelMapSeriesFrame.Enabled = True

			cmbSelSection.Enabled = True
			CmbSelTemplate.Enabled = True

			cmbSelSection.Items.Clear()
			CmbSelTemplate.Items.Clear()
			cmbSelMapSeriesFrame.Items.Clear()
			cmbSelSection.Items.Add("<None>")
			CmbSelTemplate.Items.Add("<None>")
			cmbSelMapSeriesFrame.Items.Add("<None>")

			FrameSelOptions.Enabled = False

			' The active template key leads to its section, and the section leads to its book.
			sBookSectionKey = m_pBookLayoutManager.ParentSectionKey(m_sActiveKey)
			m_sBookKey = m_pBookLayoutManager.ParentBookKey(sBookSectionKey)

            m_pSectionKeys = m_pBookLayoutManager.SectionKeys(m_sBookKey)
            For i = 1 To m_pSectionKeys.Count

                pTemplateKeys = m_pBookLayoutManager.TemplateKeys(m_pSectionKeys.Item(i))
                ' A section may report Nothing for its templates. It then adds nothing to
                ' m_pAllTemplateKeys but is still listed in the combos.
                If Not (pTemplateKeys Is Nothing) Then
                    For z = 1 To pTemplateKeys.Count
                        sTempTemplateKey = pTemplateKeys.Item(z)
                        m_pAllTemplateKeys.Add(sTempTemplateKey)
                    Next z
                End If

				' Section names follow "<None>" in key order, which keeps combo index n on
				' m_pSectionKeys item n.
				cmbSection.Items.Add(m_pBookLayoutManager.SectionName(m_pSectionKeys.Item(i)))

				cmbSelSection.Items.Add(m_pBookLayoutManager.SectionName(m_pSectionKeys.Item(i)))
			Next i

			lstAdditionalLayers.Items.Clear()
			lstAdditionalLayers.Enabled = False

			cmbIntersectLayers.Items.Clear()
			cmbIntersectLayers.Enabled = False

			MapControl1.ClearLayers()
			MapControl1.Enabled = False

		End If

		' Default selection type; cmbSelMapSeriesFrame switches it to Query when the index layer
		' has no selection.
		OptSelectionTypeSelected.Checked = True

        chkIntersectSelected.CheckState = CheckState.Unchecked

		lstSorter.Items.Clear()
		txtPageList.Text = ""

		' The tree is filled while m_bInitializing is still True, so its unchecking doesn't touch
		' lstSorter.
		RefreshTreeView()

		m_bInitializing = False

	End Sub

	''' <summary>
	''' Drops the references to the managers and key collections when the form closes.
	''' </summary>
	Private Sub frmSelectPages_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		m_pTOCLayoutsManager = Nothing
		m_pBookLayoutManager = Nothing
		m_pMapSeriesManager = Nothing
		m_pSeriesLayoutManager = Nothing

		m_pSectionKeys = Nothing
		m_pAllTemplateKeys = Nothing
		m_pTemplateKeys = Nothing
		m_pMapSeriesFrames = Nothing
	End Sub

	''' <summary>
	''' Reacts to a user check. It cascades the state to descendants, unchecks the parent on an
	''' uncheck, then updates lstSorter and the page list.
	''' </summary>
	Private Sub tvwLayouts_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwLayouts.AfterCheck
		Dim pNode As System.Windows.Forms.TreeNode
		Dim lKey As String


		' Ignores check changes made while m_bInitializing is set, including those made by the
		' cascade below.
		If m_bInitializing Then Exit Sub

		pNode = eventArgs.Node
		lKey = pNode.Name

		' Set so the descendant and parent changes below don't re-enter this handler.
		m_bInitializing = True

		' Descendants, up to six levels down, take the node's new state.
		Call CheckNodeSiblings(pNode, pNode.Checked)

		If Not pNode.Checked Then
			If Not pNode.Parent Is Nothing Then
				' Only the direct parent is unchecked, and only when it is of the exact TreeNode
				' type. Its own parent keeps its mark, because this handler returns early for the
				' change.
				If pNode.Parent.GetType Is GetType(System.Windows.Forms.TreeNode) Then
					Dim pUpNode As System.Windows.Forms.TreeNode
					pUpNode = pNode.Parent
					pUpNode.Checked = False
				End If
			End If
		End If

		m_bInitializing = False

		' With page nodes shown, pages come from the check marks. Otherwise the node's key stands
		' for all pages of that book, section or template.
		If m_pTOCLayoutsManager.SeriesPagesDisplayed Then
			UpdateListBasedOnNode(pNode)
		Else
			UpdateListBasedOnKey(lKey, pNode.Checked, True)
		End If

		UpdatePageListString()

	End Sub

	''' <summary>
	''' Drops zero entries from lstSorter and writes its numbers to txtPageList as ranges. The run
	''' logic expects entries in ascending order; zero padding to one width makes text order match
	''' number order.
	''' </summary>
	Private Sub UpdatePageListString()
		Dim i As Object
        Dim PageNumber1 As Integer, PageNumber2 As Integer, PageNumber3 As Integer, PageNumber4 As Integer, PageNumber5 As Integer
		Dim pColl As Collection
		Dim TempPgList As String

		pColl = New Collection

		' The rebuild keeps only entries above 0. Zero entries are the placeholders
		' UpdateListBasedOnKey writes for removed pages.
		For i = 0 To lstSorter.Items.Count - 1
			pColl.Add(lstSorter.Items.Item(i).ToString)
		Next i

		lstSorter.Items.Clear()

        For i = 1 To pColl.Count
            If CInt(pColl.Item(i)) > 0 Then lstSorter.Items.Add(pColl.Item(i))
        Next i

		If lstSorter.Items.Count = 0 Then
			txtPageList.Text = ""
        ElseIf lstSorter.Items.Count = 1 Then
            ' CInt strips the padding, so "007" becomes "7".
            txtPageList.Text = CStr(CInt(lstSorter.Items(0).ToString))
        Else
            TempPgList = ""
            ' PageNumber2 and PageNumber3 are the start and end of the open run. PageNumber1 is
            ' the previous value. PageNumber5 is the end of the last run already written (0 while
            ' none is). The others start as the first item.
            PageNumber1 = (lstSorter.Items(0).ToString)
            PageNumber2 = PageNumber1
            PageNumber3 = PageNumber1
            PageNumber5 = 0
            ' Worked example with items 01,02,03,05,07,08. Items 2 and 3 extend the run to 1-3.
            ' Item 5 breaks it, writing "1-3," and starting a new run. Item 7 writes "5,". Item 8
            ' extends that run to 7-8, which the flush after the loop writes, giving "1-3,5,7-8".
            For i = 0 To lstSorter.Items.Count - 1
                PageNumber4 = (lstSorter.Items.Item(i).ToString)
                ' An item equal to the one before changes nothing, so repeated entries collapse
                ' into one.
                If PageNumber4 <> PageNumber1 Then
                    If PageNumber4 = PageNumber1 + 1 Then
                        PageNumber3 = PageNumber4
                    Else
                        If PageNumber2 = PageNumber3 Then
                            TempPgList = TempPgList & PageNumber2 & ","
                            PageNumber5 = PageNumber3
                            PageNumber2 = PageNumber4
                            PageNumber3 = PageNumber4
                        Else
                            TempPgList = TempPgList & PageNumber2 & "-" & PageNumber3 & ","
                            PageNumber5 = PageNumber3
                            PageNumber2 = PageNumber4
                            PageNumber3 = PageNumber4
                        End If
                    End If
                End If
                PageNumber1 = PageNumber4
            Next i

            ' Writes the still-open run, unless the last item equals the end of the run already
            ' written.
            If PageNumber5 <> PageNumber4 Then
                If PageNumber2 = PageNumber3 Then
                    TempPgList = TempPgList & PageNumber2 & ","
                Else
                    TempPgList = TempPgList & PageNumber2 & "-" & PageNumber3 & ","
                End If
            End If

            ' Removes the trailing comma left by the last run written.
            If Strings.Right(TempPgList, 1) = "," Then TempPgList = Strings.Left(TempPgList, Len(TempPgList) - 1)
            txtPageList.Text = TempPgList

        End If
	End Sub

	''' <summary>
	''' Returns a .NET "D" format whose width is the digit count of MaxPageNumber. For example, 120
	''' gives "D3", and 7 then formats as "007".
	''' </summary>
	Private Function PaddedPageNumberFormatString(ByRef MaxPageNumber As Double) As String
		Dim i As Object
		Dim TempString1 As String
		Dim TempString2 As String

		PaddedPageNumberFormatString = "D"
		TempString1 = MaxPageNumber
		TempString2 = ""
		For i = 1 to Len(TempString1)
			TempString2 = TempString2 & "0"
		Next i

		PaddedPageNumberFormatString = "D" & Len(TempString2)


	End Function

	''' <summary>
	''' Linear search using loose equality; returns False for an empty collection.
	''' </summary>
	Private Function ExistsInCollection(ByRef pCollection As Collection, ByRef pItem As Object) As Boolean
		Dim i As Object
		Dim kItem As Object

		ExistsInCollection = False

		For i = 1 To pCollection.Count
			kItem = pCollection.Item(i)
			If kItem = pItem Then
				ExistsInCollection = True
				Exit For
			End If
		Next i

	End Function

	''' <summary>
	''' Replaces m_pMapSeriesFrames with the map frames on PageLayout that the series manager marks
	''' as series frames able to draw pages. It looks at top-level elements, the items of an element
	''' enumeration, and the direct members of group elements.
	''' </summary>
	Private Sub GetMapSeriesFrames(ByRef PageLayout As IPageLayout)
        Dim i As Object
        Dim pElement As IElement
		Dim pEnumElement As IEnumElement
		Dim pGElement As IGroupElement
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pMapFrame As IMapFrame

        ' Walks the page layout as a graphics container; Reset starts the walk at the first
        ' element.
        pGraphicsContainer = PageLayout

        m_pMapSeriesFrames = New Collection

        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next

        While Not pElement Is Nothing
            If TypeOf pElement Is IMapFrame Then
                pMapFrame = pElement
                If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                    If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then m_pMapSeriesFrames.Add(pMapFrame)
                End If
            ElseIf TypeOf pElement Is IEnumElement Then
                pEnumElement = pElement
                pEnumElement.Reset()
                pElement = pEnumElement.Next
                While Not pElement Is Nothing
                    If TypeOf pElement Is IMapFrame Then
                        pMapFrame = pElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then m_pMapSeriesFrames.Add(pMapFrame)
                        End If
                    End If
                    pElement = pEnumElement.Next
                End While
            ElseIf TypeOf pElement Is IGroupElement Then
                pGElement = pElement
                ' Only direct members of a group are examined, in element index order.
                For i = 0 To pGElement.ElementCount - 1
                    pElement = pGElement.Element(i)
                    If TypeOf pElement Is IMapFrame Then
                        pMapFrame = pElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then m_pMapSeriesFrames.Add(pMapFrame)
                        End If
                    End If
                Next i
            End If

            pElement = pGraphicsContainer.Next
        End While
    End Sub

	''' <summary>
	''' Updates lstSorter from tree check marks. Checking the root, a section or a template adds the
	''' pages of all nodes whose names contain its key; checking a page node adds only its own page.
	''' Unchecking the root clears the list, and unchecking anything else clears it and re-adds
	''' every checked page node.
	''' </summary>
	Private Sub UpdateListBasedOnNode(ByVal Node As System.Windows.Forms.TreeNode)
		Dim i As Object
		Dim lKey As String
		Dim pNodeColl As Collection
		Dim pNode As System.Windows.Forms.TreeNode
        Dim StringFormat1 As String
		Dim TempPageString As String

		lKey = Node.Name

		' A fresh flattened copy of the tree, searched by name and check state below.
		pNodeColl = MakeNodeCollection
		If pNodeColl Is Nothing Then Exit Sub

		' The padding width comes from the number of tree nodes; 57 nodes, for example, give "D2".
		StringFormat1 = PaddedPageNumberFormatString(pNodeColl.Count)

		If m_sActiveType = "SeriesLayout" Then
			If lKey = m_sActiveKey Then
				If Node.Checked Then
					For i = 1 to pNodeColl.Count
						pNode = pNodeColl.Item(i)
						' The empty branch skips the root itself.
						If pNode.Name = m_sActiveKey Then
						ElseIf InStr(1, pNode.Name, m_sActiveKey, CompareMethod.Text) > 0 Then
							' The page number is the node text when that is numeric, otherwise the
							' text after the last "(". For example, "Map (12)" gives "12)" after
							' the last "(" and then "12" once the final character is dropped.
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				Else
					' Unchecking the root empties the list.
					lstSorter.Items.Clear()
				End If
			Else
				If Node.Checked Then
					If IsNumeric(Node.Text) Then
						lstSorter.Items.Add(CInt(Node.Text).ToString(StringFormat1))
					ElseIf InStr(1, Node.Text, "(", CompareMethod.Text) > 0 Then
						TempPageString = Strings.Right(Node.Text, Len(Node.Text) - InStrRev(Node.Text, "(", -1, CompareMethod.Text))
						TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
						TempPageString = Trim(TempPageString)
						If IsNumeric(TempPageString) And Len(TempPageString) > 0 Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
					End If
				Else
					' Rebuilt from all checked nodes other than the root.
					lstSorter.Items.Clear()
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						If pNode.Name = m_sActiveKey Then
						ElseIf pNode.Checked Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				End If
			End If
		ElseIf m_sActiveType = "SectionTemplate" Then
			' The book root adds the pages of every node under it, and clears the list on uncheck.
			If lKey = m_sBookKey Then
				If Node.Checked Then
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						If pNode.Name = m_sBookKey Then
						ElseIf InStr(1, pNode.Name, m_sBookKey, CompareMethod.Text) > 0 Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				Else
					lstSorter.Items.Clear()
				End If
			ElseIf ExistsInCollection(m_pSectionKeys, lKey) Then
				If Node.Checked Then
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						If pNode.Name = lKey Then
						ElseIf InStr(1, pNode.Name, lKey, CompareMethod.Text) > 0 Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				Else
					lstSorter.Items.Clear()
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						' Skips book, section and template nodes, so only page nodes add numbers.
						If pNode.Name = m_sBookKey Then
						ElseIf ExistsInCollection(m_pSectionKeys, (pNode.Name)) Then
						ElseIf ExistsInCollection(m_pAllTemplateKeys, (pNode.Name)) Then
						ElseIf pNode.Checked Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				End If
			ElseIf ExistsInCollection(m_pAllTemplateKeys, lKey) Then
				If Node.Checked Then
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						If pNode.Name = lKey Then
						ElseIf InStr(1, pNode.Name, lKey, CompareMethod.Text) > 0 Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				Else
					lstSorter.Items.Clear()
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						If pNode.Name = m_sBookKey Then
						ElseIf ExistsInCollection(m_pSectionKeys, (pNode.Name)) Then
						ElseIf ExistsInCollection(m_pAllTemplateKeys, (pNode.Name)) Then
						ElseIf pNode.Checked Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				End If
			Else
				' Any other node is treated as a single page node.
				If Node.Checked Then
					If IsNumeric(Node.Text) Then
						lstSorter.Items.Add(CInt(Node.Text).ToString(StringFormat1))
					ElseIf InStr(1, Node.Text, "(", CompareMethod.Text) > 0 Then
						TempPageString = Strings.Right(Node.Text, Len(Node.Text) - InStrRev(Node.Text, "(", -1, CompareMethod.Text))
						TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
						TempPageString = Trim(TempPageString)
						If IsNumeric(TempPageString) And Len(TempPageString) > 0 Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
					End If
				Else
					lstSorter.Items.Clear()
					For i = 1 To pNodeColl.Count
						pNode = pNodeColl.Item(i)
						If pNode.Name = m_sBookKey Then
						ElseIf ExistsInCollection(m_pSectionKeys, (pNode.Name)) Then
						ElseIf ExistsInCollection(m_pAllTemplateKeys, (pNode.Name)) Then
						ElseIf pNode.Checked Then
							If IsNumeric(pNode.Text) Then
								lstSorter.Items.Add(CInt(pNode.Text).ToString(StringFormat1))
							ElseIf InStr(1, pNode.Text, "(", CompareMethod.Text) > 0 Then
								TempPageString = Strings.Right(pNode.Text, Len(pNode.Text) - InStrRev(pNode.Text, "(", -1, CompareMethod.Text))
								TempPageString = Strings.Left(TempPageString, Len(TempPageString) - 1)
								TempPageString = Trim(TempPageString)
								If IsNumeric(TempPageString) Then lstSorter.Items.Add(CInt(TempPageString).ToString(StringFormat1))
							End If
						End If
					Next i
				End If
			End If
		End If

		pNodeColl = Nothing

	End Sub

	''' <summary>
	''' Updates pages when they aren't taken from tree check marks. With AllPages, a root key fills
	''' or clears the list, a section key adds or zeros the section's page range, and a template key
	''' adds or zeros the section pages that use that template. Without AllPages, PageNumber adds or
	''' zeros one page. Removed pages become 0 entries, which UpdatePageListString drops.
	''' </summary>
	Private Sub UpdateListBasedOnKey(ByVal Key As String, ByVal AddPages As Boolean, ByVal AllPages As Boolean, Optional ByVal PageNumber As Object = 0)
		Dim i As Object
		Dim PageCount As Integer, StartingPageNumber As Integer, TemplatePageNumber As Integer
		Dim lKey As String
        Dim sPageFormat As String, TempPageString As String, sTempTemplateKey As String
		Dim pColl As Collection, pColl2 As Collection
		Dim strpart() As String


		lKey = Key
		If m_sActiveType = "SeriesLayout" Then
			' Page count of the series layout; it gives both the padding width and the last page
			' when all pages are added.
			PageCount = m_pSeriesLayoutManager.TemplatePageCount(lKey)
			sPageFormat = PaddedPageNumberFormatString(PageCount)
			If AllPages Then
				If AddPages Then
					lstSorter.Items.Clear()
                    For i = 1 To PageCount
                        lstSorter.Items.Add(CInt(i).ToString(sPageFormat))
                    Next i
				Else
					lstSorter.Items.Clear()
				End If
			Else
				If AddPages Then
                    lstSorter.Items.Add(CInt(PageNumber).ToString(sPageFormat))
                Else
                    TempPageString = CInt(PageNumber).ToString(sPageFormat)
                    For i = 0 To lstSorter.Items.Count - 1
                        If lstSorter.Items(i).ToString = TempPageString Then
                            ' The entry is set to 0 rather than removed, so the loop's indices
                            ' stay valid; the zero is dropped later.
                            lstSorter.Items(i) = CInt("0").ToString(sPageFormat)
                        End If
                    Next
                End If
			End If
		ElseIf m_sActiveType = "SectionTemplate" Then
			' The book page count sets the padding width for every key in this mode.
			PageCount = m_pBookLayoutManager.BookPageCount(m_sBookKey)
			sPageFormat = PaddedPageNumberFormatString(PageCount)
			' A book key without AllPages changes nothing.
			If lKey = m_sBookKey Then
				If AllPages Then
					If AddPages Then
						lstSorter.Items.Clear()
						For i = 1 To PageCount
							lstSorter.Items.Add(CInt(i).ToString(sPageFormat))
						Next i
					Else
						lstSorter.Items.Clear()
					End If
				End If
			Else
				' A section key without AllPages changes nothing.
				If ExistsInCollection(m_pSectionKeys, lKey) Then
                    PageCount = m_pBookLayoutManager.SectionPageCount(lKey)
                    ' Section pages run from StartingPageNumber to StartingPageNumber + PageCount
                    ' - 1; a start of 10 with 4 pages gives 10 to 13.
                    StartingPageNumber = m_pBookLayoutManager.SectionStartingPageNumber(lKey)
                    If AllPages Then
                        If AddPages Then
                            For i = 1 To PageCount
                                lstSorter.Items.Add(CInt(StartingPageNumber + i - 1).ToString(sPageFormat))
                            Next i
                        Else
                            TempPageString = CInt(PageNumber).ToString(sPageFormat)
                            For i = 0 To lstSorter.Items.Count - 1
                                ' Zeros every entry inside the section's range.
                                If CInt(lstSorter.Items.Item(i).ToString) >= StartingPageNumber And CInt(lstSorter.Items.Item(i).ToString) <= StartingPageNumber + PageCount - 1 Then
                                    lstSorter.Items(i) = CInt("0").ToString(sPageFormat)
                                End If
                            Next i
                        End If
                    End If
                ElseIf ExistsInCollection(m_pAllTemplateKeys, lKey) Then
                    StartingPageNumber = m_pBookLayoutManager.SectionStartingPageNumber(m_pBookLayoutManager.ParentSectionKey(lKey))
                    ' Each entry of the section's page list is a template key and a number joined
                    ' by "$". The entry's position i gives book page StartingPageNumber + i - 1.
                    pColl2 = m_pBookLayoutManager.SectionPageTemplateKeys(m_pBookLayoutManager.ParentSectionKey(lKey))
                    StartingPageNumber = m_pBookLayoutManager.SectionStartingPageNumber(m_pBookLayoutManager.ParentSectionKey(lKey))
                    If AllPages Then
                        If AddPages Then
                            For i = 1 To pColl2.Count
                                sTempTemplateKey = pColl2.Item(i)
                                strpart = Split(sTempTemplateKey, "$")
                                sTempTemplateKey = strpart(0)
                                TemplatePageNumber = strpart(1)

                                ' For example, start 10 and entries T1$1, T2$1, T1$2 give pages 10
                                ' and 12 for T1.
                                If lKey = sTempTemplateKey Then
                                    lstSorter.Items.Add(CInt(StartingPageNumber + i - 1).ToString(sPageFormat))
                                End If
                            Next
                        Else
                            ' Collects that template's padded page numbers, then zeros the
                            ' matching entries in lstSorter.
                            pColl = New Collection
                            For i = 1 To pColl2.Count
                                sTempTemplateKey = pColl2.Item(i)
                                strpart = Split(sTempTemplateKey, "$")
                                sTempTemplateKey = strpart(0)
                                TemplatePageNumber = strpart(1)
                                If lKey = sTempTemplateKey Then
                                    pColl.Add(CInt(StartingPageNumber + i - 1).ToString(sPageFormat))
                                End If
                            Next
                            For i = 0 To lstSorter.Items.Count - 1
                                If ExistsInCollection(pColl, (lstSorter.Items.Item(i).ToString)) Then
                                    lstSorter.Items.Item(i) = CInt("0").ToString(sPageFormat)
                                End If
                            Next
                        End If
                    Else
                        If AddPages Then
                            ' For a single page, PageNumber counts within the section, so start 10
                            ' and page 3 give book page 12.
                            lstSorter.Items.Add(CInt(StartingPageNumber + PageNumber - 1).ToString(sPageFormat))
                        Else
                            TempPageString = CInt(StartingPageNumber + PageNumber - 1).ToString(sPageFormat)
                            For i = 0 To lstSorter.Items.Count - 1
                                If lstSorter.Items(i).ToString = TempPageString Then
                                    lstSorter.Items.Item(i) = CInt("0").ToString(sPageFormat)
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If

    End Sub

	''' <summary>
	''' Adds to cmbIntersectLayers every valid feature layer inside a group layer, at any depth,
	''' except the index layer by name. Invalid layers, group layers included, are skipped with
	''' everything inside them.
	''' </summary>
	Private Sub GetCompositeLayerLayers(ByRef pCompLayer As ICompositeLayer)
		Dim i As Integer


		For i = 0 To pCompLayer.Count - 1
			If pCompLayer.Layer(i).Valid Then
				If TypeOf pCompLayer.Layer(i) Is ICompositeLayer Then
					GetCompositeLayerLayers(pCompLayer.Layer(i))
				Else
					If pCompLayer.Layer(i).Name <> m_pMapSeriesManager.IndexLayer.Name Then
						If TypeOf pCompLayer.Layer(i) Is IFeatureLayer Then
							cmbIntersectLayers.Items.Add(pCompLayer.Layer(i).Name)
						End If
					End If
				End If
			End If
		Next i
	End Sub

	''' <summary>
	''' Sets Checked on every descendant of pNode down to six levels; pNode itself and its siblings
	''' keep their marks. Callers set m_bInitializing first, so these changes don't re-enter
	''' tvwLayouts_AfterCheck.
	''' </summary>
	Private Sub CheckNodeSiblings(ByVal pNode As System.Windows.Forms.TreeNode, ByVal Checked As Boolean)
		Dim lNode As System.Windows.Forms.TreeNode
		Dim lChildNode As System.Windows.Forms.TreeNode
		Dim lGrandChildNode As System.Windows.Forms.TreeNode
		Dim lGreatGrandChildNode As System.Windows.Forms.TreeNode
		Dim lGreatGreatGrandChildNode As System.Windows.Forms.TreeNode
		Dim lGreatGreatGreatGrandChildNode As System.Windows.Forms.TreeNode

		For Each lNode In pNode.Nodes
			lNode.Checked = Checked
			For Each lChildNode In lNode.Nodes
				lChildNode.Checked = Checked
				For Each lGrandChildNode In lChildNode.Nodes
					lGrandChildNode.Checked = Checked
					For Each lGreatGrandChildNode In lGrandChildNode.Nodes
						lGreatGrandChildNode.Checked = Checked
						For Each lGreatGreatGrandChildNode In lGreatGrandChildNode.Nodes
							lGreatGreatGrandChildNode.Checked = Checked
							For Each lGreatGreatGreatGrandChildNode In lGreatGreatGrandChildNode.Nodes
								lGreatGreatGreatGrandChildNode.Checked = Checked
							Next lGreatGreatGreatGrandChildNode
						Next lGreatGreatGrandChildNode
					Next lGreatGrandChildNode
				Next lGrandChildNode
			Next lChildNode
		Next lNode

	End Sub

	''' <summary>
	''' Flattens tvwLayouts in pre-order, six levels deep, into a new 1-based collection, which is
	''' empty when the tree is empty.
	''' </summary>
	Private Function MakeNodeCollection() As Collection
        Dim pTopNode As System.Windows.Forms.TreeNode
		Dim pLevel1Node As System.Windows.Forms.TreeNode
		Dim pLevel2Node As System.Windows.Forms.TreeNode
		Dim pLevel3Node As System.Windows.Forms.TreeNode

		Dim pNodeColl As Collection = Nothing

		pNodeColl = New Collection

		Dim pLevel4Node2 As System.Windows.Forms.TreeNode
		Dim pLevel5Node As System.Windows.Forms.TreeNode

		For Each pTopNode In tvwLayouts.Nodes
			pNodeColl.Add(pTopNode)

			For Each pLevel1Node In pTopNode.Nodes
				pNodeColl.Add(pLevel1Node)

				For Each pLevel2Node In pLevel1Node.Nodes
					pNodeColl.Add(pLevel2Node)

					For Each pLevel3Node In pLevel2Node.Nodes
						pNodeColl.Add(pLevel3Node)

						For Each pLevel4Node2 In pLevel3Node.Nodes
							pNodeColl.Add(pLevel4Node2)

							For Each pLevel5Node In pLevel4Node2.Nodes
								pNodeColl.Add(pLevel5Node)
							Next pLevel5Node
						Next pLevel4Node2
					Next pLevel3Node
				Next pLevel2Node
			Next pLevel1Node
		Next pTopNode

		MakeNodeCollection = pNodeColl

	End Function

    ''' <summary>
    ''' Adds a copy of the checked map layer to MapControl1, or removes every non-index layer with
    ''' that name when it is unchecked.
    ''' </summary>
    Private Sub lstAdditionalLayers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstAdditionalLayers.ItemCheck

        Dim i As Object
        Dim sLayer As String
        Dim pLayer As ILayer
        Dim pObjCopy As IObjectCopy

        sLayer = lstAdditionalLayers.Items.Item(e.Index).ToString

        ' NewValue is a CheckState; Unchecked (0) converts to False, and Checked converts to True.
        If e.NewValue Then

            pObjCopy = New ObjectCopyClass
            ' e.Index serves as the map layer index, because the list was filled in map order from
            ' m_pMapSeriesFrame.
            pLayer = pObjCopy.Copy(m_pMapSeriesFrame.Map.Layer(e.Index))

            pLayer.Visible = True

            ' Appended at the end of the control's layer list, after the index layer at 0.
            MapControl1.AddLayer(pLayer, MapControl1.LayerCount)

            MapControl1.Refresh()
        Else
            ' Runs down to 1, so layer 0, the index layer, is never removed, and a deleted layer
            ' moves none of those still to be looked at.
            For i = MapControl1.LayerCount - 1 To 1 Step -1
                If MapControl1.Layer(i).Name = sLayer Then
                    MapControl1.DeleteLayer(i)
                End If
            Next i

            MapControl1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' A double-click picks a page from the index layer. It identifies the feature under the point
    ''' and gets its page number from the frame named in cmbMapSeriesFrame. It then checks that
    ''' page's node, or unchecks it with Shift, or adds or removes the page by key when page nodes
    ''' aren't shown.
    ''' </summary>
    Private Sub AxMapControl1_OnDoubleClick(ByVal sender As Object, ByVal e As ESRI.ArcGIS.Controls.IMapControlEvents2_OnDoubleClickEvent) Handles MapControl1.OnDoubleClick
        Dim i As Object
        Dim pElement As IElement
        Dim pElementProps As IElementProperties
        Dim bFoundFrame As Boolean

        Dim pMap As IMap = MapControl1.Map
        ' Layer 0 is the index layer copy added by cmbMapSeriesFrame_SelectedIndexChanged.
        Dim pLayer As ILayer = pMap.Layer(0)
        Dim pIdentify As IIdentify = pLayer
        Dim pArray As IArray
        Dim pFeature As IFeature
        Dim pFeatureIdentifyObj As IFeatureIdentifyObj
        Dim pRowIdentifyObject As IRowIdentifyObject

        Dim pMapFrame As IMapFrame
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pNodeColl As Collection
        Dim PageNumber As Integer
        Dim NodeFound As Boolean
        Dim pageKey As String
        Dim k As Object

        Dim pPnt As IPoint
        pPnt = New ESRI.ArcGIS.Geometry.PointClass
        pPnt.X = e.mapX
        pPnt.Y = e.mapY

        ' Returns Nothing when no feature lies at the point, which leads to the message below.
        pArray = pIdentify.Identify(pPnt)

        If Not pArray Is Nothing Then
            bFoundFrame = False
            For i = 1 To m_pMapSeriesFrames.Count
                pMapFrame = m_pMapSeriesFrames(i)
                pElement = pMapFrame
                pElementProps = pElement
                If pElementProps.Name = cmbMapSeriesFrame.Text Then
                    bFoundFrame = True
                    Exit For
                End If
            Next i
            If Not bFoundFrame Then Exit Sub

            If pMapFrame Is Nothing Then
                MsgBox("Couldn't find map series frame!", MsgBoxStyle.Critical, "Frame Not Found!")
                Exit Sub
            End If

            ' Resets to the map tab's frame, because the selection tab may have set another frame
            ' on the shared manager.
            m_pMapSeriesManager.Reset()
            m_pMapSeriesManager.SetMapFrame(pMapFrame)


            ' Only the first identified feature is used.
            pFeatureIdentifyObj = pArray.Element(0)
            pRowIdentifyObject = pFeatureIdentifyObj
            pFeature = pRowIdentifyObject.Row
            PageNumber = m_pMapSeriesManager.GetPageNumber(pFeature)

            If PageNumber > 0 Then
                MapControl1.FlashShape(pFeature.Shape)
                pageKey = m_sTemplateKey & "Page" & PageNumber
                If m_pTOCLayoutsManager.SeriesPagesDisplayed And PageNumber <= m_pTOCLayoutsManager.MaxSeriesPagesDisplayed Then
                    pNodeColl = MakeNodeCollection
                    If pNodeColl Is Nothing Then Exit Sub
                    NodeFound = False
                    For k = 1 To pNodeColl.Count
                        pNode = pNodeColl.Item(k)
                        If (pNode.Name = pageKey) Then NodeFound = True
                    Next
                    If NodeFound Then
                        pNode = tvwLayouts.Nodes.Find(pageKey, True)(0)
                        ' shift is a key mask in which 1 means Shift alone, so Shift+Ctrl (3)
                        ' checks the node like a plain double-click.
                        If e.shift = 1 Then
                            pNode.Checked = False
                        Else

                            pNode.Checked = True
                        End If

                        UpdateListBasedOnNode(pNode)
                        UpdatePageListString()
                    Else
                        MsgBox("This page of the Map Series is not being printed from this template.")
                    End If
                Else
                    If e.shift <> 1 Then
                        UpdateListBasedOnKey(m_sTemplateKey, True, False, PageNumber)
                    Else
                        UpdateListBasedOnKey(m_sTemplateKey, False, False, PageNumber)
                    End If
                    UpdatePageListString()
                End If
            End If

        Else
            MsgBox("No feature identified.")
        End If

    End Sub

    ''' <summary>
    ''' Restores the default pointer once a zoom or pan has changed the extent.
    ''' </summary>
    Private Sub AxMapControl1_OnExtentUpdated(ByVal sender As Object, ByVal e As ESRI.ArcGIS.Controls.IMapControlEvents2_OnExtentUpdatedEvent) Handles MapControl1.OnExtentUpdated
        MapControl1.MousePointer = ESRI.ArcGIS.Controls.esriControlsMousePointer.esriPointerDefault
    End Sub

    Private Sub AxMapControl1_OnMouseDown(ByVal sender As Object, ByVal e As ESRI.ArcGIS.Controls.IMapControlEvents2_OnMouseDownEvent) Handles MapControl1.OnMouseDown

        ' The left button drags a zoom rectangle and the right button pans; each sets the matching
        ' pointer first.
        If e.button = 1 Then
            MapControl1.MousePointer = ESRI.ArcGIS.Controls.esriControlsMousePointer.esriPointerZoom
            MapControl1.Extent = MapControl1.TrackRectangle()
        ElseIf e.button = 2 Then
            MapControl1.MousePointer = ESRI.ArcGIS.Controls.esriControlsMousePointer.esriPointerPan
            MapControl1.Pan()
        End If

    End Sub

    ''' <summary>
    ''' Keeps a node's icon unchanged when it is selected, by making its selected image the same as
    ''' its image.
    ''' </summary>
    Private Sub tvwLayouts_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwLayouts.NodeMouseClick
        Dim pNode As TreeNode
        pNode = e.Node

        If m_bInitializing Then Exit Sub

        pNode.SelectedImageIndex = pNode.ImageIndex

    End Sub

End Class
