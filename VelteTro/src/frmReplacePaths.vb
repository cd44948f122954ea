' Gathers the workspace paths that layers in the open ArcMap document read their data from, and
' rewrites a chosen part of those paths so that layers point to a new location. The Load handler
' obtains the application reference m_pApp, which every document lookup then uses. The list button
' collects paths via GetLayoutDataPaths, and SortCollection and Quicksort sort them so that
' duplicates can be dropped. The OK button runs ReplacePath. With the search-all option set, both
' handlers make every page, series and book-template layout current in turn and finally restore
' the layout that was active at the start.
Option Strict Off
Option Explicit On
Friend Class frmReplacePaths
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set in the Load handler and cleared in FormClosed; every document lookup depends on it being
	''' set first.
	''' </summary>
	Private m_pApp As ESRI.ArcGIS.Framework.IApplication
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	''' <summary>
	''' Fills lstExistingPaths with each distinct uppercase data path: first from the active layout,
	''' then, if OptSearchAll is checked, from every other layout key, which is made current and
	''' activated one at a time.
	''' </summary>
	Private Sub CmdListCurrent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdListCurrent.Click
		Dim lsExistingPaths As Collection
		Dim i As Object
		Dim lsKeys As Collection
		Dim co As ESRI.ArcGIS.Framework.IMouseCursor
		Dim j As Object
		Dim sData As String
		Dim lsNameArray As Collection
		Dim lsSortedNames As Collection
		Dim lsLastListedName As String
		Dim bm As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
		Dim sm As BriteZa.FENDEVEXSeriesLayoutManager
		Dim pm As SelteVia.FENDEVEXPageLayoutManager
		Dim tm As DormeNia.DormeNiaManager
		Dim sCurrentLayout As String
		
		co = New ESRI.ArcGIS.Framework.MouseCursorClass
		co.SetCursor(2)
		
		General_Functions.UpdateStatusBar("", True)
		General_Functions.UpdateStatusBar("Searching data sources...")
		
		bm = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
		sm = New BriteZa.FENDEVEXSeriesLayoutManager
		pm = New SelteVia.FENDEVEXPageLayoutManager
		tm = New DormeNia.DormeNiaManager
		' The starting layout key is kept so it can be skipped in the loops and restored at the
		' end.
		sCurrentLayout = tm.ActiveKey
		
		lsExistingPaths = New Collection
		lsNameArray = New Collection
		lsExistingPaths = GetLayoutDataPaths()
		For j = 1 To lsExistingPaths.Count
			sData = lsExistingPaths(j)
			lsNameArray.Add(sData)
		Next j
		
		
		' Page, series and book-template keys are walked in that order; the same collect step runs
		' for each key that is neither already active nor the starting layout.
		If OptSearchAll.Checked Then
			lsKeys = pm.Keys
			For i = 1 To lsKeys.Count
				sData = lsKeys(i)
				If tm.ActiveKey <> sData And sData <> sCurrentLayout Then
					' SetCurrent followed by Activate makes the layout's content the live
					' document, so the next GetLayoutDataPaths reads that layout's layers.
					tm.SetCurrent(sData)
					tm.Activate()
					lsExistingPaths = GetLayoutDataPaths()
					For j = 1 To lsExistingPaths.Count
						sData = lsExistingPaths(j)
						lsNameArray.Add(sData)
					Next j
				End If
			Next i
			
			
			lsKeys = sm.Keys
			For i = 1 To lsKeys.Count
				sData = lsKeys(i)
				If tm.ActiveKey <> sData And sData <> sCurrentLayout Then
					tm.SetCurrent(sData)
					tm.Activate()
					lsExistingPaths = GetLayoutDataPaths()
					For j = 1 To lsExistingPaths.Count
						sData = lsExistingPaths(j)
						lsNameArray.Add(sData)
					Next j
				End If
			Next i
			
			
			lsKeys = bm.AllTemplateKeys
			For i = 1 To lsKeys.Count
				sData = lsKeys(i)
				If tm.ActiveKey <> sData And sData <> sCurrentLayout Then
					tm.SetCurrent(sData)
					tm.Activate()
					lsExistingPaths = GetLayoutDataPaths()
					For j = 1 To lsExistingPaths.Count
						sData = lsExistingPaths(j)
						lsNameArray.Add(sData)
					Next j
				End If
			Next i
		End If
		
		lsSortedNames = New Collection
		' Sorting puts equal paths next to each other, which lets the loop below drop duplicates
		' by comparing with the previous entry only.
		lsSortedNames = SortCollection(lsNameArray)
		
		lstExistingPaths.Items.Clear()
		' Starting with an empty string also skips the empty entry that SortCollection leaves at
		' the front of its result.
		lsLastListedName = ""
		For i = 1 To lsSortedNames.Count
			If lsSortedNames(i) <> lsLastListedName Then
				lsLastListedName = lsSortedNames(i)
				lstExistingPaths.Items.Add((lsLastListedName))
			End If
		Next i
		' Switch back to the starting layout so the user ends where they began; without this the
		' last visited key would stay active.
		If tm.ActiveKey <> sCurrentLayout Then
			tm.SetCurrent(sCurrentLayout)
			tm.Activate()
		End If
		General_Functions.UpdateStatusBar("", False, True)
	End Sub
	''' <summary>
	''' Rewrites matching data source paths in the active layout, refreshes the view, and repeats on
	''' every other layout if OptSearchAll is checked, then restores the original layout and closes
	''' the form.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim avMyView As ESRI.ArcGIS.Carto.IActiveView
		Dim docMyDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
		Dim bm As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
		Dim sm As BriteZa.FENDEVEXSeriesLayoutManager
		Dim pm As SelteVia.FENDEVEXPageLayoutManager
		Dim lsKeys As Collection
		Dim i As Object
		Dim tm As DormeNia.DormeNiaManager
		Dim sOrigKey As String
		Dim sCurKey As String
		Dim co As ESRI.ArcGIS.Framework.IMouseCursor
		
		co = New ESRI.ArcGIS.Framework.MouseCursorClass
		co.SetCursor(2)
		
		General_Functions.UpdateStatusBar("", True)
		General_Functions.UpdateStatusBar("Updating data source paths...")
		
		bm = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
		sm = New BriteZa.FENDEVEXSeriesLayoutManager
		pm = New SelteVia.FENDEVEXPageLayoutManager
		tm = New DormeNia.DormeNiaManager
		sOrigKey = tm.ActiveKey
		
		' Both texts are uppercased because ReplacePath compares and replaces them against
		' uppercased layer paths.
		ReplacePath(UCase(txtSearchPath.Text), UCase(TxtReplacePath.Text))
		
		docMyDocument = m_pApp.Document
		avMyView = docMyDocument.ActiveView
		' UpdateContents and Refresh run after the active layout is changed and before any other
		' layout is activated.
		docMyDocument.UpdateContents()
		avMyView.Refresh()
		
		If OptSearchAll.Checked Then 
			lsKeys = pm.Keys
			For i = 1 To lsKeys.Count
				sCurKey = lsKeys(i)
				If tm.ActiveKey <> sCurKey And sCurKey <> sOrigKey Then
					tm.SetCurrent(sCurKey)
					tm.Activate()
					ReplacePath(UCase(txtSearchPath.Text), UCase(TxtReplacePath.Text))
				End If
			Next i
			
			
			lsKeys = sm.Keys
			For i = 1 To lsKeys.Count
				sCurKey = lsKeys(i)
				If tm.ActiveKey <> sCurKey And sCurKey <> sOrigKey Then
					tm.SetCurrent(sCurKey)
					tm.Activate()
					ReplacePath(UCase(txtSearchPath.Text), UCase(TxtReplacePath.Text))
				End If
			Next i
			
			
			lsKeys = bm.AllTemplateKeys
			For i = 1 To lsKeys.Count
				sCurKey = lsKeys(i)
				If tm.ActiveKey <> sCurKey And sCurKey <> sOrigKey Then
					tm.SetCurrent(sCurKey)
					tm.Activate()
					ReplacePath(UCase(txtSearchPath.Text), UCase(TxtReplacePath.Text))
				End If
			Next i
		End If
		' Restores the layout active when OK was pressed, as the list handler does.
		If tm.ActiveKey <> sOrigKey Then
			tm.SetCurrent(sOrigKey)
			tm.Activate()
		End If
		
		General_Functions.UpdateStatusBar("", False, True)
		
		Me.Close()
	End Sub
	Private Sub cmdReplaceBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceBrowse.Click
		Dim sBrowseLocation As String
		
		sBrowseLocation = GetLastBrowseLocation
		
		' The text box takes whatever sBrowseLocation holds once BrowseForBasicFolder returns
		' True, and stays unchanged otherwise.
		If BrowseForBasicFolder(sBrowseLocation, Me.Handle.ToInt32) Then
			TxtReplacePath.Text = sBrowseLocation
		End If
	End Sub
	Private Sub cmdSearchBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearchBrowse.Click
		Dim sBrowseLocation As String
		
		sBrowseLocation = GetLastBrowseLocation
		
		If BrowseForBasicFolder(sBrowseLocation, Me.Handle.ToInt32) Then
			txtSearchPath.Text = sBrowseLocation
		End If
	End Sub
	''' <summary>
	''' Reads the last browse location from the current user's registry through WScript.Shell; any
	''' error, such as a missing value, jumps to L0 and yields "Catalog" instead.
	''' </summary>
	Private Function GetLastBrowseLocation() As String
		On Error GoTo L0
		Dim WSH As Object
		WSH = CreateObject("WScript.Shell")
		GetLastBrowseLocation = WSH.RegRead("HKEY_CURRENT_USER\Software\ESRI\ArcCatalog\Settings\LastBrowseLocation")
		Exit Function
		
L0: 
		GetLastBrowseLocation = "Catalog"
		Exit Function
	End Function
	''' <summary>
	''' Returns the text before the last backslash, e.g. "C:\DATA\DEM.TIF" gives "C:\DATA"; with no
	''' backslash, or only one at position 1, the result stays "".
	''' </summary>
	Public Function ParseForFileDir(ByRef sPath As String) As String
		On Error GoTo ErrorHandler
		Dim i As Short
		Dim sLetter As String
		
		ParseForFileDir = ""
		i = Len(sPath)
		While i >= 1
			sLetter = Mid(sPath, i, 1)
			If sLetter = "\" Then Exit While
			i = i - 1
		End While
		If i > 1 Then
			ParseForFileDir = Mid(sPath, 1, i - 1)
		End If
		Exit Function
		
ErrorHandler: 
		Exit Function
	End Function
	''' <summary>
	''' Returns the text after the last backslash by reversing the path and locating the first
	''' backslash. For example, "C:\DATA\DEM.TIF" reverses to "FIT.MED\ATAD\:C", where the backslash
	''' is at 8, so the rightmost 7 characters "DEM.TIF" are returned.
	''' </summary>
	Private Function GetFileFromFullPath(ByRef fullPath As String) As String
		Dim str As String
		Dim intLength As Integer
		
		' With no backslash the whole string would count as a file name, so an empty string is
		' returned instead.
		If InStr(fullPath, "\") = 0 Then
			GetFileFromFullPath = ""
			Exit Function
		End If
		
		str = StrReverse(fullPath)
		intLength = InStr(str, "\") - 1
		GetFileFromFullPath = Microsoft.VisualBasic.Right(fullPath, intLength)
	End Function
	
	Private Sub frmReplacePaths_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim objAppType As System.Type
		Dim objAppObj As Object
		
		' Gets a reference to the running ArcGIS application through the AppRef COM class.
		objAppType = CreateObject("esriFramework.AppRef").GetType()
		objAppObj = System.Activator.CreateInstance(objAppType)
		m_pApp = objAppObj
		
		OptSearchActive.Checked = True
		OptReplaceInvalid.Checked = True
		' OK stays disabled until txtSearchPath has text.
		cmdOK.Enabled = False
	End Sub
	
	Private Sub frmReplacePaths_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		m_pApp = Nothing
	End Sub
	
	''' <summary>
	''' Returns one uppercase workspace path per data layer in the active document whose data source
	''' name is a dataset name, duplicates included; callers sort and deduplicate.
	''' </summary>
	Private Function GetLayoutDataPaths() As Collection
		Dim docMyDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
		Dim docDatasets As ESRI.ArcGIS.CatalogUI.IDocumentDatasets
		Dim dataset As ESRI.ArcGIS.Geodatabase.IDataset
		Dim pName As ESRI.ArcGIS.Geodatabase.IDatasetName
		Dim datasets As ESRI.ArcGIS.Geodatabase.IEnumDataset
		Dim lay As ESRI.ArcGIS.Carto.IDataLayer
		Dim rasterLayer As ESRI.ArcGIS.Carto.IRasterLayer
		Dim s As String
		Dim lsLayoutLayers As Collection
		
		lsLayoutLayers = New Collection
		GetLayoutDataPaths = lsLayoutLayers
		
		docMyDocument = m_pApp.Document
		docDatasets = docMyDocument
		datasets = docDatasets.Datasets
		dataset = datasets.Next
		Do While Not dataset Is Nothing
			If TypeOf dataset Is ESRI.ArcGIS.Carto.IDataLayer Then
				lay = dataset
				If TypeOf lay.DataSourceName Is ESRI.ArcGIS.Geodatabase.IDatasetName Then
					If TypeOf lay Is ESRI.ArcGIS.Carto.IRasterLayer Then
						pName = lay.DataSourceName
						' The raster NameString is expected in the WORKSPACE=...;RASTERDATASET=...
						' form; GetRasterDataSetPath indexes both split results, so a string
						' without ';' or '=' raises an error here.
						If Len(lay.DataSourceName.NameString) > 0 Then s = GetRasterDataSetPath(lay.DataSourceName.NameString) Else s = ""
						s = UCase(s)
						' When no name string exists, the folder part of the raster's file path is
						' used instead, via the backslash-based parsing.
						If Len(s) = 0 Then
							rasterLayer = lay
							s = rasterLayer.FilePath
							s = GetRasterDataSetPath((rasterLayer.FilePath), True)
							s = UCase(s)
						End If
						lsLayoutLayers.Add((s))
					Else
						pName = lay.DataSourceName
						' Non-raster layers report the path of their workspace, e.g. a folder or
						' geodatabase path.
						s = UCase(pName.WorkspaceName.PathName)
						lsLayoutLayers.Add((s))
					End If
				End If
			End If
			dataset = datasets.Next
		Loop 
		
		GetLayoutDataPaths = lsLayoutLayers
	End Function
	
	''' <summary>
	''' Rewrites the data source of layers from every map in the document whose uppercase path
	''' contains sOld, replacing each occurrence with sNew. With OptReplaceInvalid checked, only
	''' layers that report Valid = False are touched. After a change, a layer is reconnected only if
	''' the factory confirms the new path is a workspace.
	''' </summary>
	Private Sub ReplacePath(ByRef sOld As String, ByRef sNew As String)
		Dim docMyDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
		Dim docDatasets As ESRI.ArcGIS.CatalogUI.IDocumentDatasets
		Dim dataset As ESRI.ArcGIS.Geodatabase.IDataset
		Dim pName As ESRI.ArcGIS.Geodatabase.IDatasetName
		Dim datasets As ESRI.ArcGIS.Geodatabase.IEnumDataset
		Dim rasterLayer As ESRI.ArcGIS.Carto.IRasterLayer
		Dim wsName As ESRI.ArcGIS.Geodatabase.IWorkspaceName
		Dim s As String
		Dim newPath As String
		Dim baseLayer As ESRI.ArcGIS.Carto.ILayer
		Dim props As Microsoft.VisualBasic.Collection
		Dim k As Object
		Dim workspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory2
		
		docMyDocument = m_pApp.Document
		docDatasets = docMyDocument
		datasets = docDatasets.Datasets
		dataset = datasets.Next
		' GetLayoutLayers gives every layer of every map, with group layers expanded, so nested
		' layers are covered too.
		props = GetLayoutLayers
		
		For k = 1 To props.Count
			Dim layerProperties As ESRI.ArcGIS.Carto.IDataLayer2
			baseLayer = props(k)
			If TypeOf baseLayer Is ESRI.ArcGIS.Carto.IDataLayer Then
				layerProperties = baseLayer
				If OptReplaceInvalid.Checked Then
					If Not baseLayer.Valid Then
						If TypeOf layerProperties.DataSourceName Is ESRI.ArcGIS.Geodatabase.IDatasetName Then
							If TypeOf baseLayer Is ESRI.ArcGIS.Carto.IRasterLayer Then
								rasterLayer = baseLayer
								pName = layerProperties.DataSourceName
								' For rasters the full name string is searched. For example,
								' "WORKSPACE=C:\OLD;RASTERDATASET=DEM" with sOld "C:\OLD" and sNew
								' "D:\NEW" becomes "WORKSPACE=D:\NEW;RASTERDATASET=DEM".
								s = UCase(layerProperties.DataSourceName.NameString)
								If Len(s) = 0 Then
									s = UCase(rasterLayer.FilePath)
								End If
							Else
								pName = layerProperties.DataSourceName
								s = UCase(pName.WorkspaceName.PathName)
							End If
							
							' Replace is case sensitive, so it relies on the caller passing
							' uppercase sOld and sNew to match the uppercased s.
							If InStr(1, s, UCase(sOld)) > 0 Then
								newPath = Replace(s, sOld, sNew)
								If TypeOf baseLayer Is ESRI.ArcGIS.Carto.IRasterLayer Then
									If Len(layerProperties.DataSourceName.NameString) = 0 Then
										' An empty name string means s came from FilePath, so the
										' backslash form is parsed; otherwise the
										' WORKSPACE=;RASTERDATASET= form is parsed.
										pName = GetRasterDataSetName(newPath, True)
									Else
										pName = GetRasterDataSetName(newPath)
									End If
									
									layerProperties.DataSourceName = pName
									wsName = pName.WorkspaceName
									pName.WorkspaceName = wsName
									workspaceFactory = wsName.WorkspaceFactory
									' Connect is attempted only when the factory recognises the
									' new path as a workspace; otherwise the layer keeps its new
									' name but stays unconnected.
									If workspaceFactory.IsWorkspace(wsName.PathName) Then
										layerProperties.Connect(Nothing)
									End If
									
								Else
									wsName = pName.WorkspaceName
									' Non-raster layers keep their dataset name and only get the
									' workspace path changed in place, e.g. "C:\OLD\DATA" becoming
									' "D:\NEW\DATA".
									wsName.PathName = newPath
									pName.WorkspaceName = wsName
									workspaceFactory = wsName.WorkspaceFactory
									If workspaceFactory.IsWorkspace(wsName.PathName) Then
										layerProperties.Connect(Nothing)
									End If
								End If
							End If
						End If
					End If
				Else
					' Without the invalid-only option, the same path rewrite runs on every
					' matching layer, valid or not.
					If TypeOf layerProperties.DataSourceName Is ESRI.ArcGIS.Geodatabase.IDatasetName Then
						If TypeOf baseLayer Is ESRI.ArcGIS.Carto.IRasterLayer Then
							rasterLayer = baseLayer
							pName = layerProperties.DataSourceName
							s = UCase(layerProperties.DataSourceName.NameString)
							If Len(s) = 0 Then
								s = UCase(rasterLayer.FilePath)
							End If
						Else
							pName = layerProperties.DataSourceName
							s = UCase(pName.WorkspaceName.PathName)
						End If
						If InStr(1, s, UCase(sOld)) > 0 Then
							newPath = Replace(s, sOld, sNew)
							If TypeOf baseLayer Is ESRI.ArcGIS.Carto.IRasterLayer Then
								' The second argument picks the backslash parser when the layer
								' has no name string, the same choice made by the If/Else in the
								' invalid-only branch.
								pName = GetRasterDataSetName(newPath, Len(layerProperties.DataSourceName.NameString) = 0)
								layerProperties.DataSourceName = pName
								wsName = pName.WorkspaceName
								pName.WorkspaceName = wsName
								workspaceFactory = wsName.WorkspaceFactory
								If workspaceFactory.IsWorkspace(wsName.PathName) Then
									layerProperties.Connect(Nothing)
								End If
								
							Else
								wsName = pName.WorkspaceName
								wsName.PathName = newPath
								pName.WorkspaceName = wsName
								workspaceFactory = wsName.WorkspaceFactory
								If workspaceFactory.IsWorkspace(wsName.PathName) Then
									layerProperties.Connect(Nothing)
								End If
							End If
						End If
					End If
				End If
			End If
		Next k
	End Sub
	
	''' <summary>
	''' Copies the collection into a string array, sorts it with Quicksort and returns the values as
	''' a new collection in ascending order; an empty input gives an empty collection.
	''' </summary>
	Private Function SortCollection(ByVal origCol As Collection) As Collection
		Dim vSortedArray() As String
		Dim lsSortedCol As New Collection
		Dim i As Integer
		Dim v As Object
		'Size the array to match the size of the passed name array.
		ReDim vSortedArray(origCol.Count)
		' The array runs from 0 to Count, one slot more than the items, so the unused last slot
		' stays empty and sorts to the front with the rest.
		If origCol.Count > 0 Then
			'Copy the values from the collection to the array
			i = LBound(vSortedArray)
			For	Each v In origCol
				vSortedArray(i) = v
				i = i + 1
			Next v
			
			'Call the quicksort method to sort the values in the array
			Quicksort(vSortedArray, LBound(vSortedArray), UBound(vSortedArray))
			
			' The result keeps every array slot, the empty one included, so its count is one more
			' than the input's.
			For i = LBound(vSortedArray) To UBound(vSortedArray)
				lsSortedCol.Add((vSortedArray(i)))
			Next 
		End If
		SortCollection = lsSortedCol
	End Function
	''' <summary>
	''' Recursive quicksort over the inclusive range StartIndex to EndIndex; ranges of fewer than
	''' two elements return at once.
	''' </summary>
	Private Sub Quicksort(ByRef Strings_Renamed() As String, ByVal StartIndex As Integer, ByVal EndIndex As Integer)
		Dim SplitPoint As Integer
		If StartIndex < EndIndex Then
			SplitPoint = Partition_Renamed(Strings_Renamed, StartIndex, EndIndex)
			' The split point belongs to the left half, matching the partition's guarantee that
			' everything up to it is not greater than anything after it.
			Quicksort(Strings_Renamed, StartIndex, SplitPoint)
			Quicksort(Strings_Renamed, SplitPoint + 1, EndIndex)
		End If
	End Sub
	''' <summary>
	''' Partitions around the first element's value. The left index moves up to an element not less
	''' than the pivot and the right index moves down to one not greater, then the two are swapped.
	''' Once the indices meet or cross, the right index is returned as the split.
	''' </summary>
	Private Function Partition_Renamed(ByRef Strings_Renamed() As String, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As Integer
		Dim x As String
		Dim Temp As String
		x = Strings_Renamed(StartIndex)
		' The indices start one step outside the range because each is moved before it is first
		' read.
		StartIndex = StartIndex - 1
		EndIndex = EndIndex + 1
		Do 
			StartIndex = StartIndex + 1
			' StrComp with the default binary comparison orders by character code, which suits the
			' uppercased paths.
			If StrComp(Strings_Renamed(StartIndex), x) >= 0 Then
				Do 
					EndIndex = EndIndex - 1
				Loop Until StrComp(Strings_Renamed(EndIndex), x) <= 0
				If StartIndex < EndIndex Then
					Temp = Strings_Renamed(StartIndex)
					Strings_Renamed(StartIndex) = Strings_Renamed(EndIndex)
					Strings_Renamed(EndIndex) = Temp
				Else
					Partition_Renamed = EndIndex
					Exit Do
				End If
			End If
		Loop 
	End Function
	
	''' <summary>
	''' Copies the chosen listed path into the search field, and the TextChanged handler then
	''' enables OK.
	''' </summary>
	Private Sub lstExistingPaths_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstExistingPaths.DoubleClick
		Dim sLayoutList As String
		
		sLayoutList = lstExistingPaths.Text
		If sLayoutList <> "" Then
			txtSearchPath.Text = sLayoutList
		End If
	End Sub
	
	''' <summary>
	''' Returns all layers from every map in the document in enumeration order; passing True to
	''' Layers makes the enumeration recursive, so layers inside group layers are included.
	''' </summary>
	Private Function GetLayoutLayers() As Collection
		Dim lsLayoutLayers As New Collection
		Dim i As Object
		Dim lEnumLayer As ESRI.ArcGIS.Carto.IEnumLayer
		Dim lLayer As ESRI.ArcGIS.Carto.ILayer
		
		GetLayoutLayers = lsLayoutLayers
		
		Dim docMyDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
		Dim mapMyMap As ESRI.ArcGIS.Carto.IMap
		Dim mapsMyMaps As ESRI.ArcGIS.Carto.IMaps
		
		docMyDocument = m_pApp.Document
		mapsMyMaps = docMyDocument.Maps
		
		For	i = 0 To mapsMyMaps.Count - 1
			mapMyMap = mapsMyMaps.Item(i)
			If mapMyMap.LayerCount > 0 Then
				lEnumLayer = mapMyMap.Layers(Nothing, True)
				lLayer = lEnumLayer.Next
				While Not lLayer Is Nothing
					lsLayoutLayers.Add((lLayer))
					lLayer = lEnumLayer.Next
				End While
			End If
		Next 
		
		GetLayoutLayers = lsLayoutLayers
	End Function
    ''' <summary>
    ''' Builds a raster dataset name in a raster workspace from either a backslash path, split with
    ''' ParseForFileDir and GetFileFromFullPath, or a WORKSPACE=path;RASTERDATASET=name string. The
    ''' second form raises an error if either ';' or '=' is missing.
    ''' </summary>
    Public Function GetRasterDataSetName(ByRef sRasterLayerDataSourceNameString As String, Optional ByRef bAlternateMethod As Boolean = False) As ESRI.ArcGIS.Geodatabase.IDatasetName
        Dim sFolderPath As String
        Dim sFileName As String
        Dim workspaceName As ESRI.ArcGIS.Geodatabase.IWorkspaceName
        Dim dsName As ESRI.ArcGIS.Geodatabase.IDatasetName

        'sRasterLayerDataSourceNameString has the syntax: WORKSPACEPATH\RASTERDATASETNAME

        If bAlternateMethod Then
            sFolderPath = ParseForFileDir(sRasterLayerDataSourceNameString)
            sFileName = GetFileFromFullPath(sRasterLayerDataSourceNameString)

            'set up the workspace
            workspaceName = New ESRI.ArcGIS.Geodatabase.WorkspaceNameClass()
            workspaceName.WorkspaceFactoryProgID = "esriDataSourcesRaster.RasterWorkspaceFactory"
            workspaceName.PathName = Trim(sFolderPath)

            'set up the dataset
            dsName = New ESRI.ArcGIS.Geodatabase.RasterDatasetNameClass()
            dsName.WorkspaceName = workspaceName
            dsName.Name = Trim(sFileName)

            GetRasterDataSetName = dsName
        Else
            'sRasterLayerDataSourceNameString has a different syntax:
            'WORKSPACE=WORKSPACEPATH;RASTERDATASET=RASTERDATASETNAME

            sFolderPath = Split(sRasterLayerDataSourceNameString, ";")(0)
            ' Element 1 after splitting on "=" is the text after the first "=", so a path that
            ' itself contains "=" would be cut short.
            sFolderPath = Split(sFolderPath, "=")(1)

            sFileName = Split(sRasterLayerDataSourceNameString, ";")(1)
            sFileName = Split(sFileName, "=")(1)

            'set up the workspace
            workspaceName = New ESRI.ArcGIS.Geodatabase.WorkspaceNameClass()
            workspaceName.WorkspaceFactoryProgID = "esriDataSourcesRaster.RasterWorkspaceFactory"
            workspaceName.PathName = Trim(sFolderPath)

            'set up the dataset
            dsName = New ESRI.ArcGIS.Geodatabase.RasterDatasetNameClass()
            dsName.WorkspaceName = workspaceName
            dsName.Name = Trim(sFileName)

            GetRasterDataSetName = dsName

        End If

    End Function
    ''' <summary>
    ''' Returns only the workspace folder, parsed the same way as in GetRasterDataSetName and
    ''' trimmed of surrounding spaces.
    ''' </summary>
    Public Function GetRasterDataSetPath(ByRef sRasterLayerDataSourceNameString As String, Optional ByRef bAlternateMethod As Boolean = False) As String
        Dim sFolderPath As String

        'sRasterLayerDataSourceNameString has the syntax: WORKSPACEPATH\RASTERDATASETNAME

        If bAlternateMethod Then
            sFolderPath = ParseForFileDir(sRasterLayerDataSourceNameString)
            GetRasterDataSetPath = Trim(sFolderPath)
        Else
            'sRasterLayerDataSourceNameString has a different syntax:
            'WORKSPACE=WORKSPACEPATH;RASTERDATASET=RASTERDATASETNAME

            sFolderPath = Split(sRasterLayerDataSourceNameString, ";")(0)
            sFolderPath = Split(sFolderPath, "=")(1)

            GetRasterDataSetPath = Trim(sFolderPath)

        End If

    End Function
	
	''' <summary>
	''' Keeps OK enabled only while the search path is non-empty, so ReplacePath never receives an
	''' empty search text from this form.
	''' </summary>
	Private Sub txtSearchPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearchPath.TextChanged
		
		If Len(txtSearchPath.Text) > 0 Then
			cmdOK.Enabled = True
		Else
			cmdOK.Enabled = False
		End If
		
	End Sub
End Class
