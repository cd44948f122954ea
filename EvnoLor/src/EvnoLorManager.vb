Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports LorlaVan
Imports FENDEVEXMapSeries
Imports DormeNia
Imports FENDEVEXBookLayouts
Imports FENDEVEXExceptionHandler
Imports stdole

<ComClass(EvnoLorManager.ClassId, EvnoLorManager.InterfaceId, EvnoLorManager.EventsId), _
 System.Runtime.InteropServices.ProgId("EvnoLor.EvnoLorManager")> _
Public Class EvnoLorManager
#Region "COM GUIDs"
    ''' <summary>
    ''' These three GUIDs are the class's COM identity. Changing any of them makes it a different
    ''' COM type to existing registrations and to callers that create it by ProgId.
    ''' </summary>
    Public Const ClassId As String = "28E785D1-78CA-4768-B13E-8D7AFCE82B2C"
    Public Const InterfaceId As String = "52A7E7A6-3F5B-458D-913C-DEA6AF8DFB67"
    Public Const EventsId As String = "F6A50C8A-9131-4F42-8EB4-1334EE7854DC"
#End Region
    'local variables to hold copy of the IndexElement that has been set.
    Private m_bIndexElementSet As Boolean
    ''' <summary>
    ''' The index element on the layout. DrawPage, DraftMode and PopulateIndexTable add and delete
    ''' its children directly, so every change lands on the layout graphic itself.
    ''' </summary>
    Private m_pIndexElement As IGroupElement
    Private SeriesIndexProperties As IPropertySet
    'local variables for keeping track of all the other managers
    Private m_pMapSeriesManager As FENDEVEXMapSeriesManager
    Private m_pBookLayoutManager As FENDEVEXBookLayoutManager
    Private m_pTOCLayoutsManager As DormeNiaManager
    Private m_pExpressionEvaluator As FENDEVEXExpressionEvaluator
    Private m_pSectionKeys As Collection
    Private m_pTemplateKeys As Collection
    Private m_pMapSeriesFrames As Collection
    Private m_pMapSeriesFrame As IMapFrame
    Private m_pIndexLayer As IFeatureLayer
    Private m_pIndexLayerTable As ITable
    'local variables to hold copies of properties from currently loaded index
    Private m_pDatabaseTable As ITable
    Private m_bLinkToMapSeries As Boolean
    Private m_sMapSeriesSectionKey As String
    Private m_sMapSeriesTemplateKey As String
    Private m_sMapSeriesFrameName As String
    Private m_sIndexDatabaseFile As String
    Private m_pColumnNames As IPropertySet
    Private m_pColumnsProperties As IPropertySet
    Private m_bSortColumns As Boolean
    Private m_pColumnDisplayOrder As IPropertySet
    Private m_bDisplayLeftToRight As Boolean
    Private m_pColumnSortOrder As IPropertySet
    Private m_bSortAscending As Boolean
    Private m_bRepeatColumns As Boolean
    Private m_dRepeatSpacing As Double
    Private m_lDefaultPage As Int32
    Private m_bCombineListings As Boolean
    Private m_bCombineWithNewLine As Boolean
    Private m_sCombineDelimeter As String
    Private m_bCombineFirstAndLast As Boolean
    Private m_bClearRepeatingText As Boolean
    Private m_bAddStartingBreak As Boolean
    Private m_bAutoRefreshListings As Boolean
    Private m_bHaveSavedListings As Boolean
    Private m_pSavedListings As IPropertySet
    Private m_pPageGroups As IPropertySet
    Private m_pPageFirstListings As IPropertySet
    Private m_pPageLastListings As IPropertySet
    Private m_bSamplePage As Boolean
    'local variables to hold copies of the same properties form a 
    'temp working table
    Private m_pTempSavedListings As IPropertySet
    ''' <summary>
    ''' These are the working copies that DrawPage, FirstListing, LastListing and PageName read.
    ''' They are filled either by PopulateIndexTable or from the saved listings in SetIndexElement.
    ''' </summary>
    Private m_pTempPageGroups As IPropertySet
    Private m_pTempPageFirstListings As IPropertySet
    Private m_pTempPageLastListings As IPropertySet
    'additional local variables reprisenting information about the current state of the Index.
    Private m_pNullBackgroundSymbol As ISymbol
    Private m_dFrameWidth As Double
    Private m_dFrameHeight As Double
    Private m_dColumnGroupWidth As Double
    Private m_lColumnGroupNumber As Int32
    Private m_lPageCount As Int32
    Private m_bCanDrawSeriesIndex As Boolean
    Private m_bValidDatabaseFile As Boolean
    Private m_bValidMapSeriesFrame As Boolean
    Private m_bValidColumnDefinitions As Boolean
    Private m_bValidSizing As Boolean
    'local variable to keep track of the page units when drawing.
    Private m_pPageUnits As esriUnits

#Region "COM Registration Function(s)"
    <System.Runtime.InteropServices.ComRegisterFunction(), System.Runtime.InteropServices.ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
    End Sub

    <System.Runtime.InteropServices.ComVisible(False), System.Runtime.InteropServices.ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
    End Sub
#End Region

    'A creatable COM class must have a Public Sub New() with no parameters.
    Public Sub New()
        ' Each instance creates its own helper managers, so PopulateIndexTable's temporary manager
        ' at the end does not share state with this one.
        MyBase.New()
        m_bIndexElementSet = False
        m_pExpressionEvaluator = New FENDEVEXExpressionEvaluator
        m_pMapSeriesManager = New FENDEVEXMapSeriesManager
        m_pBookLayoutManager = New FENDEVEXBookLayoutManager
        m_pTOCLayoutsManager = New DormeNiaManager
        'Build the empty symbol used for columns without a background color.
        Dim pFillColor As IColor = New RgbColor
        ' A null colour on both fill and outline gives a rectangle that draws nothing but still
        ' has bounds. Columns without a background colour keep their full cell height for layout
        ' this way.
        pFillColor.RGB = Convert.ToUInt32(RGB(0, 0, 0))
        pFillColor.NullColor = True
        Dim pFillSymbol As IFillSymbol = New SimpleFillSymbol
        pFillSymbol.Color = pFillColor
        Dim pLineSymbol As ILineSymbol = New SimpleLineSymbol
        Dim pLineColor As IColor = New RgbColor
        pLineColor.NullColor = True
        pLineColor.RGB = Convert.ToUInt32(RGB(0, 0, 0))
        pLineSymbol.Color = pLineColor
        pFillSymbol.Outline = pLineSymbol
        m_pNullBackgroundSymbol = pFillSymbol
    End Sub

    'This function "resets" the current instance of the class and should be called 
    'each time a new index is selected or a completely new one is created.
    Public Sub Reset()
        ' Only references are cleared here. The validity flags and m_lPageCount keep their values
        ' until SetIndexElement sets them again.
        m_bIndexElementSet = False
        m_pMapSeriesFrames = Nothing
        m_pMapSeriesFrame = Nothing
        m_pIndexLayer = Nothing
        m_pIndexLayerTable = Nothing
        m_pDatabaseTable = Nothing
        m_pSavedListings = Nothing
        m_pPageGroups = Nothing
        m_pTempSavedListings = Nothing
        m_pTempPageGroups = Nothing
        m_pSectionKeys = Nothing
        m_pTemplateKeys = Nothing
        m_pMapSeriesFrames = Nothing
        m_pColumnsProperties = Nothing
        m_pColumnDisplayOrder = Nothing
        m_pColumnSortOrder = Nothing
    End Sub
#Region "SetIndexElement"
    'SetIndex element initializes the currently loaded index and gathers 
    'all the information out of it.  This should be called each time a 
    'different index is selected.
    Public Sub SetIndexElement(ByRef IndexElement As IGroupElement)
        ' Every later public call depends on this one. It reads the stored settings, validates
        ' them through CheckElementProperties with PersistValues True, and builds or restores the
        ' listings. Any error is shown in a dialog and not rethrown, so callers get no exception.
        ' Fields assigned before the failing step keep their new values.
        Dim vVersion As Integer
        Dim pAppRefType As Type
        Dim pAppRefObj As Object
        Dim pApp As IApplication
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pSelriNexProperties As IPropertySet
        Dim pColProperties As IPropertySet
        Dim pObjectCopy As IObjectCopy
        Dim pPage As IPage
        Dim pMxDocument As IMxDocument

        Try
            ' The running application is reached through AppRef, so this only works inside the
            ' host process. Page units are captured here because GetTextSize converts every text
            ' measurement into them.
            pAppRefType = CreateObject("esriFramework.AppRef").GetType()
            pAppRefObj = Activator.CreateInstance(pAppRefType)
            pApp = CType(pAppRefObj, IApplication)
            pMxDocument = CType(pApp.Document, IMxDocument)
            pPage = pMxDocument.PageLayout.Page
            m_pPageUnits = pPage.Units

            'First check for the expected properties and make sure they exist.
            If General_Functions.HasSeriesIndexProperties(IndexElement) = False Then
                ' Err.Raise throws a .NET exception here, so execution jumps straight to the Catch
                ' below.
                Err.Raise(vbObjectError + 513, "EvnoLorManager.SetIndexElement", "Index element no longer has series properties.")
            End If
            'Now set some local copies for convenience
            m_pIndexElement = IndexElement
            pElement = IndexElement
            pElementProperties = pElement
            pCustomProperties = pElementProperties.CustomProperty
            pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
            SeriesIndexProperties = pSelriNexProperties.GetProperty("SeriesIndexProperties")
            'Retrieve each item from the properites set
            m_bLinkToMapSeries = SeriesIndexProperties.GetProperty("LinkToMapSeries")
            m_sMapSeriesSectionKey = SeriesIndexProperties.GetProperty("MapSeriesSectionKey")
            m_sMapSeriesTemplateKey = SeriesIndexProperties.GetProperty("MapSeriesTemplateKey")
            m_sMapSeriesFrameName = SeriesIndexProperties.GetProperty("MapSeriesFrameName")
            m_sIndexDatabaseFile = SeriesIndexProperties.GetProperty("IndexDatabaseFile")
            m_pColumnNames = SeriesIndexProperties.GetProperty("ColumnNames")
            pColProperties = SeriesIndexProperties.GetProperty("ColumnsProperties")
            pObjectCopy = New ObjectCopy
            ' The column properties are copied rather than referenced. MakeRowElement sets
            ' alignment on the font symbols it takes from these column properties. Working on the
            ' copy keeps those changes off the property set stored on the element.
            m_pColumnsProperties = pObjectCopy.Copy(pColProperties)
            m_bDisplayLeftToRight = SeriesIndexProperties.GetProperty("DisplayLeftToRight")
            m_pColumnDisplayOrder = SeriesIndexProperties.GetProperty("ColumnDisplayOrder")
            m_bSortColumns = SeriesIndexProperties.GetProperty("SortColumns")
            m_pColumnSortOrder = SeriesIndexProperties.GetProperty("ColumnSortOrder")
            m_bSortAscending = SeriesIndexProperties.GetProperty("SortAscending")
            m_bRepeatColumns = SeriesIndexProperties.GetProperty("RepeatColumns")
            m_dRepeatSpacing = SeriesIndexProperties.GetProperty("RepeatSpacing")
            m_lDefaultPage = SeriesIndexProperties.GetProperty("DefaultPage")
            m_bCombineListings = SeriesIndexProperties.GetProperty("CombineListings")
            m_bCombineWithNewLine = SeriesIndexProperties.GetProperty("CombineWithNewLine")
            m_sCombineDelimeter = SeriesIndexProperties.GetProperty("CombineDelimeter")
            m_bAutoRefreshListings = SeriesIndexProperties.GetProperty("AutoRefreshListings")
            m_bHaveSavedListings = SeriesIndexProperties.GetProperty("HaveSavedListings")
            m_pSavedListings = SeriesIndexProperties.GetProperty("SavedListings")
            m_pPageGroups = SeriesIndexProperties.GetProperty("PageGroups")
            m_pPageFirstListings = SeriesIndexProperties.GetProperty("PageFirstListings")
            m_pPageLastListings = SeriesIndexProperties.GetProperty("PageLastListings")
            'If the version number is higher in the properties set then there are a few additional
            'variables that need to be retrieved.
            vVersion = SeriesIndexProperties.GetProperty("Version")
            ' The version tells which optional keys exist. Version 1 has no SamplePage. Version 2
            ' adds SamplePage. Version 3 adds ClearRepeatingText, AddStartingBreak and
            ' CombineFirstAndLast. Any other version value leaves all four fields as they were
            ' from the previously set element.
            If vVersion = 1 Then
                m_bSamplePage = False
                m_bCombineFirstAndLast = False
                m_bClearRepeatingText = False
                m_bAddStartingBreak = False
            ElseIf vVersion = 2 Then
                m_bSamplePage = SeriesIndexProperties.GetProperty("SamplePage")
                m_bCombineFirstAndLast = False
                m_bClearRepeatingText = False
                m_bAddStartingBreak = False
            ElseIf vVersion = 3 Then
                m_bSamplePage = SeriesIndexProperties.GetProperty("SamplePage")
                m_bClearRepeatingText = SeriesIndexProperties.GetProperty("ClearRepeatingText")
                m_bAddStartingBreak = SeriesIndexProperties.GetProperty("AddStartingBreak")
                m_bCombineFirstAndLast = SeriesIndexProperties.GetProperty("CombineFirstAndLast")
            End If
            ' This stored value is overwritten a few lines down by CheckElementProperties. Only
            ' the live validation decides whether drawing is allowed.
            m_bCanDrawSeriesIndex = SeriesIndexProperties.GetProperty("CanDrawIndex")
            'set initial internal variables to false.
            m_bValidDatabaseFile = False
            m_bValidMapSeriesFrame = False
            m_bValidColumnDefinitions = False
            m_bValidSizing = False
            m_pSectionKeys = New Collection
            m_pTemplateKeys = New Collection
            m_pMapSeriesFrames = New Collection
            m_bIndexElementSet = True
            ' With PersistValues True, the check also stores the opened database table, the map
            ' series frame and the index layer table. PopulateIndexTable needs all of these.
            m_bCanDrawSeriesIndex = CheckElementProperties(IndexElement, True)
            If m_bCanDrawSeriesIndex = True Then
                If m_bAutoRefreshListings = True Then
                    PopulateIndexTable()
                Else
                    If m_bHaveSavedListings = False Then
                        PopulateIndexTable()
                    Else
                        ' The saved path reuses the stored page split as is. The database is not
                        ' read again, so the listings stay as they were when last saved, even if
                        ' the table has changed since.
                        m_lPageCount = m_pPageGroups.Count
                        m_pTempSavedListings = m_pSavedListings
                        m_pTempPageGroups = m_pPageGroups
                        m_pTempPageFirstListings = m_pPageFirstListings
                        m_pTempPageLastListings = m_pPageLastListings
                    End If
                End If
            End If
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize series index properties." & vbCrLf, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
#End Region
#Region "IsSeriesIndexElement"
    'This function is called every time a new element is selected from the
    'page layout and is used to make sure that only Index elements have 
    'buttons enabled for their pop-up menus.
    Public Function IsSeriesIndexElement(ByRef GroupElement As IGroupElement) As Boolean
        IsSeriesIndexElement = False
        If General_Functions.HasSeriesIndexProperties(GroupElement) = True Then
            IsSeriesIndexElement = True
        End If
    End Function
#End Region
#Region "CanDrawIndex"
    'Determine if the Index has all needed properties set already.
    Public Function CanDrawIndex(ByRef IndexElement As IGroupElement) As Boolean
        CanDrawIndex = CheckElementProperties(IndexElement, False)
    End Function
#End Region
#Region "SetIndexToPageNumber"
    'This function populates the index with listings from a specified 
    'page of the map series.
    Public Sub SetIndexToPageNumber(ByRef PageNumber As Int32, ByRef Key As String)
        ' The key is checked before anything else. Any status other than CDOkay stops the call.
        ' Like every error here, it ends in the dialog below and the caller does not see an
        ' exception.
        Dim vNow As DateTime
        Dim oDKey As CDkey
        Dim vVersion As Integer
        Dim vCDKeyStatus
        Try
            'Check that the component has been unlocked.
            oDKey = New CDkey
            oDKey.Modulus = 609
            vNow = DateAdd(DateInterval.Day, 1, Today)
            vCDKeyStatus = oDKey.Status(Today, Key, vNow, "MLCLML28H83F")
            If vCDKeyStatus <> CDkey.CDStatus.CDOkay Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.SetIndexToPageNumber", "Error communicating with EvnoLorManager.")
            End If
            ' Valid pages run from 1 to m_lPageCount, and they are the keys "1", "2", ... in
            ' m_pTempPageGroups. The range check below also lets 0 through.
            vVersion = PageNumber
            'Make sure that an FrameElement has been loaded
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.SetIndexToPageNumber", "IndexElement has not been set.")
            End If
            'Make sure that everything is ready to draw the index
            If m_bCanDrawSeriesIndex = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.SetIndexToPageNumber", "IndexElement properties have not been set.")
            End If
            'Make sure that the specified page number is within the valid range.
            If vVersion < 0 Or vVersion > m_lPageCount Then
                ' DrawPage runs only after all three checks pass. Its own early exit can set
                ' m_bCanDrawSeriesIndex to False, and then later calls stop at the second check.
                Err.Raise(vbObjectError + 513, "EvnoLorManager.SetIndexToPageNumber", "Page number out of range.")
            End If
            'Draw the specified page.
            DrawPage(vVersion)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to upate series index." & vbCrLf, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
#End Region
#Region "DraftMode"
    'This function removes the current contents (text) from a series index
    'and allows resizing.
    Public Sub DraftMode()
        'if the overall index element has not been set yet then exit 
        If m_bIndexElementSet = False Then
            ' There is no Try in this method, so this error goes straight to the caller.
            Err.Raise(vbObjectError + 513, "EvnoLorManager.DraftMode", "IndexElement has not been set.")
        End If

        Dim vTmp
        Dim pBoundsProperties As IBoundsProperties
        Dim pCol As New Collection
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim sName As String

        ' The matching children are collected first and deleted afterwards. Deleting inside this
        ' index loop would shift the indexes and skip elements.
        For vTmp = 0 To m_pIndexElement.ElementCount - 1
            pElement = m_pIndexElement.Element(vTmp)
            pElementProperties = pElement
            sName = pElementProperties.Name
            If sName = "ROWGROUP" Or sName = "TITLEGROUP" Or sName = "BREAKGROUP" Then
                pCol.Add(pElement)
            End If
        Next

        For vTmp = 1 To pCol.Count
            m_pIndexElement.DeleteElement(pCol.Item(vTmp))
        Next

        pCol = Nothing

        'Also, allow the group element to be resized recardless of the aspect ratio of the included elements.
        pBoundsProperties = m_pIndexElement
        ' The listing groups no longer constrain the shape, so the frame can be resized freely
        ' before the next draw.
        pBoundsProperties.FixedAspectRatio = False

    End Sub
#End Region
#Region "MakeSeriesIndexProperties"
    'This function makes a property set with all the new properties needed
    'for a series index.
    Public Function MakeSeriesIndexProperties() As ESRI.ArcGIS.esriSystem.IPropertySet
        MakeSeriesIndexProperties = General_Functions.NewSeriesIndexProperties()
    End Function
#End Region
'AddSeriesIndexProperties
'    Used to add a series index-specific property set to an existing group element
Public Sub AddSeriesIndexProperties(ByRef GroupElement As IGroupElement, ByRef SeriesProperties As IPropertySet)
    Dim vSuccess As Object
    vSuccess = General_Functions.SetSeriesIndexProperties(GroupElement, SeriesProperties)
    If Not vSuccess Then
        Err.Raise(vbObjectError + 513, "EvnoLorManager.AddSeriesIndexProperties", "Error attempting to set series index properties.")
    End If
End Sub
#Region "RemoveSeriesIndexProperties"

    'Remove series index properties from an index element
    Public Sub RemoveSeriesIndexProperties(ByRef GroupElement As IGroupElement)
        General_Functions.DeleteSeriesIndexProperties(GroupElement)
    End Sub
#End Region
    'This function draws out all the information which was retrieved for a 
    'specified page number
    Private Sub DrawPage(ByRef PageNumber As Int32)
        ' This repeats the layout walk of PopulatePageGroups, but this time it adds the elements
        ' to the index element. Both must place titles, breaks, rows and column overflow the same
        ' way. If they differ, the listings stored for a page will not match what fits when it is
        ' drawn. Column and page limits come from the current bounds of the index element.
        Dim bUseAlternateBackground As Boolean
        Dim bColumnBreak As Boolean
        Dim bRowBreak As Boolean
        Dim bNewRow As Boolean
        Dim bJustBrokeRow As Boolean
        Dim bJustBrokeColumn As Boolean
        Dim vCurrentPageHeight
        Dim vMaxColumnHeight
        Dim vCurrentPageWidth
        Dim vMaxPageWidth
        Dim vRowHeight
        Dim vListingCount
        Dim vTmp
        Dim vOID
        Dim vPreviousRowOID
        Dim vBrokenRowOID
        Dim vBrokenPreviousRowOID
        Dim pApp As IApplication
        Dim pAppRefType As Type
        Dim pAppRefObj As Object
        Dim pUpperLeft As IPoint
        Dim pClone As IClone
        Dim pTmpPoint As IPoint
        Dim pColumnProperties As IPropertySet
        Dim pColumns As IPropertySet
        Dim pCol As Collection
        Dim sName As String
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pDisplay As IDisplay
        Dim pMxDocument As IMxDocument
        Dim pActiveView As IActiveView
        Dim pIndexGraphic As IElement
        Dim pEnvelope As IEnvelope
        Dim pStdFont As stdole.StdFont
        Dim pFrameElement As IFrameElement
        Dim pLastElement As IElement
        Dim pRowElement As IElement

        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pAppRefObj = Activator.CreateInstance(pAppRefType)
        pApp = CType(pAppRefObj, IApplication)
        pMxDocument = CType(pApp.Document, IMxDocument)
        pActiveView = pMxDocument.ActiveView
        pDisplay = pActiveView.ScreenDisplay

        'Delete everything but frame and font elements (we will delete those only if we add new ones)
        pCol = New Collection

        ' The rows, titles, breaks, sample label and COLUMNTEXT children are removed before
        ' redrawing. Other children of the group stay. As in DraftMode, the list is collected
        ' first so the deletions do not disturb the index loop.
        For vTmp = 0 To m_pIndexElement.ElementCount - 1
            pElement = m_pIndexElement.Element(vTmp)
            pElementProperties = pElement
            sName = pElementProperties.Name
            If sName = "ROWGROUP" Or sName = "TITLEGROUP" Or sName = "BREAKGROUP" Or sName = "SAMPLELABEL" Or sName = "COLUMNTEXT" Then
                pCol.Add(pElement)
            End If
        Next

        For vTmp = 1 To pCol.Count
            m_pIndexElement.DeleteElement(pCol.Item(vTmp))
        Next

        pCol = Nothing

        pIndexGraphic = m_pIndexElement
        pEnvelope = pIndexGraphic.Geometry.Envelope
        pUpperLeft = pEnvelope.UpperLeft
        vMaxPageWidth = pEnvelope.Width
        vMaxColumnHeight = pEnvelope.Height

        '******************************************************************
        'Get the listings stored for this page
        '******************************************************************
        pColumns = m_pTempPageGroups.GetProperty(CStr(PageNumber))
        'check to see if there is anything on this page
        If pColumns.Count = 0 Then
            'Nothing on the page
            m_bCanDrawSeriesIndex = False
            ' An empty page turns drawing off for the whole instance. SetIndexToPageNumber then
            ' refuses every later page until SetIndexElement runs again.
            Exit Sub
        End If
        'Determine if the there is a title property and/or a break set for any columns.
        'These are just flags, not columns, that are set when any of the columns have 
        'have a title or a break. This version keeps the index items in the same order
        'from left to right for each row across the page.
        Dim vColumnDisplayOrder, vCount As Object
        Dim vRowOIDs, vRowValues As Object
        ' Title rows and break rows are enabled if any one column asks for them. The per-column
        ' settings only decide what text each cell gets.
        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount)
        bColumnBreak = False
        bRowBreak = False
        For vTmp = 0 To m_pColumnDisplayOrder.Count - 1
            pColumnProperties = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp))
            If pColumnProperties.GetProperty("ShowTitle") = True Then
                bRowBreak = True
            End If
            If pColumnProperties.GetProperty("BreakColumn") = True Then
                bColumnBreak = True
            End If
        Next
        'Initialize variables for the listing counter, page height and page width
        vListingCount = 0
        vCurrentPageHeight = 0
        vCurrentPageWidth = 0
        'Clone the upper left to get the current position of the drawing layer
        pClone = pUpperLeft
        pTmpPoint = pClone.Clone
        'Initialize state variables
        bUseAlternateBackground = False
        bNewRow = True
        bJustBrokeColumn = False
        bJustBrokeRow = False
        'Get the list of rows for the current page
        pColumns.GetAllProperties(vRowOIDs, vRowValues)
        For vTmp = 0 To pColumns.Count - 1
            vOID = vRowOIDs(vTmp)
            ' The status bar updates when the count's last digit is 0. That means counts 0, 10, 20
            ' and so on.
            If Right(CStr(CInt(vListingCount)), 1) = "0" Then
                UpdateStatusBar("Page " & CStr(PageNumber) & ": Placing listings on layout: " & CStr(vListingCount), False, False)
            End If
            '---------------------------------------------------
            'Finally! Add the rows to the index
            '---------------------------------------------------
            'Does this row need a title?
            If bRowBreak = True And bNewRow = True Then
                ' A title row starts each new column. Its height is added before the fit test, so
                ' a title that does not fit ends the page with nothing more drawn.
                pElement = MakeTitleGroup(pTmpPoint, pDisplay)
                vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                If vCurrentPageHeight <= vMaxColumnHeight Then
                    m_pIndexElement.AddElement(pElement)
                    pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                    bNewRow = False
                Else
                    'title will not fit.
                    Exit For
                End If
            End If

            'Does this row need a break?
            If vTmp = 0 And (PageNumber = 1) Then
                If NeedsTopMostBreak(vOID) Then
                    'This should always be an ALPHANUM break
                    pElement = MakeBreakGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                    vRowHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                    If vRowHeight <= vMaxColumnHeight Then
                        vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                        m_pIndexElement.AddElement(pElement)
                        pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                        bUseAlternateBackground = Not bUseAlternateBackground
                        pLastElement = pElement
                    Else
                        pRowElement = MakeRowGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                        vRowHeight = vCurrentPageHeight + GetElementHeight(pRowElement, pDisplay)
                        If vRowHeight <= vMaxColumnHeight Then
                            vCurrentPageHeight = vCurrentPageHeight + vMaxColumnHeight
                        End If
                    End If
                End If
            End If
            ' The row that overflowed the previous column is drawn first at the top of the new
            ' one. Its break row, if any, is checked against the row that came before it, not
            ' against the last row drawn.
            If bJustBrokeColumn = True Then
                '***************************************************************************************************
                'Place the listing that did not fit at the bottom of the previous column.
                If bColumnBreak = True And bJustBrokeRow = True Then
                    'Check for any needed breaks when setting the common height
                    If RowNeedsBreak(vBrokenRowOID, vBrokenPreviousRowOID) = True Then
                        pElement = MakeBreakGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                        vRowHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                        If vRowHeight <= vMaxColumnHeight Then
                            vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                            m_pIndexElement.AddElement(pElement)
                            pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                            bUseAlternateBackground = Not bUseAlternateBackground
                            pLastElement = pElement
                        Else
                            pRowElement = MakeRowGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                            vRowHeight = vCurrentPageHeight + GetElementHeight(pRowElement, pDisplay)
                            If vRowHeight <= vMaxColumnHeight Then
                                vCurrentPageHeight = vCurrentPageHeight + vMaxColumnHeight
                            End If
                        End If
                    End If
                End If

                ' This row was already counted as placed in PopulatePageGroups, so it is added
                ' here without a fit test.
                pElement = MakeRowGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                m_pIndexElement.AddElement(pElement)
                pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                bUseAlternateBackground = Not bUseAlternateBackground
                bJustBrokeColumn = False
            End If
            '***************************************************************************************************
            'Does this row need a break?
            If bColumnBreak = True And bJustBrokeRow = True Then
                If RowNeedsBreak(vOID, vPreviousRowOID) = True Then
                    pElement = MakeBreakGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                    vRowHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                    If vRowHeight <= vMaxColumnHeight Then
                        vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
                        m_pIndexElement.AddElement(pElement)
                        pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                        bUseAlternateBackground = Not bUseAlternateBackground
                        pLastElement = pElement
                    Else
                        pRowElement = MakeRowGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                        vRowHeight = vCurrentPageHeight + GetElementHeight(pRowElement, pDisplay)
                        If vRowHeight <= vMaxColumnHeight Then
                            vCurrentPageHeight = vCurrentPageHeight + vMaxColumnHeight
                        End If
                    End If
                End If
            End If
            'Add the actual line. Check to make sure the row will still fit.
            pElement = MakeRowGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
            vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pElement, pDisplay)
            ' The row's height is added before the test. If the row does not fit,
            ' vCurrentPageHeight is left above the column height.
            If vCurrentPageHeight <= vMaxColumnHeight Then
                'If clear repeating text is true, then clear the repeating text before adding the row
                If m_bClearRepeatingText = True Then
                    If bJustBrokeRow = True Then
                        pElement = ClearRepeatingText(pElement, vOID, vPreviousRowOID)
                    End If
                End If
                m_pIndexElement.AddElement(pElement)
                pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                bUseAlternateBackground = Not bUseAlternateBackground
                pLastElement = pElement
                'If this is the last listing on a page and ther is not another break then
                'if listing page option is on, make all backgrounds the same height.
                If (vTmp = pColumns.Count - 1 And Not (PageNumber = m_lPageCount)) Or m_bSamplePage Then
                    ' Stretching the last row fills the gap to the column bottom. For example,
                    ' with column height 10, current height 9.2 and a row height of 0.4, the
                    ' background becomes 0.4 + 10 - 9.2 = 1.2. The last page is left unstretched
                    ' unless it is a sample page.
                    MakeBackgroundsSameHeight(GetElementHeight(pElement, pDisplay) + vMaxColumnHeight - vCurrentPageHeight, pElement)
                End If
            Else
                'The row does not fit, remember it so it is placed at the top of the next column.
                bJustBrokeColumn = True
                ' Only the identifiers are kept here. The row is rebuilt at the new position on
                ' the next pass, because it was made at the old position.
                vBrokenRowOID = vOID
                vBrokenPreviousRowOID = vPreviousRowOID
                'Stretch the last background to the bottom of the column.
                MakeBackgroundsSameHeight(GetElementHeight(pLastElement, pDisplay) + vMaxColumnHeight - (pUpperLeft.Y - pTmpPoint.Y), pLastElement)
                'Set up for the next column
                vCurrentPageWidth = vCurrentPageWidth + GetElementWidth(pElement, pDisplay)
                ' Another column is started only if one more column width plus the spacing still
                ' fits. With frame width 7, column width 3 and spacing 0.25, the first overflow
                ' gives 3 + 0.25 + 3 = 6.25 < 7, so a second column starts. The next overflow
                ' gives 6 + 0.25 + 3 = 9.25, so drawing ends. When RepeatColumns is False, the
                ' position is not moved even if the width would fit.
                If vCurrentPageWidth + m_dRepeatSpacing + GetElementWidth(pElement, pDisplay) < vMaxPageWidth Then
                    'If repeating the columns then position page accordingly.
                    If m_bRepeatColumns = True Then
                        pTmpPoint.Y = pUpperLeft.Y
                        pTmpPoint.X = pTmpPoint.X + GetElementWidth(pElement, pDisplay) + m_dRepeatSpacing
                        bNewRow = True
                        bUseAlternateBackground = False
                        vCurrentPageHeight = 0
                    End If
                Else
                    Exit For
                End If
            End If
            bJustBrokeRow = True
            vPreviousRowOID = vOID
            'go to next item in the collection.
            vListingCount = vListingCount + 1
        Next
        'The page's last row did not fit its column: it goes at the top of the next one.
        If bJustBrokeColumn And vTmp = pColumns.Count And vCurrentPageHeight = 0 Then
            If bRowBreak = True Then
                pElement = MakeTitleGroup(pTmpPoint, pDisplay)
                m_pIndexElement.AddElement(pElement)
                pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
            End If
            If bColumnBreak = True And RowNeedsBreak(vBrokenRowOID, vBrokenPreviousRowOID) = True Then
                pElement = MakeBreakGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                m_pIndexElement.AddElement(pElement)
                pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pElement, pDisplay)
                bUseAlternateBackground = Not bUseAlternateBackground
            End If
            m_pIndexElement.AddElement(MakeRowGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground))
        End If

        'Now have to get all the titles and put them at the beginning of the group
        pCol = New Collection

        ' Title groups are collected, deleted and added again. This moves them to the end of the
        ' group's element list and keeps their relative order.
        For vTmp = 0 To m_pIndexElement.ElementCount - 1
            pElement = m_pIndexElement.Element(vTmp)
            pElementProperties = pElement
            sName = pElementProperties.Name
            If sName = "TITLEGROUP" Then
                pCol.Add(pElement)
            End If
        Next

        For vTmp = 1 To pCol.Count
            m_pIndexElement.DeleteElement(pCol.Item(vTmp))
        Next

        For vTmp = 1 To pCol.Count
            m_pIndexElement.AddElement(pCol.Item(vTmp))
        Next

        pCol = Nothing

        'If not left to right, then need to reposition accordingly
        If m_bDisplayLeftToRight = False Then
            ' Each child is mirrored inside the frame: the shift is W - w - 2(x - X0). With frame
            ' XMin 0, width 10, and an element at XMin 1 of width 3, the shift is 10 - 3 - 2 = 5.
            ' The element's right edge lands at 9, one unit from the frame's right side, just as
            ' its left edge was one unit from the left.
            For vTmp = 0 To m_pIndexElement.ElementCount - 1
                pElement = m_pIndexElement.Element(vTmp)
                MoveElementX(pElement, vMaxPageWidth - GetElementWidth(pElement, pDisplay) - 2 * (pElement.Geometry.Envelope.XMin - pEnvelope.XMin))
            Next
        End If

        'Draw sample page label if necessary
        If m_bSamplePage Then
            pStdFont = New stdole.StdFont
            pStdFont.Size = 36
            pStdFont.Name = "Helvetica"
            pStdFont.Bold = True

            Dim pSampleColor As IColor
            pSampleColor = New RgbColor
            pSampleColor.RGB = Convert.ToUInt32(RGB(255, 0, 0))

            Dim pSampleSymbol As ITextSymbol
            pSampleSymbol = New TextSymbol
            pSampleSymbol.Font = pStdFont
            pSampleSymbol.Color = pSampleColor
            pSampleSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            pSampleSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            pSampleSymbol.Angle = 45

            Dim pSampleText As ITextElement
            pSampleText = New TextElement
            pSampleText.Symbol = pSampleSymbol
            pSampleText.Text = "SAMPLE PAGE"
            Dim pTextPoint As IPoint
            pTextPoint = New ESRI.ArcGIS.Geometry.Point
            Dim pSampleEnvelope As IEnvelope
            pSampleEnvelope = pIndexGraphic.Geometry.Envelope
            pTextPoint.X = pSampleEnvelope.XMin + pSampleEnvelope.Width / 2
            pTextPoint.Y = pSampleEnvelope.YMin + pSampleEnvelope.Height / 2

            pElement = pSampleText
            pElement.Geometry = pTextPoint
            pElementProperties = pElement
            pElementProperties.Name = "SAMPLELABEL"

            m_pIndexElement.AddElement(pSampleText)

        End If

        'Finally draw the contents
        pFrameElement = m_pIndexElement
        ' The group is also treated as a frame element here, and leaving draft mode lets the newly
        ' added children display.
        pFrameElement.DraftMode = False

        UpdateStatusBar("", False, True)

    End Sub
#Region "DefaultPage"
    'return the default page number.
    Public ReadOnly Property DefaultPage() As Int16
        Get
            'if the overall index elemnt has not been set yet then exit 
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.DefaultPage", "Index Element has not been set.")
            End If
            'Make sure that everything is ready to draw the index
            If m_bCanDrawSeriesIndex = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.DefaultPage", "Index Element properties have not been set.")
            End If
            ' The Int32 field is narrowed to Int16 on return, so a stored value above 32767 raises
            ' an overflow.
            DefaultPage = m_lDefaultPage
        End Get
    End Property
#End Region
#Region "PageCount"
    'return the total number of pages in the index
    Public ReadOnly Property PageCount()
        Get
            'if the overall index elemnt has not been set yet then exit 
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.PageCount", "Index Element has not been set.")
            End If
            PageCount = m_lPageCount
        End Get
    End Property
#End Region
#Region "FirstListing"
    'Return the first listing on a given page.
    Public ReadOnly Property FirstListing(ByVal PageNumber As Int32) As String
        Get
            'if the overall index elemnt has not been set yet then exit 
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.FirstListing", "Index Element has not been set.")
            End If
            'Make sure that everything is ready to draw the index
            If m_bCanDrawSeriesIndex = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.FirstListing", "IndexElement properties have not been set.")
            End If

            Dim vPage As Int32
            vPage = PageNumber

            'Make sure that the specified page number is within the valid range.
            If vPage < 0 Or vPage > m_lPageCount Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.FirstListing", "Page number out of range.")
            End If

            'populate the index.
            If vPage <= m_pTempPageFirstListings.Count Then
                ' Pages beyond the stored first-listing count return a single space rather than
                ' raising an error.
                FirstListing = m_pTempPageFirstListings.GetProperty(CStr(vPage))
            Else
                FirstListing = " "
            End If

        End Get
    End Property
#End Region
#Region "LastListing"
    'Return the last listing on a given page.
    Public ReadOnly Property LastListing(ByVal PageNumber As Int32) As String
        Get
            'if the overall index elemnt has not been set yet then exit 
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.LastListing", "Index Element has not been set.")
            End If
            'Make sure that everything is ready to draw the index
            If m_bCanDrawSeriesIndex = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.LastListing", "IndexElement properties have not been set.")
            End If

            Dim vPage As Int32
            vPage = PageNumber

            'Make sure that the specified page number is within the valid range.
            If vPage < 0 Or vPage > m_lPageCount Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.LastListing", "Page number out of range.")
            End If

            'populate the index.
            If vPage <= m_pTempPageLastListings.Count Then
                LastListing = m_pTempPageLastListings.GetProperty(CStr(vPage))
            Else
                LastListing = " "
            End If

        End Get
    End Property
#End Region
#Region "PageName"
    'Return the page name listing on a given page.
    Public ReadOnly Property PageName(ByVal PageNumber As Int32)
        Get
            PageName = ""
            'if the overall index elemnt has not been set yet then exit 
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.FirstListing", "Index Element has not been set.")
            End If
            'Make sure that everything is ready to draw the index
            If m_bCanDrawSeriesIndex = False Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.FirstListing", "IndexElement properties have not been set.")
            End If

            Dim vPage As Int32
            vPage = PageNumber

            'Make sure that the specified page number is within the valid range.
            If vPage < 0 Or vPage > m_lPageCount Then
                Err.Raise(vbObjectError + 513, "EvnoLorManager.FirstListing", "Page number out of range.")
            End If

            Dim vFirstListing As String
            Dim vLastListing As String
            Dim vPageName As Object = ""

            'populate the index.
            If vPage <= m_pTempPageFirstListings.Count Then
                ' Each stored listing starts with a space (see PopulateFirstLastListings). Trim
                ' removes it before the first three characters are taken. For example, " Adams St"
                ' and " Baker Rd" give "Ada - Bak". With no first listing the result is just
                ' "Bak". With no last listing it is "Ada - ".
                vFirstListing = Left(Trim(m_pTempPageFirstListings.GetProperty(CStr(vPage))), 3)
            Else
                vFirstListing = ""
            End If

            If vPage <= m_pTempPageLastListings.Count Then
                vLastListing = Left(Trim(m_pTempPageLastListings.GetProperty(CStr(vPage))), 3)
            Else
                vLastListing = ""
            End If

            If Len(vFirstListing) > 0 Then vPageName = vPageName & vFirstListing
            If Len(vPageName) > 0 Then vPageName = vPageName & " - "
            If Len(vLastListing) > 0 Then vPageName = vPageName & vLastListing

            PageName = vPageName

        End Get
    End Property
#End Region
#Region "SetDefaultPageNumber"
    'Control calls this to set the new default page number.
    Public Sub SetDefaultPageNumber(ByRef PageNumber As Int32, ByRef Key As String)
        ' The same key check as in SetIndexToPageNumber runs here, but this method has no Try, so
        ' every error reaches the caller.
        Dim vNow As DateTime

        Dim oDKey As New CDkey
        oDKey.Modulus = 609
        vNow = DateAdd(DateInterval.Day, 1, Today)
        Dim vCDKeyStatus
        vCDKeyStatus = oDKey.Status(Today, Key, vNow, "MLCLML28H83F")
        If vCDKeyStatus <> CDkey.CDStatus.CDOkay Then
            Err.Raise(vbObjectError + 513, "EvnoLorManager.SetDefaultPageNumber", "Error communicating with MapSeriesManager.")
        End If

        ' Only SeriesIndexProperties is updated below. m_lDefaultPage, which DefaultPage returns,
        ' keeps its old value until SetIndexElement reads the element again.
        Dim vPage As Int32
        vPage = PageNumber

        'Make sure that an FrameElement has been loaded
        If m_bIndexElementSet = False Then
            Err.Raise(vbObjectError + 513, "EvnoLorManager.SetDefaultPageNumber", "MapFrame has not been set.")
        End If
        'Make sure that the specified page is within the range
        If vPage < 0 Or vPage > m_lPageCount Then
            Err.Raise(vbObjectError + 513, "EvnoLorManager.SetDefaultPageNumber", "Page number out of range.")
        End If

        'Set the new default page.
        SeriesIndexProperties.SetProperty("DefaultPage", vPage)

    End Sub
#End Region
#Region "Private Functions"
    'This function checks that the column widths fit inside the index frame
    'and returns true only if they do.
    Private Function CheckColumnSizing(ByRef IndexElement As IGroupElement, ByRef PersistValues As Boolean) As Boolean
        ' It sums ColumnWidth over all columns and fails if the total is wider than the element's
        ' envelope. For example, columns of 2, 2.5 and 3 need 7.5 and fail in a frame 7 wide.
        ' Values are stored only when PersistValues is True.
        CheckColumnSizing = False

        Dim dFrameWidth As Double
        Dim dFrameHeight As Double
        Dim dColumnGroupWidth As Double
        Dim pSelriNexProperties As IPropertySet
        Dim pColProperties As IPropertySet
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pEnvelope As IEnvelope
        Dim pColumnNames As IPropertySet
        Dim pColumnsProperties As IPropertySet
        Dim pSeriesIndexProperties As IPropertySet
        Dim sColName As String
        Dim vColumnNames, vCount
        Dim vTmp
        If HasSeriesIndexProperties(IndexElement) = False Then
            Exit Function
        End If
        pElement = IndexElement
        pElementProperties = pElement
        pCustomProperties = pElementProperties.CustomProperty
        pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        pSeriesIndexProperties = pSelriNexProperties.GetProperty("SeriesIndexProperties")
        pColumnNames = pSeriesIndexProperties.GetProperty("ColumnNames")
        pColumnsProperties = pSeriesIndexProperties.GetProperty("ColumnsProperties")
        pEnvelope = pElement.Geometry.Envelope
        dFrameWidth = pEnvelope.Width
        dFrameHeight = pEnvelope.Height
        '----------------------------------------------------------------------------------------------
        'Check to make sure the column widths will all fit on page
        '----------------------------------------------------------------------------------------------
        pColumnNames.GetAllProperties(vColumnNames, vCount)
        dColumnGroupWidth = 0
        For vTmp = 0 To (pColumnNames.Count - 1)
            sColName = vColumnNames(vTmp)
            pColProperties = pColumnsProperties.GetProperty(sColName)
            dColumnGroupWidth = dColumnGroupWidth + pColProperties.GetProperty("ColumnWidth")
        Next
        '----------------------------------------------------------------------------------------------
        If dColumnGroupWidth > dFrameWidth Then
            Exit Function
        End If
        '----------------------------------------------------------------------------------------------
        CheckColumnSizing = True
        If PersistValues = True Then
            m_dFrameWidth = dFrameWidth
            m_dFrameHeight = dFrameHeight
            m_dColumnGroupWidth = dColumnGroupWidth
            m_bValidSizing = True
        End If
    End Function

    ''' <summary>
    ''' Database columns are verified against the database table. The other columns are verified
    ''' against the map series index layer table, and they fail when the index is not linked to a
    ''' map series or no valid frame was found. Every column must pass.
    ''' </summary>
    Private Function CheckColumnExpressions(ByRef IndexElement As IGroupElement, ByRef DatabaseTable As ITable, ByRef IndexLayerTable As ITable, ByRef ValidMapSeriesFrame As Boolean, ByRef PersistValues As Boolean) As Boolean
        'Each column expression is evaluated against either the index layer of
        'the map series, or found in the database
        Dim bFromDatabase As Boolean
        CheckColumnExpressions = False
        Dim bRetStatus As Boolean
        Dim bValid As Boolean

        Dim pSelriNexProperties As IPropertySet
        Dim pColProperties As IPropertySet
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pColumnNames As IPropertySet
        Dim pColumnsProperties As IPropertySet
        Dim pSeriesIndexProperties As IPropertySet
        Dim sColName As String
        Dim sColumnExpression As String
        Dim sDatabaseFile As String
        Dim vColumnNames, vCount
        Dim vTmp

        If HasSeriesIndexProperties(IndexElement) = False Then
            Exit Function
        End If

        pElement = IndexElement
        pElementProperties = pElement
        pCustomProperties = pElementProperties.CustomProperty

        pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        pSeriesIndexProperties = pSelriNexProperties.GetProperty("SeriesIndexProperties")
        sDatabaseFile = pSeriesIndexProperties.GetProperty("IndexDatabaseFile")
        pColumnNames = pSeriesIndexProperties.GetProperty("ColumnNames")
        pColumnsProperties = pSeriesIndexProperties.GetProperty("ColumnsProperties")
        '----------------------------------------------------------------------------------------------
        'Test each column expression to verify its ok
        pColumnNames.GetAllProperties(vColumnNames, vCount)
        bValid = True
        For vTmp = 0 To (pColumnNames.Count - 1)
            sColName = vColumnNames(vTmp)
            pColProperties = pColumnsProperties.GetProperty(sColName)
            sColumnExpression = pColProperties.GetProperty("Expression")
            bFromDatabase = pColProperties.GetProperty("FromDatabase")
            If bFromDatabase = True Then
                bRetStatus = m_pExpressionEvaluator.VerifyExpression(DatabaseTable, sColumnExpression)
                bValid = bValid And bRetStatus
            Else
                If pSeriesIndexProperties.GetProperty("LinkToMapSeries") = True Then
                    If ValidMapSeriesFrame = True Then
                        bRetStatus = m_pExpressionEvaluator.VerifyExpression(IndexLayerTable, sColumnExpression)
                        bValid = bValid And bRetStatus
                    Else
                        bValid = False
                    End If
                Else
                    bValid = False
                End If
            End If
        Next
        CheckColumnExpressions = bValid
        '----------------------------------------------------------------------------------------------
        If PersistValues = True Then
            ' With PersistValues False, nothing is stored here, which lets CanDrawIndex run the
            ' same checks without changing state.
            m_bValidColumnDefinitions = bValid
        End If
    End Function

    ''' <summary>
    ''' This is a single check for drawing readiness. CanDrawIndex uses it with PersistValues False,
    ''' so member state stays untouched. SetIndexElement uses it with True, which keeps the opened
    ''' tables and frame for PopulateIndexTable.
    ''' </summary>
    Private Function CheckElementProperties(ByRef IndexElement As IGroupElement, ByRef PersistValues As Boolean) As Boolean
        'Check that every property needed to draw the index is valid
        CheckElementProperties = False
        Dim bValidMapSeriesSectionKey As Boolean, bValidMapSeriesTemplateKey As Boolean, bValidMapSeriesFrameName As Boolean
        Dim bRetStatus As Boolean, bValidMapSeries As Boolean, bValidDatabaseFile As Boolean, bValidColumnDefinitions As Boolean, bValidSizing As Boolean, bLinkToMapSeries As Boolean
        Dim pSelriNexProperties As IPropertySet, pDatabaseTable As ITable
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pFeatureClass As IFeatureClass
        Dim pWorkspace As IFeatureWorkspace
        Dim sName As String
        Dim pLayer As IFeatureLayer
        Dim pLayerTable As ITable
        Dim pMapFrame As IMapFrame
        Dim pFrameElement As IElement
        Dim pFrameElementProperties As IElementProperties
        Dim pTmpMapFrame As IMapFrame
        Dim pPageLayout As IPageLayout
        Dim pCustomProperties As IPropertySet
        Dim sMapSeriesSectionKey As String
        Dim sMapSeriesTemplateKey As String
        Dim sMapSeriesFrameName As String
        Dim sIndexDatabaseFile As String
        Dim pSectionKeys As Collection
        Dim pTemplateKeys As Collection
        Dim pMapFrames As Collection
        Dim pSeriesIndexProperties As IPropertySet
        Dim vCnt

        If HasSeriesIndexProperties(IndexElement) = False Then
            Exit Function
        End If

        pElement = IndexElement
        pElementProperties = pElement
        pCustomProperties = pElementProperties.CustomProperty

        pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        pSeriesIndexProperties = pSelriNexProperties.GetProperty("SeriesIndexProperties")

        bLinkToMapSeries = pSeriesIndexProperties.GetProperty("LinkToMapSeries")
        sMapSeriesSectionKey = pSeriesIndexProperties.GetProperty("MapSeriesSectionKey")
        sMapSeriesTemplateKey = pSeriesIndexProperties.GetProperty("MapSeriesTemplateKey")
        sMapSeriesFrameName = pSeriesIndexProperties.GetProperty("MapSeriesFrameName")
        sIndexDatabaseFile = pSeriesIndexProperties.GetProperty("IndexDatabaseFile")

        '-------------------------------------------------------------
        'Initialize return values
        '-------------------------------------------------------------
        bValidDatabaseFile = False
        bValidMapSeries = False
        bValidColumnDefinitions = False
        bValidSizing = False
        pSectionKeys = New Collection
        pTemplateKeys = New Collection
        pMapFrames = New Collection
        '-------------------------------------------------------------
        'Check series properties
        '-------------------------------------------------------------

        'First set up ability to check for a valid map series
        If bLinkToMapSeries = True Then
            'Check all expected values
            Dim sTmp As String
            ' The section key must belong to the book that contains it. The template key must
            ' belong to that section. The frame name must match a drawable map series frame on
            ' that template.
            sTmp = m_pBookLayoutManager.ParentBookKey(sMapSeriesSectionKey)
            pSectionKeys = m_pBookLayoutManager.SectionKeys(sTmp)
            bValidMapSeriesSectionKey = False
            For vCnt = 1 To pSectionKeys.Count
                If sMapSeriesSectionKey = pSectionKeys(vCnt) Then
                    bValidMapSeriesSectionKey = True
                End If
            Next
        Else
            bValidMapSeriesSectionKey = False
        End If

        If bValidMapSeriesSectionKey = True Then
            pTemplateKeys = m_pBookLayoutManager.TemplateKeys(sMapSeriesSectionKey)
            bValidMapSeriesTemplateKey = False
            For vCnt = 1 To pTemplateKeys.Count
                If sMapSeriesTemplateKey = pTemplateKeys(vCnt) Then
                    bValidMapSeriesTemplateKey = True
                End If
            Next

            If bValidMapSeriesTemplateKey = True Then
                'need to verify a valid map series frame exists on a template
                pPageLayout = m_pBookLayoutManager.Template(sMapSeriesTemplateKey)
                pMapFrames = GetMapSeriesFrames(pPageLayout)
                bValidMapSeriesFrameName = False
                For vCnt = 1 To pMapFrames.Count
                    pTmpMapFrame = pMapFrames(vCnt)
                    pFrameElement = pTmpMapFrame
                    pFrameElementProperties = pFrameElement
                    sName = pFrameElementProperties.Name
                    ' If several frames share the name, the last one wins. m_pMapSeriesManager is
                    ' left pointed at that frame, and PopulateIndexTable points it again before
                    ' use.
                    If sName = sMapSeriesFrameName Then
                        pMapFrame = pTmpMapFrame
                        m_pMapSeriesManager.Reset()
                        m_pMapSeriesManager.SetMapFrame(pMapFrame)
                        pLayer = m_pMapSeriesManager.IndexLayer
                        pFeatureClass = pLayer.FeatureClass
                        pLayerTable = pFeatureClass
                        bValidMapSeriesFrameName = True
                    End If
                Next

                If bValidMapSeriesFrameName = True Then
                    bValidMapSeries = True
                End If
            End If
        End If
        '-------------------------------------------------------------
        'Begin Verification
        '-------------------------------------------------------------
        'First must have a datbase file to link with.
        '   First check that the datafile defined exists
        ' The file is opened through a shapefile workspace on its folder, with the table named by
        ' the file name. So the index database is expected to be a dBASE table that the shapefile
        ' workspace can open.
        If sIndexDatabaseFile <> "" Then
            If IO.File.Exists(sIndexDatabaseFile) Then
                'Create a pFeatureWorkspace
                Dim pWorkspaceFact As IWorkspaceFactory
                Dim pWorkspace1 As IWorkspace
                pWorkspaceFact = New ShapefileWorkspaceFactory
                pWorkspace1 = pWorkspaceFact.OpenFromFile(RemoveFileName(sIndexDatabaseFile), 0)
                pWorkspace = pWorkspace1
                pDatabaseTable = pWorkspace.OpenTable(GetFileName(sIndexDatabaseFile))
                bValidDatabaseFile = True
            End If
        End If
        'Next, check the column expressions
        If bValidDatabaseFile = True Then
            If bValidMapSeries = True Then
                ' Without a valid map series, the layer table is passed as Nothing and
                ' ValidMapSeriesFrame as False. Any column that is not from the database then
                ' fails verification.
                bValidColumnDefinitions = CheckColumnExpressions(IndexElement, pDatabaseTable, pLayerTable, True, PersistValues)
            Else
                bValidColumnDefinitions = CheckColumnExpressions(IndexElement, pDatabaseTable, Nothing, False, PersistValues)
            End If
        End If

        ' Sizing is set to True here; CheckColumnSizing is not consulted by this check.
        bValidSizing = True
        If bLinkToMapSeries = True Then
            bRetStatus = bValidDatabaseFile And bValidMapSeries And bValidColumnDefinitions And bValidSizing
        Else
            bRetStatus = bValidDatabaseFile And bValidColumnDefinitions And bValidSizing
        End If
        CheckElementProperties = bRetStatus

        ' The database table is stored only when the file opened, and the map series objects only
        ' when the whole chain validated. Earlier values stay in place otherwise.
        If PersistValues = True Then
            m_bValidDatabaseFile = bValidDatabaseFile
            m_bValidMapSeriesFrame = bValidMapSeries
            m_bValidColumnDefinitions = bValidColumnDefinitions
            m_bValidSizing = bValidSizing
            If bValidDatabaseFile Then
                m_pDatabaseTable = pDatabaseTable
            End If
            If bValidMapSeries Then
                m_pSectionKeys = pSectionKeys
                m_pTemplateKeys = pTemplateKeys
                m_pMapSeriesFrames = pMapFrames
                m_pMapSeriesFrame = pMapFrame
                m_pIndexLayer = pLayer
                m_pIndexLayerTable = pLayerTable
            End If
        End If

    End Function

    ''' <summary>
    ''' This returns the text after the last backslash. For "C:\data\idx.dbf" that is "idx.dbf". A
    ''' path without a backslash is returned whole.
    ''' </summary>
    Private Function GetFileName(ByVal sPath As String) As String
        Dim vParts() As String
        vParts = Split(sPath, "\")
        GetFileName = vParts(UBound(vParts))
    End Function

    ''' <summary>
    ''' This returns everything before the last backslash. For "C:\data\idx.dbf" that is "C:\data".
    ''' A path without a backslash gives "".
    ''' </summary>
    Private Function RemoveFileName(ByVal sPath As String) As String
        Dim vParts() As String
        Dim vCount As Int16
        Dim sTmpPath As String
        vParts = Split(sPath, "\")
        sTmpPath = ""
        For vCount = 0 To UBound(vParts) - 1
            If sTmpPath = "" Then
                sTmpPath = vParts(vCount)
            Else
                sTmpPath = sTmpPath & "\" & vParts(vCount)
            End If
        Next
        'Check for a UNC path
        If Left(sPath, 2) = "\\" Then
            ' Splitting "\\srv\share\idx.dbf" on backslashes gives two empty leading parts. The
            ' join above leaves those out and builds "srv\share", so the UNC prefix is put back to
            ' get "\\srv\share".
            sTmpPath = "\\" & sTmpPath
        End If
        RemoveFileName = sTmpPath
    End Function

    ''' <summary>
    ''' Frames are searched at the top level of the layout and one level inside enum and group
    ''' elements. Frames nested deeper are not found. A frame is returned only if it is a map series
    ''' frame that can draw pages.
    ''' </summary>
    Private Function GetMapSeriesFrames(ByRef PageLayout As IPageLayout) As Collection
        Dim pCol As New Collection
        Dim pElement As IElement
        Dim pTmpElement As IElement
        Dim pEnumElement As IEnumElement
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pGroupElement As IGroupElement
        Dim pTmpMapFrame As IMapFrame
        Dim vTmp

        pGraphicsContainer = PageLayout
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next

        Do Until pElement Is Nothing
            If TypeOf pElement Is IMapFrame Then
                pTmpMapFrame = pElement
                If m_pMapSeriesManager.IsMapSeriesFrame(pTmpMapFrame) = True Then
                    If m_pMapSeriesManager.CanDrawPages(pTmpMapFrame) = True Then
                        pCol.Add(pTmpMapFrame)
                    End If
                End If
            ElseIf TypeOf pElement Is IEnumElement Then
                pEnumElement = pElement
                pEnumElement.Reset()
                pTmpElement = pEnumElement.Next()
                Do Until pTmpElement Is Nothing
                    If TypeOf pTmpElement Is IMapFrame Then
                        pTmpMapFrame = pTmpElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pTmpMapFrame) = True Then
                            If m_pMapSeriesManager.CanDrawPages(pTmpMapFrame) = True Then
                                pCol.Add(pTmpMapFrame)
                            End If
                        End If
                    End If
                    pTmpElement = pEnumElement.Next()
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                pGroupElement = pElement
                For vTmp = 0 To (pGroupElement.ElementCount - 1)
                    pTmpElement = pGroupElement.Element(vTmp)
                    If TypeOf pTmpElement Is IMapFrame Then
                        pTmpMapFrame = pTmpElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pTmpMapFrame) = True Then
                            If m_pMapSeriesManager.CanDrawPages(pTmpMapFrame) = True Then
                                pCol.Add(pTmpMapFrame)
                            End If
                        End If
                    End If
                Next
            End If
            pElement = pGraphicsContainer.Next
        Loop
        GetMapSeriesFrames = pCol
    End Function

    ''' <summary>
    ''' It builds an OID field plus one 255-character string field per column name, named like the
    ''' columns, in a scratch workspace. PopulateIndexTable inserts the evaluated labels into this
    ''' table and sorts them there.
    ''' </summary>
    Private Function MakeIndexTempTable() As ITable
        Dim vTmp As Int32
        Dim pDataset As IDataset
        Dim pEnumDataset As IEnumDataset
        Dim pFeatureWorkspace As IFeatureWorkspace
        Dim pField As IField
        Dim pFieldEdit As IFieldEdit
        Dim pFields As IFields
        Dim pFieldsEdit As IFieldsEdit
        Dim pWorkspaceFactory2 As IScratchWorkspaceFactory2
        Dim pUID As IUID
        Dim pWorkspace As IWorkspace
        Dim pNewTable As ITable
        pWorkspaceFactory2 = New ScratchWorkspaceFactory

        '---------------------------------------------------------------------------------------------------
        'Create a scratch workspace
        '---------------------------------------------------------------------------------------------------
        pWorkspace = pWorkspaceFactory2.DefaultScratchWorkspace
        '---------------------------------------------------------------------------------------------------
        'Create the new table, need to use fields collection to create
        '------------------------------------------------------------------------
        pFields = New Fields
        pFieldsEdit = pFields
        'Set the number of fields in the fields collection.
        Dim vFieldNames, vCount
        m_pColumnNames.GetAllProperties(vFieldNames, vCount)
        ' The field count must be set before Field(i) is assigned. Index 0 is the OID, and columns
        ' take indexes 1 to Count.
        pFieldsEdit.FieldCount = m_pColumnNames.Count + 1
        'Now build the field to add to the fields collection
        '--------------------------------------------------------
        'First set the oid field
        pField = New Field
        pFieldEdit = pField
        With pFieldEdit
            .Name = "OID"
            .Type = esriFieldType.esriFieldTypeOID
        End With
        'Add it to the collection
        pFieldsEdit.Field(0) = pField
        'Then add all other fields from column names
        For vTmp = 0 To (m_pColumnNames.Count - 1)
            pField = New Field
            pFieldEdit = pField
            With pFieldEdit
                .Length = 255
                .Name = vFieldNames(vTmp)
                .Type = esriFieldType.esriFieldTypeString
            End With
            pFieldsEdit.Field(vTmp + 1) = pField
        Next

        ' A table left from an earlier run under the same name is deleted first, so the fixed name
        ' can be created again.
        pEnumDataset = pWorkspace.Datasets(esriDatasetType.esriDTTable)
        pDataset = pEnumDataset.Next

        Do While Not pDataset Is Nothing
            If pDataset.Name = "EvnoLorTmp" Then
                pDataset.Delete()
                Exit Do
            End If
            pDataset = pEnumDataset.Next
        Loop

        'Create a new UID for the Create Table Method
        pUID = New UID
        pUID.Value = "esriGeoDatabase.Object"

        pFeatureWorkspace = pWorkspace
        pNewTable = pFeatureWorkspace.CreateTable("EvnoLorTmp", pFields, pUID, Nothing, "")

        MakeIndexTempTable = pNewTable

    End Function

    ''' <summary>
    ''' This rebuilds all listings from the database: it evaluates every column label per row,
    ''' inserts them into the temporary table, optionally sorts, then merges duplicates and splits
    ''' the listings into pages. When listings are not auto-refreshed, the result is also saved onto
    ''' the element.
    ''' </summary>
    Private Sub PopulateIndexTable()
        Dim pApp As IApplication
        Dim pAppRefType As Type
        Dim pAppRefObj As Object
        Dim pTableCursor As ICursor
        Dim pQueryFilter As IQueryFilter
        Dim pTmpRowBuffer As IRowBuffer
        Dim pNewTable As ITable
        Dim pInsertCursor As ICursor
        Dim strBuffer As String
        Dim pIndexGrid As IIndexGrid
        Dim pTmpMapGrid As IMapGrid
        Dim pMapGrids As IMapGrids
        Dim pRow As IRow
        Dim pFeatureRow As IRow
        Dim pCol As Collection
        Dim vTotalStartIndex As Int32
        Dim pFeature As IFeature
        Dim bIsIndexGridPage As Boolean
        Dim bFromDB As Boolean
        Dim lStartingPage As Int32
        Dim vTmp
        Dim pIndexCursor As ICursor
        Dim pTableSort As ITableSort
        Dim bHaveSortField As Boolean
        Dim bSortOnField As Boolean
        Dim sFieldName As String
        Dim vFieldNames, vFieldValues
        Dim sFields As String
        Dim pTableSortCallBack As ITableSortCallBack

        'Create a temporary working database table that we can insert the listings into
        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pAppRefObj = Activator.CreateInstance(pAppRefType)
        pApp = CType(pAppRefObj, IApplication)
        pCol = New Collection
        pNewTable = MakeIndexTempTable()
        pInsertCursor = pNewTable.Insert(True)

        'Next,  determine the total starting index.
        'According to the definition of a starting page number
        'and the definition of a Total Starting Index
        'Total starting index = (Page Number - statingPageNumber)+1
        'Starting Page Number = (statingPage Number -(Page - Total Start Index))
        '                     = StartingPageNumber + Page - StartingPageNumber
        vTotalStartIndex = 1
        ' The page offset and the grid labels are only worked out for a valid map series.
        ' Otherwise vTotalStartIndex stays 1 and no index grid is used.
        If m_bValidMapSeriesFrame = True Then
            'Construct the iterator needed to calculate page numbers correctly.
            Dim sKey As String
            sKey = m_pBookLayoutManager.ParentSectionKey(m_pTOCLayoutsManager.ActiveKey)

            Dim bIterateStartPage As Boolean
            Dim pTmpElementCollection As Collection
            pTmpElementCollection = m_pBookLayoutManager.SectionKeys(m_pBookLayoutManager.ParentBookKey(sKey))

            ' The scan runs through the sections of the book in order. If the map series section
            ' comes first, or is the current section, its pages are counted. If the current
            ' section comes first, vTotalStartIndex is reset to 1.
            bIterateStartPage = False
            'Check to see if there are any prior sections. If not then don't count pages before this section
            For vTmp = 1 To pTmpElementCollection.Count
                'If the map series section comes first then its pages have to be counted
                If m_sMapSeriesSectionKey = pTmpElementCollection(vTmp) Then
                    bIterateStartPage = True
                    Exit For
                End If

                'If reach current section key before a prior section then no need to count pages before this section.
                If sKey = pTmpElementCollection(vTmp) Then
                    bIterateStartPage = False
                    Exit For
                End If
            Next

            'Start iterator process to get correct values for totalstartind index and startingpagenumber
            If bIterateStartPage = True Then
                vTotalStartIndex = m_pBookLayoutManager.SectionStartingPageNumber(m_sMapSeriesSectionKey)
                Dim vIteratorBegin As Int32
                Dim vPrevPgCounterStart As Int32
                Dim sTemplateName As String
                Dim vSplitTemplate() As String
                vIteratorBegin = 0
                pTmpElementCollection = m_pBookLayoutManager.SectionPageTemplateKeys(m_sMapSeriesSectionKey)
                'Find the index where m_sMapSeriesTemplateKey resides
                For vTmp = 1 To pTmpElementCollection.Count
                    sTemplateName = pTmpElementCollection(vTmp)
                    ' Each template entry must have the form "key$number". Without a "$", index 1
                    ' is out of range. The counter is taken from every entry visited, including
                    ' the one that matches.
                    vSplitTemplate = Split(sTemplateName, "$")
                    sTemplateName = vSplitTemplate(0)
                    vPrevPgCounterStart = vSplitTemplate(1)
                    If sTemplateName = m_sMapSeriesTemplateKey Then
                        vIteratorBegin = vTmp
                        Exit For
                    End If
                Next
                ' For example, a section starting at page 10 with the template at position 3 and
                ' counter 1 gives 10 + (3 - 1) = 12. If no template matches, the position stays 0
                ' and the last entry's counter is subtracted.
                vTotalStartIndex = vTotalStartIndex + (vIteratorBegin - vPrevPgCounterStart)
            Else
                vTotalStartIndex = 1
            End If
            '----------------------------------------------------------------------------------------------------------

            'Now determine if the map series frame has a visible index grid
            m_pMapSeriesManager.Reset()
            m_pMapSeriesManager.SetMapFrame(m_pMapSeriesFrame)
            lStartingPage = m_pMapSeriesManager.StartingPage
            pMapGrids = m_pMapSeriesFrame
            bIsIndexGridPage = False
            ' The first visible index grid supplies the row and column labels below. Without one,
            ' the raw row and column values are used.
            If pMapGrids.MapGridCount > 0 Then
                For vTmp = 0 To (pMapGrids.MapGridCount - 1)
                    pTmpMapGrid = pMapGrids.MapGrid(vTmp)
                    If TypeOf pTmpMapGrid Is IIndexGrid Then
                        pIndexGrid = pTmpMapGrid
                        If pIndexGrid.Visible = True Then
                            bIsIndexGridPage = True
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        'Get the names of the fields in the database
        m_pColumnNames.GetAllProperties(vFieldNames, vFieldValues)
        'Then go through each record in the database file
        pQueryFilter = New QueryFilter
        pQueryFilter.WhereClause = ""

        pTableCursor = m_pDatabaseTable.Search(pQueryFilter, True)

        pRow = pTableCursor.NextRow
        ' An empty database turns drawing off and leaves the listings, page groups and page count
        ' unchanged.
        If pRow Is Nothing Then
            m_bCanDrawSeriesIndex = False
            Exit Sub
        End If

        Dim lPageFld As Int32
        Dim lRowFld As Int32
        Dim lColFld As Int32

        ' FindField returns -1 for a missing field. Page, Row and Column then evaluate as 0 below.
        lPageFld = m_pDatabaseTable.FindField("Page")
        lRowFld = m_pDatabaseTable.FindField("Row")
        lColFld = m_pDatabaseTable.FindField("Column")

        Dim sColumn As String
        Dim vPage, vRow, vCol

        Dim vMapPageNumber
        Dim vTotalListingCount
        vMapPageNumber = 0
        vTotalListingCount = 0
        Do Until pRow Is Nothing
            '-------------------------------------------------------------
            'Evaluate each column expression for the current row
            '-------------------------------------------------------------
            pTmpRowBuffer = pNewTable.CreateRowBuffer

            For vTmp = 0 To m_pColumnNames.Count - 1
                Dim pColumnValue As IPropertySet
                pColumnValue = m_pColumnsProperties.GetProperty(vFieldNames(vTmp))
                sColumn = pColumnValue.GetProperty("Expression")
                bFromDB = pColumnValue.GetProperty("FromDatabase")
                pCol = New Collection

                ' Database columns get the raw Page, Row and Column values. Index layer columns
                ' get the page number shifted to the book's numbering, plus grid labels.
                If bFromDB = True Then
                    'first get special values prior to evaluation
                    If lPageFld >= 0 Then
                        vPage = pRow.Value(lPageFld)
                        pCol.Add(vPage, "PAGE_NUMBER")
                    Else
                        pCol.Add(0, "PAGE_NUMBER")
                    End If
                    If lRowFld >= 0 And lColFld >= 0 Then
                        vRow = pRow.Value(lRowFld)
                        vCol = pRow.Value(lColFld)
                        pCol.Add(vRow, "ROW")
                        pCol.Add(vCol, "COLUMN")
                    Else
                        pCol.Add(0, "ROW")
                        pCol.Add(0, "COLUMN")
                    End If
                    strBuffer = m_pExpressionEvaluator.MakeLabel(m_pDatabaseTable, pRow, sColumn, pCol)
                Else
                    'first get special values prior to evaluation
                    'The page number is counted from the start of the map series
                    '-------------------
                    If lPageFld >= 0 Then
                        vPage = pRow.Value(lPageFld)
                        ' For example, total start 5, starting page 1 and page 3 give 5 + 1 + 3 -
                        ' 2 = 7. With both starts at 1, page 1 stays 1.
                        pCol.Add(vTotalStartIndex + lStartingPage + vPage - 2, "PAGE_NUMBER")
                    Else
                        pCol.Add(0, "PAGE_NUMBER")
                    End If
                    If lRowFld >= 0 And lColFld >= 0 Then
                        vRow = pRow.Value(lRowFld)
                        vCol = pRow.Value(lColFld)
                        If bIsIndexGridPage = True Then
                            ' Grid labels are used only for indexes within the grid's row and
                            ' column counts. Larger values pass through unchanged.
                            If vRow <= pIndexGrid.RowCount Then
                                pCol.Add(pIndexGrid.YLabel(vRow), "ROW")
                            Else
                                pCol.Add(vRow, "ROW")
                            End If
                            If vCol <= pIndexGrid.ColumnCount Then
                                pCol.Add(pIndexGrid.XLabel(vCol), "COLUMN")
                            Else
                                pCol.Add(vCol, "COLUMN")
                            End If
                        Else
                            pCol.Add(vRow, "ROW")
                            pCol.Add(vCol, "COLUMN")
                        End If
                    Else
                        pCol.Add(0, "ROW")
                        pCol.Add(0, "COLUMN")
                    End If
                    pFeature = m_pMapSeriesManager.GetPageFeature(CInt(vPage))
                    pFeatureRow = pFeature
                    strBuffer = m_pExpressionEvaluator.MakeLabel(m_pIndexLayerTable, pFeatureRow, sColumn, pCol)
                End If
                ' Values are written by field name, so each label lands in the field built for its
                ' column in MakeIndexTempTable.
                pTmpRowBuffer.Value(pNewTable.FindField(vFieldNames(vTmp))) = strBuffer
                If (Right(CStr(CInt(vMapPageNumber)), 1) = "0") Then
                    UpdateStatusBar("Generating column text for listing: " & CStr(vMapPageNumber), False, False)
                End If
            Next

            pInsertCursor.InsertRow(pTmpRowBuffer)
            If m_bSamplePage Then
                vTotalListingCount = vTotalListingCount + 1
                ' A sample page stops reading once the counter passes 500, after at most 501
                ' listings have been inserted. This keeps the later layout short.
                If vTotalListingCount > 500 Then
                    pRow = Nothing
                Else
                    pRow = pTableCursor.NextRow
                End If
            Else
                pRow = pTableCursor.NextRow
            End If

        Loop
        pInsertCursor.Flush()

        If m_bSortColumns Then
            'sort values in table with proper field orders.
            UpdateStatusBar("Sorting Listings (Please be patient. This can take a while)...", False, False)
            UpdateStatusBar("", True, False)

            pTableSort = New TableSort

            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = ""

            pTableSortCallBack = New clsTableSortNumberAware

            bHaveSortField = False

            ' The sort fields are the ColumnSortOrder entries set to True, joined with commas in
            ' the order GetAllProperties returns them. The same direction applies to every field,
            ' and case is ignored.
            m_pColumnSortOrder.GetAllProperties(vFieldNames, vFieldValues)
            For vTmp = 0 To m_pColumnSortOrder.Count - 1
                bSortOnField = vFieldValues(vTmp)
                sFieldName = vFieldNames(vTmp)
                If bSortOnField = True Then
                    If bHaveSortField = True Then
                        sFields = sFields & "," & sFieldName
                    Else
                        sFields = sFieldName
                        bHaveSortField = True
                    End If
                End If
            Next

            pTableSort.Fields = sFields

            For vTmp = 0 To m_pColumnSortOrder.Count - 1
                bSortOnField = vFieldValues(vTmp)
                sFieldName = vFieldNames(vTmp)
                If bSortOnField = True Then
                    pTableSort.Ascending(sFieldName) = m_bSortAscending
                    pTableSort.CaseSensitive(sFieldName) = False
                End If
            Next
            ' sFields is never assigned when no entry is True. Its length is then 0, and the rows
            ' are read unsorted.
            If Len(sFields) > 0 Then
                pTableSort.QueryFilter = pQueryFilter
                pTableSort.Compare = pTableSortCallBack
                pTableSort.Table = pNewTable
                pTableSort.Sort(Nothing)
                pIndexCursor = pTableSort.Rows
            Else
                pQueryFilter = New QueryFilter
                pQueryFilter.WhereClause = ""
                pIndexCursor = pNewTable.Search(pQueryFilter, False)
            End If
            UpdateStatusBar("", False, True)
        Else
            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = ""
            pIndexCursor = pNewTable.Search(pQueryFilter, False)
        End If

        'Finally take the sorted set of values and push the info back into the original
        'Property set as CDR to CDR combined
        'then populate the index.
        '-----------------------------------------------------------------------------------
        m_pTempSavedListings = PopulateRowsValuesPropertySet(pIndexCursor, pNewTable)
        ' PopulatePageGroups walks the rows in the order the merged set holds them. The sort has
        ' to come before this step for pages to hold consecutive listings.
        PopulatePageGroups(m_pTempSavedListings)

        ' PopulatePageGroups sets m_bCanDrawSeriesIndex to False when nothing is left to place, so
        ' an empty result is never saved.
        If m_bCanDrawSeriesIndex AndAlso Not m_bAutoRefreshListings Then
            SeriesIndexProperties.SetProperty("HaveSavedListings", True)
            SeriesIndexProperties.SetProperty("SavedListings", m_pTempSavedListings)
            SeriesIndexProperties.SetProperty("PageGroups", m_pTempPageGroups)
            SeriesIndexProperties.SetProperty("PageFirstListings", m_pTempPageFirstListings)
            SeriesIndexProperties.SetProperty("PageLastListings", m_pTempPageLastListings)
            Dim pManager As EvnoLor.EvnoLorManager
            ' AddSeriesIndexProperties does not use the new instance's own state. It only writes
            ' the updated property set back onto the element.
            pManager = New EvnoLor.EvnoLorManager
            pManager.AddSeriesIndexProperties(m_pIndexElement, SeriesIndexProperties)
        End If

        System.GC.Collect()

        UpdateStatusBar("", False, True)
    End Sub
    ''' <summary>
    ''' This builds one cell: a background rectangle and a text element grouped as COLUMNELEMENT.
    ''' The text is wrapped to the column width minus the left and right margins. The cell height is
    ''' the text height plus the top and bottom margins, plus BreakSpacing for break headings with
    ''' text. ColumnWidth is used directly as the cell width in page units.
    ''' </summary>
    Private Function MakeRowElement(ByRef RowText As String, ByRef pColumnProperties As IPropertySet, ByRef UseAlternateBackground As Boolean, ByRef UpperLeft As IPoint, ByRef Display As IDisplay, ByRef IsTitle As Boolean, ByRef IsBreak As Boolean) As IElement
        Dim bFromDatabase As Boolean = pColumnProperties.GetProperty("FromDatabase")
        Dim dColumnHeight As Double
        Dim dColumnTextHeight As Double
        Dim dColumnTextWidth As Double
        Dim dTextWidth As Double
        Dim sExpression As String = pColumnProperties.GetProperty("Expression")
        Dim pColumnFontSymbol As ISymbol = pColumnProperties.GetProperty("ColumnFontSymbol")
        Dim bColorBack As Boolean = pColumnProperties.GetProperty("ColorBackground")
        Dim pBackgroundSymbol As ISymbol = pColumnProperties.GetProperty("BackgroundSymbol")
        Dim bAlternateBack As Boolean = pColumnProperties.GetProperty("AlternateBackground")
        Dim pAlternateBackgroundSymbol As ISymbol = pColumnProperties.GetProperty("AlternateBackgroundSymbol")
        Dim dColumnWidth As Double = pColumnProperties.GetProperty("ColumnWidth")
        Dim dTopMargin As Double = pColumnProperties.GetProperty("MarginTop")
        Dim dBottomMargin As Double = pColumnProperties.GetProperty("MarginBottom")
        Dim dLeftMargin As Double = pColumnProperties.GetProperty("MarginLeft")
        Dim dRightMargin As Double = pColumnProperties.GetProperty("MarginRight")
        Dim sAlignment As String = pColumnProperties.GetProperty("Alignment")
        Dim bBreak As Boolean = pColumnProperties.GetProperty("BreakColumn")
        Dim bBreakHdg As Boolean = pColumnProperties.GetProperty("BreakHeading")
        Dim bShowMissing As Boolean = pColumnProperties.GetProperty("ShowMissingLetters")
        Dim dBreakSpac As Double = pColumnProperties.GetProperty("BreakSpacing")
        Dim pBreakFontSymbol As ISymbol = pColumnProperties.GetProperty("BreakFontSymbol")
        Dim sTitle As String = pColumnProperties.GetProperty("Title")
        Dim bShowT As Boolean = pColumnProperties.GetProperty("ShowTitle")
        Dim pTitleFontSymbol As ISymbol = pColumnProperties.GetProperty("TitleFontSymbol")
        Dim pTitleBackgroundSymbol As ISymbol = pColumnProperties.GetProperty("TitleBackgroundSymbol")
        Dim sTitleAlignment As String = pColumnProperties.GetProperty("TitleAlignment")


        ' A merged listing can still carry this marker when its group ends the table and no later
        ' row removed it. It is stripped here so it never shows.
        RowText = Replace(RowText, "$$LASTCOMBINE", "")
        ' With column width 2 and margins of 0.1 on each side, 1.8 is left for text.
        dTextWidth = dColumnWidth - dLeftMargin - dRightMargin
        Dim pTextElement As ITextElement
        pTextElement = New TextElement
        'Add text and get text dimensions.
        Dim pSimpleTextSymbol As ISimpleTextSymbol
        ' Titles use the title alignment. Breaks and normal rows use the column alignment.
        If IsTitle Then
            pSimpleTextSymbol = pTitleFontSymbol
            sAlignment = sTitleAlignment
        ElseIf IsBreak Then
            pSimpleTextSymbol = pBreakFontSymbol
        Else
            pSimpleTextSymbol = pColumnFontSymbol
        End If
        ' These settings change the symbol object held in m_pColumnsProperties, so they persist
        ' for later cells of the same column.
        pSimpleTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
        Select Case sAlignment
            Case "Left"
                pSimpleTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            Case "Right"
                pSimpleTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            Case "Center"
                pSimpleTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            Case "Justify"
                pSimpleTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHAFull
        End Select
        pTextElement.Symbol = pSimpleTextSymbol

        If IsBreak And Not bBreakHdg Then
            ' Without BreakHeading, the break row's text is a single space, which still gives the
            ' row a text height.
            pTextElement.Text = SplitText(" ", dTextWidth, pSimpleTextSymbol, Display)
        Else
            pTextElement.Text = SplitText(RowText, dTextWidth, pSimpleTextSymbol, Display)
        End If

        pTextElement.ScaleText = False 'Control scaling text when spliting.
        Dim pElement As IElement = pTextElement
        GetTextSize(pTextElement, dColumnTextWidth, dColumnTextHeight, Display)
        'Add top and bottom margins to the text height to get the full height.
        If IsBreak And bBreakHdg Then
            ' SplitText takes RowText by reference and rewrites it. By this point RowText has its
            ' markers replaced or removed.
            If RowText <> " " Then
                dColumnHeight = dColumnTextHeight + dTopMargin + dBottomMargin + dBreakSpac
            Else
                dColumnHeight = dColumnTextHeight + dTopMargin + dBottomMargin
            End If
        Else
            dColumnHeight = dColumnTextHeight + dTopMargin + dBottomMargin
        End If

        Dim pBackgroundElement As IFillShapeElement = New RectangleElement

        If IsTitle Then
            pBackgroundElement.Symbol = pTitleBackgroundSymbol
        ElseIf bColorBack Then
            If UseAlternateBackground And bAlternateBack Then
                pBackgroundElement.Symbol = pAlternateBackgroundSymbol
            Else
                pBackgroundElement.Symbol = pBackgroundSymbol
            End If
        Else
            pBackgroundElement.Symbol = m_pNullBackgroundSymbol
        End If

        Dim pBackgroundShape As IElement = pBackgroundElement
        Dim pEnvelope As IEnvelope
        pEnvelope = New Envelope
        ' The rectangle is built at the origin and then moved, so it spans from UpperLeft.Y -
        ' height up to UpperLeft.Y.
        pEnvelope.PutCoords(0, 0, dColumnWidth, dColumnHeight)
        Dim pTransform2d As ITransform2D
        pTransform2d = pEnvelope
        pTransform2d.Move(UpperLeft.X, UpperLeft.Y - dColumnHeight)
        pBackgroundShape.Geometry = pEnvelope

        Dim pPoint As IPoint
        pPoint = New ESRI.ArcGIS.Geometry.Point
        ' Left and Justify both anchor the text at the left margin. With width 2, margins 0.1 and
        ' Center alignment, X is UpperLeft.X + 0.1 + 0.9 = UpperLeft.X + 1.0.
        If sAlignment = "Right" Then
            pPoint.X = UpperLeft.X + dColumnWidth - dRightMargin
        ElseIf sAlignment = "Center" Then
            pPoint.X = UpperLeft.X + dLeftMargin + dTextWidth / 2
        Else
            pPoint.X = UpperLeft.X + dLeftMargin
        End If

        ' The text is centred vertically in the space below the top margin. Break headings are
        ' pushed down by the extra spacing that was added to their height.
        If IsBreak And bBreakHdg Then
            pPoint.Y = UpperLeft.Y - dTopMargin - dColumnTextHeight / 2 - dBreakSpac
        Else
            pPoint.Y = UpperLeft.Y - dTopMargin - dColumnTextHeight / 2
        End If
        pElement.Geometry = pPoint

        Dim pCompositeElement As IGroupElement
        Dim pCompositeElemProperties As IElementProperties
        pCompositeElement = New GroupElement
        'Set the elment properties.
        pCompositeElemProperties = pBackgroundShape
        ' MakeBackgroundsSameHeight looks for COLUMNBACKGROUND. DrawPage deletes children by these
        ' names, so the names must stay as they are.
        pCompositeElemProperties.Name = "COLUMNBACKGROUND"
        pCompositeElemProperties = pElement
        pCompositeElemProperties.Name = "COLUMNTEXT"
        'Add elements to the group element.
        pCompositeElement.AddElement(pBackgroundShape)
        pCompositeElement.AddElement(pElement)
        ' Convert group element to a 'Row Element'
        Dim pRowElement As IElement
        pRowElement = pCompositeElement
        pCompositeElemProperties = pRowElement
        pCompositeElemProperties.Name = "COLUMNELEMENT"
        MakeRowElement = pRowElement
    End Function
    ''' <summary>
    ''' The symbol reports its size in points. Points are returned as is. For centimetres, 36 points
    ''' gives 36 / 72 × 2.54 = 1.27, and for millimetres 12.7. Every other page unit takes the inch
    ''' branch, where 36 points gives 0.5.
    ''' </summary>
    Private Sub GetTextSize(ByVal pTextElement As ITextElement, ByRef dWidth As Double, ByRef dHeight As Double, ByRef Display As IDisplay)
        Dim dWidthPaperUnits As Double
        Dim dHeightPaperUnits As Double
        ' Measuring needs the device context to be in a drawing state, so the call is wrapped in
        ' StartDrawing and FinishDrawing.
        Display.StartDrawing(Display.hDC, ESRI.ArcGIS.Display.esriScreenCache.esriNoScreenCache)
        pTextElement.Symbol.GetTextSize(Display.hDC, Display.DisplayTransformation, pTextElement.Text, dWidthPaperUnits, dHeightPaperUnits)
        Display.FinishDrawing()
        If m_pPageUnits = esriUnits.esriPoints Then
            dWidth = dWidthPaperUnits
            dHeight = dHeightPaperUnits
        ElseIf m_pPageUnits = esriUnits.esriCentimeters Then
            dWidth = dWidthPaperUnits / 72 * 2.54
            dHeight = dHeightPaperUnits / 72 * 2.54
        ElseIf m_pPageUnits = esriUnits.esriMillimeters Then
            dWidth = dWidthPaperUnits / 72 * 25.4
            dHeight = dHeightPaperUnits / 72 * 25.4
        Else
            dWidth = dWidthPaperUnits / 72
            dHeight = dHeightPaperUnits / 72
        End If
    End Sub
    Private Function GetElementHeight(ByRef pElement As IElement, ByRef Display As IDisplay)
        Dim pEnvelope As IEnvelope
        pEnvelope = New Envelope
        pElement.QueryBounds(Display, pEnvelope)
        GetElementHeight = pEnvelope.Height
    End Function
    Private Function GetElementWidth(ByRef pElement As IElement, ByRef Display As IDisplay)
        Dim pEnvelope As IEnvelope
        pEnvelope = New Envelope
        pElement.QueryBounds(Display, pEnvelope)
        GetElementWidth = pEnvelope.Width
    End Function
    ''' <summary>
    ''' This wraps text to dWidth by measuring it one character at a time. It also fills a $$DOTS
    ''' marker with as many dots as fit. The argument is passed by reference and changed: $$NEWLINE
    ''' becomes a line break and $$DOTS is removed. Formatting tags are stripped before measuring,
    ''' so only visible text is counted.
    ''' </summary>
    Private Function SplitText(ByRef sExpression As String, ByRef dWidth As Double, ByRef pSymbol As ISymbol, ByRef pDisplay As IDisplay) As String
        Dim bHasTags As Boolean
        bHasTags = HasTags(sExpression)
        sExpression = Replace(sExpression, "$$NEWLINE", vbCrLf)

        'Have to check for $$DOTS and strip it.
        Dim bUseDots As Boolean
        Dim bIsLast As Boolean
        '------------------------------------------------------------
        Dim vTmp As Object
        Dim bIsText As Boolean
        Dim bFirstCharacter As Boolean
        Dim bHasSpace As Boolean
        Dim bIsOK As Boolean
        Dim sCharacter As String
        Dim sTest As String
        Dim vCount As Object
        Dim vCharCount As Object
        Dim dCurrentHeight As Double
        Dim dCurrentWidth As Double
        Dim sSplitText As String
        Dim sBaseText As String
        Dim pElement As IElement
        Dim pTextElement As ITextElement
        Dim pSymbolString As ISimpleTextSymbol
        Dim pTextDrawSupport As ITextDrawSupport
        Dim pFontArray As Object
        Dim sDots As String
        Dim vDotsPosition As Object
        sBaseText = sExpression

        'Check for $$DOTS
        vDotsPosition = InStr(1, sExpression, "$$DOTS", vbTextCompare)
        If vDotsPosition > 0 Then
            bUseDots = True
        Else
            bUseDots = False
        End If
        sExpression = Replace(sExpression, "$$DOTS", "")
        ' Dots are added after wrapping only when the marker ends the text. For "Main St$$DOTS"
        ' the length after removal is 7, which equals the marker position 8 minus 1.
        If Len(sExpression) = vDotsPosition - 1 Then
            bIsLast = True
        Else
            bIsLast = False
        End If

        pTextElement = New TextElement
        pSymbolString = pSymbol
        pTextDrawSupport = pTextElement.Symbol
        Dim sDrawText As String
        Dim vFontArrayPad As Object
        'If the row has tags then strip the tags to get the base text
        If bHasTags = True Then
            pTextDrawSupport.GetDrawText(sExpression, sDrawText, pFontArray)
        End If
        'If the stripped row has tags in it then there is a problem with the tags.  Ignore tags
        If HasTags(sDrawText) = True Then
            bHasTags = False
        End If
        'now scale using stripped text if has tags
        pTextElement.Symbol = pSymbolString

        If bHasTags = True Then
            pTextElement.Text = sDrawText
        Else
            pTextElement.Text = sExpression
        End If
        pTextElement.ScaleText = False
        pElement = pTextElement
        GetTextSize(pTextElement, dCurrentWidth, dCurrentHeight, pDisplay)
        ' Widths equal to dWidth take the final branch and are returned unchanged, so a $$DOTS
        ' marker gets no dots then.
        If dCurrentWidth > dWidth Then
            vCount = Len(sExpression)
            sSplitText = ""
            bIsText = True
            bFirstCharacter = True
            bHasSpace = False
            bIsOK = True
            vTmp = 1
            Do While vTmp <= vCount
                'Now iterate through all of the characters.
                sCharacter = Mid(sExpression, CInt(vTmp), 1)
                If sCharacter = vbCrLf Then
                    bFirstCharacter = True
                    sCharacter = " "
                End If
                'Spaces at the start of a line are skipped.
                If Not (bFirstCharacter And StrComp(sCharacter, " ", vbTextCompare) = 0) Then
                    'if find a space, then reset the character count to 0
                    'other wise count the characters added since the last space.
                    If StrComp(sCharacter, " ", vbTextCompare) = 0 Then
                        vCharCount = 0
                        'when a space breaks a word then the first character will be whitespace
                        bHasSpace = True
                    Else
                        If bHasSpace Then
                            vCharCount = vCharCount + 1
                        End If
                    End If
                    sTest = sSplitText & sCharacter
                    If bHasTags = True Then
                        ' With tags, a width is measured only at character positions listed in
                        ' pFontArray. Other characters are appended without a fit test.
                        bIsOK = IsInArray(pFontArray, vTmp - 1)
                        If bIsOK = True Then
                            'Since we are only checking for tags then changing the symbol won't matter too much
                            pTextDrawSupport.GetDrawText(sTest, sDrawText, vFontArrayPad)
                            If HasTags(sDrawText) Then
                                sDrawText = StripTags(sDrawText)
                            End If
                            sTest = sDrawText
                        End If
                    Else
                        bIsOK = True
                    End If
                    If bIsOK = True Then
                        pTextElement.Text = sTest
                        GetTextSize(pTextElement, dCurrentWidth, dCurrentHeight, pDisplay)
                        'When the new text is wider than the column then
                        'split the text to the new line and reset flags accordingly.
                        If dCurrentWidth > dWidth Then
                            ' bIsText is True only for the first character. A single character
                            ' wider than the column cannot be wrapped, so it raises an error.
                            If bIsText = True Then
                                Err.Raise(vbObjectError + 513, "EvnoLorManager.SplitText", "Column width is set too narrow for selected Font!")
                            End If
                            'Determine if break is on a space or in the middle of a word
                            If StrComp(sCharacter, " ", vbTextCompare) = 0 Then
                                ' A space that overflows ends the line, and the space itself is
                                ' dropped.
                                sSplitText = sSplitText & vbCrLf
                                bFirstCharacter = True
                                bHasSpace = False
                                vCharCount = 0
                            ElseIf bHasSpace = True Then
                                ' The partial word moves to the next line. For "Main Str" plus
                                ' "e", vCharCount is 4, so the result is "Main", a line break,
                                ' then "Stre". The space between the words is dropped.
                                sSplitText = Left(sSplitText, Len(sSplitText) - vCharCount) & vbCrLf & Right(sSplitText, vCharCount - 1) & sCharacter
                                vCharCount = 0
                                bFirstCharacter = False
                                bHasSpace = False
                            Else
                                ' With no space on the line, the last character moves down behind
                                ' a hyphen. "Abcdef" plus "g" becomes "Abcde-", a line break, then
                                ' "fg".
                                sSplitText = Left(sSplitText, Len(sSplitText) - 1) & "-" & vbCrLf & Right(sSplitText, 1) & sCharacter
                                bFirstCharacter = False
                                bHasSpace = False
                                vCharCount = 0
                            End If
                        Else
                            sSplitText = sSplitText & sCharacter
                            bFirstCharacter = False
                        End If
                    Else
                        sSplitText = sSplitText & sCharacter
                        bFirstCharacter = False
                    End If
                End If
                vTmp = vTmp + 1
                bIsText = False
                If vTmp <= 0 Then
                    Err.Raise(vbObjectError + 513, "EvnoLorManager.SplitText", "Column width is set too narrow for selected Font!")
                End If
            Loop

            If bUseDots And bIsLast Then
                If bHasTags Then
                    pTextDrawSupport.GetDrawText(sSplitText, sDrawText, vFontArrayPad)
                    pTextElement.Text = sDrawText
                Else
                    pTextElement.Text = sSplitText
                End If
                pTextElement.ScaleText = False
                pElement = pTextElement
                GetTextSize(pTextElement, dCurrentWidth, dCurrentHeight, pDisplay)
                sDots = "."

                ' The loop ends one step after the first dot count that no longer fits, so two
                ' dots are removed. If 5 dots overflow, sDots holds 6 when the loop ends and is
                ' cut to 4.
                Do While dCurrentWidth <= dWidth
                    sTest = sSplitText & sDots
                    If bHasTags Then
                        pTextDrawSupport.GetDrawText(sTest, sDrawText, vFontArrayPad)
                        pTextElement.Text = sDrawText
                    Else
                        pTextElement.Text = sTest
                    End If
                    pTextElement.ScaleText = False
                    pElement = pTextElement
                    GetTextSize(pTextElement, dCurrentWidth, dCurrentHeight, pDisplay)
                    sDots = sDots & "."
                Loop

                sDots = Left(sDots, Len(sDots) - 2)
                sSplitText = sSplitText & sDots

            End If
        ElseIf dCurrentWidth < dWidth Then
            ' In the fitting case, dots replace the marker wherever it is in the text, not only at
            ' the end.
            If bUseDots Then
                sDots = "."
                Do While dCurrentWidth <= dWidth
                    sTest = Replace(sBaseText, "$$DOTS", sDots)
                    If bHasTags Then
                        pTextDrawSupport.GetDrawText(sTest, sDrawText, vFontArrayPad)
                        pTextElement.Text = sDrawText
                    Else
                        pTextElement.Text = sTest
                    End If
                    pTextElement.ScaleText = False
                    pElement = pTextElement
                    GetTextSize(pTextElement, dCurrentWidth, dCurrentHeight, pDisplay)
                    sDots = sDots & "."
                Loop
                sDots = Left(sDots, Len(sDots) - 2)
                sSplitText = Replace(sBaseText, "$$DOTS", sDots)
            Else 'do nothing
                sSplitText = sExpression
            End If

        Else 'Just right
            sSplitText = sExpression
        End If
        'Trim off the extra characters and return data in column coordinates.
        If bHasTags Then
            pTextDrawSupport.GetDrawText(sSplitText, sDrawText, vFontArrayPad)
            sDrawText = RTrim(sDrawText)
            If Len(sDrawText) > 0 Then
                ' If the drawn text ends in a line feed, the last line break and everything after
                ' it are removed, so no empty line adds height.
                If Asc(Right(sDrawText, 1)) = 10 Then
                    sSplitText = Left(sSplitText, InStrRev(sSplitText, vbCrLf) - 1)
                End If
            End If
        End If
        SplitText = sSplitText
    End Function

    ''' <summary>
    ''' Every column gets a title cell, even when it shows no title, so the cells stay aligned with
    ''' the row cells below. All cells are stretched to the tallest one.
    ''' </summary>
    Private Function MakeTitleGroup(ByRef pUpperLeft As IPoint, ByRef pDisplay As IDisplay) As IElement
        'This function is intended to calculate the new title for each column.
        Dim vElementHeight
        Dim vTmp
        Dim vMaxHeight
        Dim vElementWidth
        Dim pElement As IElement
        Dim pClone As IClone
        Dim pColumnProperties As IPropertySet
        Dim pPoint As IPoint
        Dim pGroupElement As IGroupElement
        Dim sTitle As String
        Dim vTitleOrder, vCount

        m_pColumnDisplayOrder.GetAllProperties(vTitleOrder, vCount)

        pGroupElement = New GroupElement
        vElementHeight = 0
        vElementWidth = 0
        pClone = pUpperLeft
        pPoint = pClone.Clone
        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
            pColumnProperties = m_pColumnsProperties.GetProperty(vTitleOrder(vTmp))
            If pColumnProperties.GetProperty("ShowTitle") = True Then
                sTitle = pColumnProperties.GetProperty("Title")
                ' An empty title becomes a space so the cell still has a measurable text height.
                If sTitle = "" Then
                    sTitle = " "
                End If
            Else
                sTitle = " "
            End If
            pElement = MakeRowElement(sTitle, pColumnProperties, False, pPoint, pDisplay, True, False)
            pPoint.X = pPoint.X + GetElementWidth(pElement, pDisplay)
            pGroupElement.AddElement(pElement)
        Next
        'Get the maximum height of all the rows and determin if it will fit.
        vMaxHeight = 0
        For vTmp = 0 To pGroupElement.ElementCount - 1
            pElement = pGroupElement.Element(vTmp)
            vElementHeight = GetElementHeight(pElement, pDisplay)
            If vElementHeight > vMaxHeight Then
                vMaxHeight = vElementHeight
            End If
        Next
        'Now change the backround heights accordingly
        MakeBackgroundsSameHeight(vMaxHeight, pGroupElement)
        ' Cells are mirrored within the group's width around pUpperLeft.X, using the same formula
        ' as in DrawPage.
        If m_bDisplayLeftToRight = False Then
            vElementWidth = GetElementWidth(pGroupElement, pDisplay)
            For vTmp = 0 To pGroupElement.ElementCount - 1
                pElement = pGroupElement.Element(vTmp)
                MoveElementX(pElement, vElementWidth - GetElementWidth(pElement, pDisplay) - 2 * (pElement.Geometry.Envelope.XMin - pUpperLeft.X))
            Next
        End If
        pElement = pGroupElement
        Dim pElementProperties As IElementProperties
        pElementProperties = pElement
        pElementProperties.Name = "TITLEGROUP"
        MakeTitleGroup = pGroupElement
    End Function
    ''' <summary>
    ''' A break row shows the first character of each break column's value for this row. Digits and
    ''' empty values become a space, so numeric listings get no heading letter.
    ''' </summary>
    Private Function MakeBreakGroup(ByRef vRowOID As Object, ByRef pUpperLeft As IPoint, ByRef pDisplay As IDisplay, ByRef bUseAlternateBackground As Boolean) As IElement
        Dim vElementHeight
        Dim vElementWidth
        Dim vTmp
        Dim vMaxHeight
        Dim pElement As IElement
        Dim pClone As IClone
        Dim pColumnProperties As IPropertySet
        Dim pRowProperties As IPropertySet
        Dim pPoint As IPoint
        Dim pGroupElement As IGroupElement
        Dim sHeading As String
        Dim vColumnDisplayOrder, vCount
        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount)

        pGroupElement = New GroupElement
        vElementHeight = 0
        vElementWidth = 0
        pClone = pUpperLeft
        pPoint = pClone.Clone
        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
            pColumnProperties = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp))
            If pColumnProperties.GetProperty("BreakColumn") = True Then
                pRowProperties = m_pTempSavedListings.GetProperty(vColumnDisplayOrder(vTmp))
                sHeading = Left(pRowProperties.GetProperty(vRowOID), 1)
                If IsNumeric(sHeading) = True Then
                    sHeading = " "
                End If
                If Len(sHeading) = 0 Then
                    sHeading = " "
                End If
            Else
                sHeading = " "
            End If
            pElement = MakeRowElement(sHeading, pColumnProperties, bUseAlternateBackground, pPoint, pDisplay, False, True)
            pPoint.X = pPoint.X + GetElementWidth(pElement, pDisplay)
            pGroupElement.AddElement(pElement)
        Next
        'Get the maximum height of all the rows and determin if it will fit.
        vMaxHeight = 0
        For vTmp = 0 To pGroupElement.ElementCount - 1
            pElement = pGroupElement.Element(vTmp)
            vElementHeight = GetElementHeight(pElement, pDisplay)
            If vElementHeight > vMaxHeight Then
                vMaxHeight = vElementHeight
            End If
        Next
        'Now change the backround heights accordingly
        MakeBackgroundsSameHeight(vMaxHeight, pGroupElement)
        If m_bDisplayLeftToRight = False Then
            vElementWidth = GetElementWidth(pGroupElement, pDisplay)
            For vTmp = 0 To pGroupElement.ElementCount - 1
                pElement = pGroupElement.Element(vTmp)
                MoveElementX(pElement, vElementWidth - GetElementWidth(pElement, pDisplay) - 2 * (pElement.Geometry.Envelope.XMin - pUpperLeft.X))
            Next
        End If
        pElement = pGroupElement
        Dim pElementProperties As IElementProperties
        pElementProperties = pElement
        pElementProperties.Name = "BREAKGROUP"
        MakeBreakGroup = pGroupElement
    End Function
    ''' <summary>
    ''' One cell is built per column in display order, so child i of the row group belongs to
    ''' display column i. ClearRepeatingText depends on that order. All cells are stretched to the
    ''' tallest, so a column that wraps to three lines sets the height of the whole row.
    ''' </summary>
    Private Function MakeRowGroup(ByRef vRowOID As Object, ByRef pUpperLeft As IPoint, ByRef pDisplay As IDisplay, ByRef bUseAlternateBackground As Boolean) As IElement
        Dim vElementHeight
        Dim vElementWidth
        Dim vTmp
        Dim vMaxHeight
        Dim pElement As IElement
        Dim pClone As IClone
        Dim pColumnProperties As IPropertySet
        Dim pRowProperties As IPropertySet
        Dim pPoint As IPoint
        Dim sRowText As String
        Dim pGroupElement As IGroupElement
        Dim vColumnDisplayOrder, vCount

        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount)
        pGroupElement = New GroupElement
        vElementHeight = 0
        vElementWidth = 0
        pClone = pUpperLeft
        pPoint = pClone.Clone
        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
            pColumnProperties = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp))
            ' Each saved listing set is keyed by column name and then by row OID as a string.
            ' Every display column must have an entry for every placed OID.
            pRowProperties = m_pTempSavedListings.GetProperty(vColumnDisplayOrder(vTmp))
            sRowText = pRowProperties.GetProperty(vRowOID)
            pElement = MakeRowElement(sRowText, pColumnProperties, bUseAlternateBackground, pPoint, pDisplay, False, False)
            pPoint.X = pPoint.X + GetElementWidth(pElement, pDisplay)
            pGroupElement.AddElement(pElement)
        Next
        'Get the maximum height of all the rows and determin if it will fit.
        vMaxHeight = 0
        For vTmp = 0 To pGroupElement.ElementCount - 1
            pElement = pGroupElement.Element(vTmp)
            vElementHeight = GetElementHeight(pElement, pDisplay)
            If vElementHeight > vMaxHeight Then
                vMaxHeight = vElementHeight
            End If
        Next
        'Now change the backround heights accordingly
        MakeBackgroundsSameHeight(vMaxHeight, pGroupElement)
        'Render elements based on LeftToRight Flag
        If m_bDisplayLeftToRight = False Then
            vElementWidth = GetElementWidth(pGroupElement, pDisplay)
            For vTmp = 0 To pGroupElement.ElementCount - 1
                pElement = pGroupElement.Element(vTmp)

                MoveElementX(pElement, vElementWidth - GetElementWidth(pElement, pDisplay) - 2 * (pElement.Geometry.Envelope.XMin - pUpperLeft.X))
            Next
        End If
        Dim pElementProperties As IElementProperties
        pElement = pGroupElement
        pElementProperties = pElement
        pElementProperties.Name = "ROWGROUP"
        MakeRowGroup = pGroupElement
    End Function
    ''' <summary>
    ''' Only children that are groups are changed: the COLUMNELEMENT cells of a row, title or break
    ''' group. Each background is set to Height and moved by the height difference, so its top edge
    ''' stays in place and it extends downward.
    ''' </summary>
    Private Sub MakeBackgroundsSameHeight(ByRef Height As Object, ByRef pGroupElement As IGroupElement)
        Dim vTmp1, vTmp2, vOldHeight
        Dim pCellProperties As IElementProperties
        Dim pEnvelope As IEnvelope
        Dim pElement As IElement
        Dim pGroup As IGroupElement
        Dim pTransform2D As ITransform2D
        For vTmp1 = 0 To pGroupElement.ElementCount - 1
            pElement = pGroupElement.Element(vTmp1)
            Select Case True
                Case TypeOf pElement Is IGroupElement
                    pGroup = pElement
                    For vTmp2 = 0 To pGroup.ElementCount - 1
                        pElement = pGroup.Element(vTmp2)
                        pCellProperties = pElement
                        If pCellProperties.Name = "COLUMNBACKGROUND" Then
                            pElement.Geometry.Envelope.Height = Height
                            'Have to move the bottom of the element to the bottom of the group.
                            pEnvelope = pElement.Geometry.Envelope
                            vOldHeight = pEnvelope.Height
                            pEnvelope.Height = Height
                            pTransform2D = pEnvelope
                            pTransform2D.Move(0, vOldHeight - Height)
                            pElement.Geometry = pEnvelope
                        End If
                    Next vTmp2
            End Select
        Next
    End Sub
    ''' <summary>
    ''' A break is needed when any break column's first character differs from the previous row's,
    ''' ignoring case. A current value starting with a digit never triggers a break.
    ''' </summary>
    Private Function RowNeedsBreak(ByRef vRowOID As Object, ByRef vPreviousRowOID As Object) As Boolean
        Dim vTmp As Object
        Dim pCol As IPropertySet
        Dim pRowProperties As IPropertySet
        Dim bColumnBreak As Boolean
        Dim bBreak As Boolean
        Dim sTest As String
        Dim sPrevious As String
        Dim vColumnDisplayOrder, vCount
        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount)
        sTest = ""
        sPrevious = ""
        bBreak = False
        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
            pCol = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp))
            bColumnBreak = pCol.GetProperty("BreakColumn")
            pRowProperties = m_pTempSavedListings.GetProperty(vColumnDisplayOrder(vTmp))
            'if the column cares about alphanum breaks
            If bColumnBreak = True Then
                'get the value from the list of column headings
                sTest = Left(pRowProperties.GetProperty(vRowOID), 1)
                sPrevious = Left(pRowProperties.GetProperty(vPreviousRowOID), 1)
                ' Only the current value is tested for digits. A change from a digit to a letter
                ' does trigger a break.
                If Not (IsNumeric(sTest)) Then
                    If StrComp(sTest, sPrevious, vbTextCompare) <> 0 Then
                        bBreak = True
                        Exit For
                    End If
                End If
            End If
        Next
        RowNeedsBreak = bBreak
    End Function
    Private Function NeedsTopMostBreak(ByRef vRowOID As Object) As Boolean
        Dim vTmp As Object
        Dim pCol As IPropertySet
        Dim pRowProperties As IPropertySet
        Dim bColumnBreak As Boolean
        Dim bBreak As Boolean
        Dim sTest As String
        Dim vColumnDisplayOrder, vCount
        ' Only version 3 elements can have this option turned on; older versions force it off in
        ' SetIndexElement.
        If m_bAddStartingBreak <> True Then
            NeedsTopMostBreak = False
            Exit Function
        End If
        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount)
        sTest = ""
        bBreak = False
        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
            pCol = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp))
            bColumnBreak = pCol.GetProperty("BreakColumn")
            pRowProperties = m_pTempSavedListings.GetProperty(vColumnDisplayOrder(vTmp))
            'if the column cares about alphanum breaks
            If bColumnBreak = True Then
                'get the value from the list of column headings
                'and determine if is numeric
                sTest = Left(pRowProperties.GetProperty(vRowOID), 1)
                If Not (IsNumeric(sTest)) Then
                    bBreak = True
                    Exit For
                End If
            End If
        Next
        NeedsTopMostBreak = bBreak
    End Function
    Private Sub PopulatePageGroups(ByRef pRowsValues As IPropertySet)
        ' This is the dry run of DrawPage's layout. It works out which row OIDs fit on each page,
        ' without keeping the elements. The page keys "1", "2", ... and m_lPageCount it sets are
        ' what DrawPage and the page properties rely on. Any change to the layout rules must be
        ' made in both places.
        Dim pApp As IApplication
        Dim pAppRefType As Type
        Dim pAppRefObj As Object
        Dim pPageGroups As IPropertySet
        Dim pPageRows As IPropertySet
        Dim pFirstColumnRows As IPropertySet
        Dim lPageNumber
        Dim vMaxPageWidth As Double
        Dim bFirstRow As Boolean
        Dim bNewRow As Boolean
        Dim vCurrentPageHeight As Double
        Dim vCurrentPageWidth As Double
        Dim bUseAlternateBackground As Boolean
        Dim bColumnBreak As Boolean
        Dim bRowBreak As Boolean
        Dim bJustBrokeColumn As Boolean
        Dim bJustBrokeRow As Boolean
        Dim vPreviousRowOID As Object
        Dim vBrokenRowOID As Object
        Dim vBrokenPreviousRowOID As Object
        Dim vOID As Object
        Dim vTmp As Object
        Dim vRowHeight As Double
        Dim pUpperLeft As IPoint
        Dim pClone As IClone
        Dim pTmpPoint As IPoint
        Dim pColumnProperties As IPropertySet
        Dim vMaxColumnHeight As Double
        Dim pEnvelope As IEnvelope
        Dim pListElement As IElement
        Dim pRowElement As IElement
        Dim pDisplay As IDisplay
        Dim pMxDocument As IMxDocument
        Dim pActiveView As IActiveView
        Dim pLastElement As IElement
        Dim pTmpListElement As IElement
        Dim vRowOIDs, vRowValues

        '-------------------------------------------------------------------------
        'Figure out how much vertical space is available
        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pAppRefObj = Activator.CreateInstance(pAppRefType)
        pApp = CType(pAppRefObj, IApplication)

        pMxDocument = CType(pApp.Document, IMxDocument)
        pActiveView = pMxDocument.ActiveView
        pDisplay = pActiveView.ScreenDisplay

        'Get the boundary enevlope
        pTmpListElement = m_pIndexElement
        ' Page size comes from the index element's current bounds. Resizing the frame changes the
        ' page split, but only after the listings are rebuilt.
        pEnvelope = pTmpListElement.Geometry.Envelope
        pUpperLeft = pEnvelope.UpperLeft
        vMaxPageWidth = pEnvelope.Width
        vMaxColumnHeight = pEnvelope.Height

        'check to see if there are any rows
        If pRowsValues.Count = 0 Then
            'Nothing to place
            m_bCanDrawSeriesIndex = False
            Exit Sub
        End If
        'Determine if the there is a title property and/or a break set for any columns.
        'These are just flags, not columns, that are set when any of the columns have 
        'have a title or a break. This version keeps the index items in the same order
        'from left to right for each row across the page.
        Dim vColumnDisplayOrder, vCount2
        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount2)
        bColumnBreak = False
        bRowBreak = False
        For vTmp = 0 To CInt(m_pColumnDisplayOrder.Count - 1)
            pColumnProperties = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp))
            If pColumnProperties.GetProperty("ShowTitle") = True Then
                bRowBreak = True
            End If
            If pColumnProperties.GetProperty("BreakColumn") = True Then
                bColumnBreak = True
            End If
        Next

        vCurrentPageHeight = 0
        vCurrentPageWidth = 0
        pClone = pUpperLeft
        pTmpPoint = pClone.Clone
        bUseAlternateBackground = False
        bNewRow = True
        bJustBrokeColumn = False
        bJustBrokeRow = False

        ' Only pages that received at least one row are committed, so page keys are consecutive
        ' from 1.
        pPageGroups = New PropertySet
        bFirstRow = True
        lPageNumber = 0

        'Get the list of row numbers from the first column
        pFirstColumnRows = pRowsValues.GetProperty(vColumnDisplayOrder(0))
        pFirstColumnRows.GetAllProperties(vRowOIDs, vRowValues)

        ' The row order comes from the first display column. All other columns are read by the
        ' same OIDs.
        For vTmp = 0 To pFirstColumnRows.Count - 1
            vOID = vRowOIDs(vTmp)

            ' A new page's row set is opened when the first row of that page arrives, not when the
            ' previous page closes.
            If bFirstRow Then
                'Creating the first element in the collection of pages
                pPageRows = New PropertySet
                lPageNumber = lPageNumber + 1
                bFirstRow = False
            End If

            If Right(CStr(CInt(vTmp)), 1) = "0" Then
                UpdateStatusBar("Laying out each page: " & CStr(lPageNumber) & ": Placing graphics on page: " & CStr(vTmp), False, False)
            End If
            '---------------------------------------------------
            'Finally! Add the rows to the index
            '---------------------------------------------------
            'Does this row need a title?
            If bRowBreak = True And bNewRow = True Then
                pListElement = MakeTitleGroup(pTmpPoint, pDisplay)
                vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                If vCurrentPageHeight <= vMaxColumnHeight Then
                    pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pListElement, pDisplay)
                    bNewRow = False
                Else
                    'title will not fit.
                    Exit For
                End If
            End If
            'Does this row need a break?
            If vTmp = 0 And lPageNumber = 1 Then
                If NeedsTopMostBreak(vOID) Then
                    'This should always be an ALPHANUM break
                    pListElement = MakeBreakGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                    vRowHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                    If vRowHeight <= vMaxColumnHeight Then
                        vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                        pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pListElement, pDisplay)
                        bUseAlternateBackground = Not bUseAlternateBackground
                        pLastElement = pListElement
                    Else
                        pRowElement = MakeRowGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                        vRowHeight = vCurrentPageHeight + GetElementHeight(pRowElement, pDisplay)
                        If vRowHeight <= vMaxColumnHeight Then
                            vCurrentPageHeight = vCurrentPageHeight + vMaxColumnHeight
                        End If
                    End If
                End If
            End If

            If bJustBrokeColumn = True Then
                '***************************************************************************************************
                'Place the listing that did not fit at the top of the new column.
                If bColumnBreak = True And bJustBrokeRow = True Then
                    'Check for any needed breaks when setting the common height
                    If RowNeedsBreak(vBrokenRowOID, vBrokenPreviousRowOID) = True Then
                        pListElement = MakeBreakGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                        vRowHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                        If vRowHeight <= vMaxColumnHeight Then
                            vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                            pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pListElement, pDisplay)
                            bUseAlternateBackground = Not bUseAlternateBackground
                            pLastElement = pListElement
                        Else
                            pRowElement = MakeRowGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                            vRowHeight = vCurrentPageHeight + GetElementHeight(pRowElement, pDisplay)
                            If vRowHeight <= vMaxColumnHeight Then
                                vCurrentPageHeight = vCurrentPageHeight + vMaxColumnHeight
                            End If
                        End If
                    End If
                End If

                pListElement = MakeRowGroup(vBrokenRowOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pListElement, pDisplay)
                bUseAlternateBackground = Not bUseAlternateBackground
                bJustBrokeColumn = False
                ' The carried-over row is recorded on the page that is open at this point. After a
                ' page break, that is the new page.
                pPageRows.SetProperty(CStr(vBrokenRowOID), vBrokenRowOID)
            End If
            '***************************************************************************************************
            'Does this row need a break?
            If bColumnBreak = True And bJustBrokeRow = True Then
                If RowNeedsBreak(vOID, vPreviousRowOID) = True Then
                    pListElement = MakeBreakGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                    vRowHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                    If vRowHeight <= vMaxColumnHeight Then
                        vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
                        pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pListElement, pDisplay)
                        bUseAlternateBackground = Not bUseAlternateBackground
                        pLastElement = pListElement
                    Else
                        pRowElement = MakeRowGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
                        vRowHeight = vCurrentPageHeight + GetElementHeight(pRowElement, pDisplay)
                        If vRowHeight <= vMaxColumnHeight Then
                            vCurrentPageHeight = vCurrentPageHeight + vMaxColumnHeight
                        End If
                    End If
                End If
            End If

            'Add the actual line. Check to make sure the row will still fit.
            'The current listing is stored in the collection of rows for the current page
            pListElement = MakeRowGroup(vOID, pTmpPoint, pDisplay, bUseAlternateBackground)
            vCurrentPageHeight = vCurrentPageHeight + GetElementHeight(pListElement, pDisplay)
            'If the row will fit with the current information.
            '   move on down the index
            If vCurrentPageHeight <= vMaxColumnHeight Then
                ' Only rows that fit are recorded. An overflowing row is recorded on the next
                ' pass (or after the last one), once it has been placed.
                pPageRows.SetProperty(CStr(vOID), vOID)
                pTmpPoint.Y = pTmpPoint.Y - GetElementHeight(pListElement, pDisplay)
                bUseAlternateBackground = Not bUseAlternateBackground
                pLastElement = pListElement
            Else
                'The row does not fit, remember it so it is placed at the top of the next column.
                bJustBrokeColumn = True
                ' After a full page, this row and its predecessor are carried into the first pass
                ' of the new page.
                vBrokenRowOID = vOID
                vBrokenPreviousRowOID = vPreviousRowOID
                'Stretch the last background to the bottom of the column.
                MakeBackgroundsSameHeight(GetElementHeight(pLastElement, pDisplay) + vMaxColumnHeight - vCurrentPageHeight + GetElementHeight(pListElement, pDisplay), pLastElement)
                'Set up for the next column
                vCurrentPageWidth = vCurrentPageWidth + GetElementWidth(pListElement, pDisplay)
                ' This uses the same column width test as DrawPage. Both must stay the same, or
                ' the drawn pages will not match the stored ones.
                If vCurrentPageWidth + m_dRepeatSpacing + GetElementWidth(pListElement, pDisplay) < vMaxPageWidth Then
                    'If repeating the columns then position page accordingly.
                    If m_bRepeatColumns = True Then
                        pTmpPoint.Y = pUpperLeft.Y
                        pTmpPoint.X = pTmpPoint.X + GetElementWidth(pListElement, pDisplay) + m_dRepeatSpacing
                        bNewRow = True
                        bUseAlternateBackground = False
                        vCurrentPageHeight = 0
                    End If
                Else
                    'The page is full. Commit the current page and reset all variables
                    If pPageRows.Count > 0 Then
                        pPageGroups.SetProperty(CStr(lPageNumber), pPageRows)
                        pPageRows = New PropertySet
                    End If
                    'Reset all page counters
                    bFirstRow = True
                    vCurrentPageHeight = 0
                    vCurrentPageWidth = 0
                    pClone = pUpperLeft
                    pTmpPoint = pClone.Clone
                    bNewRow = True
                    bUseAlternateBackground = False
                End If
            End If

            pListElement = Nothing
            bJustBrokeRow = True
            vPreviousRowOID = vOID

            ' A sample page stops as soon as the first page is full, so only one page is produced.
            If m_bSamplePage And bFirstRow Then
                Exit For
            End If
        Next
        'The last row did not fit its column: it goes at the top of the next column or page.
        If bJustBrokeColumn And vTmp = pFirstColumnRows.Count Then
            If bFirstRow Then lPageNumber = lPageNumber + 1
            pPageRows.SetProperty(CStr(vBrokenRowOID), vBrokenRowOID)
        End If

        If pPageRows.Count > 0 Then
            'Commit the last page
            pPageGroups.SetProperty(CStr(lPageNumber), pPageRows)
        End If
        m_pTempPageGroups = pPageGroups
        ' The page count is the number of committed pages. SetIndexToPageNumber, FirstListing,
        ' LastListing and PageName all check their ranges against it.
        m_lPageCount = pPageGroups.Count
        '-----------------------------------------------------------------------------
        'Now set the first and last listing on each page information
        PopulateFirstLastListings()
        '-----------------------------------------------------------------------------

        UpdateStatusBar("", False, True)
    End Sub

    ''' <summary>
    ''' This reads the sorted rows into one property set per display column, each keyed by row OID
    ''' as a string. It drops rows identical to the row just before, comparing case-insensitively.
    ''' Only adjacent rows are compared, so this relies on the sort.
    ''' </summary>
    Private Function PopulateRowsValuesPropertySet(ByRef pCursor As ICursor, ByRef pTable As ITable) As IPropertySet
        'PURPOSE: Read through the records in a table and store data into a property array
        'by row OID and Column name.  Also merge the first column value with
        'subsequent values when there are dupicates.

        'Parameters: pCursor--Iterates specified fields from a file.
        Dim pApp As IApplication
        Dim pAppRefType As Type
        Dim pAppRefObj As Object
        Dim pColumnListings As IPropertySet
        Dim pRow As IRow
        Dim pColValuesProperties As IPropertySet
        Dim lFieldIndex
        Dim vColumnHeading
        Dim lCounter
        Dim lRow As Int32
        Dim lPrevious As Int32
        Dim sTmp As String
        Dim vTmp
        Dim vCount
        Dim sTest As String
        Dim sPrevious As String
        Dim sCD As String
        Dim sPrevCD As String
        Dim sPrevCDMap As String
        Dim sCurCDMap As String
        Dim sSepArray() As String
        Dim bMergeFirstColumn As Boolean
        '-----------------------------------------------------------------------------
        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pAppRefObj = Activator.CreateInstance(pAppRefType)
        pApp = CType(pAppRefObj, IApplication)
        'Dimension the property collection
        m_pColumnDisplayOrder.GetAllProperties(vColumnHeading, vCount)
        pColumnListings = New PropertySet
        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
            pColValuesProperties = New PropertySet
            pColumnListings.SetProperty(vColumnHeading(vTmp), pColValuesProperties)
        Next

        'Now loop through rows and store a property array for each
        sTmp = ""
        sPrevious = ""
        sCD = ""
        sPrevCD = ""

        bMergeFirstColumn = False
        pRow = pCursor.NextRow
        lCounter = 0

        Do While Not pRow Is Nothing
            lCounter = lCounter + 1
            If Right(CStr(CInt(lCounter)), 1) = "0" Then
                UpdateStatusBar("Removing Duplicates, Combining and Storing listings..." & lCounter, False, False)
            End If
            lRow = pRow.OID
            sTmp = ""
            sCD = ""
            ' sTmp joins all column values, and sCD joins every column except the last. Combining
            ' compares sCD, so the last display column is the one that gets merged.
            For vTmp = 0 To m_pColumnDisplayOrder.Count - 1
                pColValuesProperties = pColumnListings.GetProperty(vColumnHeading(vTmp))
                lFieldIndex = pTable.FindField(vColumnHeading(vTmp))
                sTest = pRow.Value(lFieldIndex)
                sTmp = sTmp & sTest
                If vTmp <= CInt(m_pColumnDisplayOrder.Count - 2) Then
                    sCD = sCD & sTest
                End If
                pColValuesProperties.SetProperty(CStr(lRow), sTest)
            Next
            'Don't add the row again if all of its column values
            'have been found before.
            If StrComp(sTmp, sPrevious, vbTextCompare) = 0 Then
                ' Every column's entry for this OID is removed, so all columns keep the same set
                ' of keys.
                For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
                    pColValuesProperties = pColumnListings.GetProperty(vColumnHeading(vTmp))
                    pColValuesProperties.RemoveProperty(CStr(lRow))
                Next
            Else
                'Thereare more than 1 column to check against. If the values before the
                'last column match then combine the last column values.  Else just beging
                'a new set from this point on.
                If m_bCombineListings = True And m_pColumnDisplayOrder.Count > 1 Then
                    ' When every column before the last matches the kept row, this row's last
                    ' value is appended to the kept row's last value and this row is removed.
                    ' lPrevious does not move, so a whole run merges into its first row. With
                    ' delimiter ", ", the rows "Main St|A1", "Main St|B2" and "Main St|C3" give
                    ' "A1, B2, C3".
                    If StrComp(sCD, sPrevCD, vbTextCompare) = 0 Then
                        'Combine the last column value of the current row with that of the previous row.
                        pColValuesProperties = pColumnListings.GetProperty(vColumnHeading(m_pColumnDisplayOrder.Count - 1))
                        'Then remove all properites of the current row.
                        sCurCDMap = pColValuesProperties.GetProperty(CStr(lRow))
                        sPrevCDMap = pColValuesProperties.GetProperty(CStr(lPrevious))
                        'Insert the new line symbol if necessary
                        If m_bCombineFirstAndLast = True Then
                            ' With CombineFirstAndLast, everything after the marker is replaced
                            ' each time, so only the first and the latest values stay. The same
                            ' run gives "A1", the marker, then ", C3".
                            bMergeFirstColumn = True
                            sSepArray = Split(sPrevCDMap, "$$LASTCOMBINE")
                            If m_bCombineWithNewLine = True Then
                                sPrevCDMap = sSepArray(0) & "$$LASTCOMBINE" & "$$NEWLINE" & sCurCDMap
                            Else
                                sPrevCDMap = sSepArray(0) & "$$LASTCOMBINE" & m_sCombineDelimeter & sCurCDMap
                            End If
                        Else
                            If m_bCombineWithNewLine = True Then
                                sPrevCDMap = sPrevCDMap & "$$NEWLINE" & sCurCDMap
                            Else
                                sPrevCDMap = sPrevCDMap & m_sCombineDelimeter & sCurCDMap
                            End If
                        End If

                        pColValuesProperties.SetProperty(CStr(lPrevious), sPrevCDMap)
                        'Finally clean up the remaining table.
                        For vTmp = 0 To (m_pColumnDisplayOrder.Count - 1)
                            pColValuesProperties = pColumnListings.GetProperty(vColumnHeading(vTmp))
                            pColValuesProperties.RemoveProperty(CStr(lRow))
                        Next
                        sPrevious = sTmp
                        sPrevCD = sCD
                    Else
                        ' The run has ended, so the marker is taken off the kept row. Here
                        ' pColValuesProperties still points at the last display column from the
                        ' loop above.
                        If m_bCombineFirstAndLast And bMergeFirstColumn Then
                            sPrevCDMap = pColValuesProperties.GetProperty(CStr(lPrevious))
                            sPrevCDMap = Replace(sPrevCDMap, "$$LASTCOMBINE", "")
                            pColValuesProperties.SetProperty(CStr(lPrevious), sPrevCDMap)
                        End If
                        lPrevious = lRow
                        sPrevious = sTmp
                        sPrevCD = sCD
                        bMergeFirstColumn = False
                    End If
                    'If not combining then just set the first values to the previous
                Else
                    lPrevious = lRow
                    sPrevious = sTmp
                    sPrevCD = sCD
                End If
            End If
            pRow = pCursor.NextRow
        Loop

        PopulateRowsValuesPropertySet = pColumnListings
    End Function
    ''' <summary>
    ''' A page's first and last listings are built from its first and last stored OIDs. Every
    ''' ColumnSortOrder column except the last is used, whether or not it is selected for sorting.
    ''' Each value is preceded by a space, giving for example " Main St 12". Empty pages get "".
    ''' </summary>
    Private Sub PopulateFirstLastListings()
        Dim pApp As IApplication
        Dim pAppRefType As Type
        Dim pAppRefObj As Object
        Dim pFirstListingsProperties As IPropertySet
        Dim pLastListingsProperties As IPropertySet
        Dim vPage
        Dim vColumn
        Dim sKey
        Dim pCol As IPropertySet
        Dim pColumns As IPropertySet
        Dim vColumnSortOrder, vCount
        Dim sFirstListingCR As String
        Dim sLastListingCR As String
        Dim sCR As String
        Dim vTmp
        '------------------------------------------------------------------------
        'Next get the top and bottom listing for each page.
        '****************************************************************************
        'The first listing on a page is built from the first row of the page,
        'the last listing from the last row, using all but the last sort column.
        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pAppRefObj = Activator.CreateInstance(pAppRefType)
        pApp = CType(pAppRefObj, IApplication)
        '----------------------------------------------------------------------
        pFirstListingsProperties = New PropertySet
        pLastListingsProperties = New PropertySet
        m_pColumnSortOrder.GetAllProperties(vColumnSortOrder, vCount)
        For vPage = 1 To m_lPageCount
            UpdateStatusBar("Finding first and last listing on each page: " & CStr(vPage), False, False)

            pColumns = m_pTempPageGroups.GetProperty(CStr(vPage))
            If pColumns.Count = 0 Then
                sFirstListingCR = ""
                sLastListingCR = ""
            Else
                pColumns.GetAllProperties(vColumn, vCount)
                'Get the first page listing
                sKey = vColumn(0)
                'build string of the first row values on page.
                sCR = ""
                ' With fewer than two sort-order columns, this loop does not run and the listing
                ' is "".
                For vTmp = 0 To m_pColumnSortOrder.Count - 2
                    pCol = m_pTempSavedListings.GetProperty(vColumnSortOrder(vTmp))
                    sCR = sCR & " " & pCol.GetProperty(sKey)
                    sCR = Replace(sCR, "$$DOTS", "")
                Next
                sFirstListingCR = sCR

                'Now get the last page listing
                sKey = vColumn(pColumns.Count - 1)
                'build string of the last row values on page.
                sCR = ""
                For vTmp = 0 To (m_pColumnSortOrder.Count - 2)
                    pCol = m_pTempSavedListings.GetProperty(vColumnSortOrder(vTmp))
                    sCR = sCR & " " & pCol.GetProperty(sKey)
                    sCR = Replace(sCR, "$$DOTS", "")
                Next
                sLastListingCR = sCR
            End If
            pFirstListingsProperties.SetProperty(CStr(vPage), sFirstListingCR)
            pLastListingsProperties.SetProperty(CStr(vPage), sLastListingCR)
        Next
        m_pTempPageFirstListings = pFirstListingsProperties
        m_pTempPageLastListings = pLastListingsProperties
        UpdateStatusBar("", False, True)
        '----------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Starting from the first display column, the text is blanked in cells whose value equals the
    ''' previous row's, ignoring case. Blanking stops at the first column that differs. If the
    ''' previous row had "Main St | 12" and this row has "Main St | 14", only "Main St" is blanked.
    ''' </summary>
    Private Function ClearRepeatingText(ByRef pRowElement As IElement, ByRef vRowOID As Object, ByRef vPreviousRowOID As Object) As IElement
        Dim vTmp1
        Dim vTmp2
        Dim pElement As IElement
        Dim pTextElement As ITextElement
        Dim pGroup As IGroupElement
        Dim pGroupElement As IGroupElement
        Dim pColProperties As IPropertySet
        Dim pRowProperties As IPropertySet
        Dim sExpression As String
        Dim sCurrent As String
        Dim sPrevious As String
        Dim vColumnDisplayOrder, vCount
        m_pColumnDisplayOrder.GetAllProperties(vColumnDisplayOrder, vCount)
        ClearRepeatingText = pRowElement

        pGroupElement = pRowElement
        'For each column in the row check to see if the
        'values are the same
        For vTmp1 = 0 To m_pColumnDisplayOrder.Count - 1
            pColProperties = m_pColumnsProperties.GetProperty(vColumnDisplayOrder(vTmp1))
            ' Columns whose expression contains $$PAGE_NUMBER, $$ROW or $$COLUMN are skipped
            ' without ending the scan, so later matching columns can still be blanked.
            sExpression = pColProperties.GetProperty("Expression")
            'Columns showing page numbers, rows or columns are never cleared
            If InStr(1, sExpression, "$$PAGE_NUMBER", vbTextCompare) <= 0 And InStr(1, sExpression, "$$ROW", vbTextCompare) <= 0 And InStr(1, sExpression, "$$COLUMN", vbTextCompare) <= 0 Then
                'Get the current and previous values
                pRowProperties = m_pTempSavedListings.GetProperty(vColumnDisplayOrder(vTmp1))
                sCurrent = pRowProperties.GetProperty(vRowOID)
                sPrevious = pRowProperties.GetProperty(vPreviousRowOID)
                'If different then exit all loops
                If StrComp(sCurrent, sPrevious, vbTextCompare) <> 0 Then
                    Exit For
                End If
                'at this point must be a repeating value
                pGroup = pGroupElement.Element(vTmp1)
                ' The row group's child at this index is this display column's cell, because
                ' MakeRowGroup adds cells in display order.
                For vTmp2 = 0 To (pGroup.ElementCount - 1)
                    pElement = pGroup.Element(vTmp2)
                    Select Case True
                        Case TypeOf pElement Is ITextElement
                            pTextElement = pElement
                            pTextElement.Text = " "
                    End Select
                Next vTmp2
            End If
        Next vTmp1
        pElement = pGroupElement
        ClearRepeatingText = pElement
    End Function
    Private Sub MoveElementY(ByRef pElement As IElement, ByRef Yshift As Object)
        Dim pTransform2D As ITransform2D
        pTransform2D = pElement
        pTransform2D.Move(0, 0 - Yshift)
    End Sub
    Private Sub MoveElementX(ByRef pElement As IElement, ByRef Xshift As Object)
        Dim pTransform2D As ITransform2D
        pTransform2D = pElement
        pTransform2D.Move(Xshift, 0)
    End Sub
    ''' <summary>
    ''' Each array value is rounded to an integer before it is compared with the character position.
    ''' </summary>
    Private Function IsInArray(ByVal vArray, ByRef vSearchItem) As Boolean
        Dim vTmp, vTest
        Dim bRetVal As Boolean
        bRetVal = False

        For vTmp = 0 To UBound(vArray)
            vTest = FormatNumber(vArray(vTmp), 0)
            If CInt(vTest) = vSearchItem Then
                bRetVal = True
                Exit For
            End If
        Next

        IsInArray = bRetVal

    End Function
    ''' <summary>
    ''' Only these tag names count. Any other text in angle brackets is measured as ordinary
    ''' characters.
    ''' </summary>
    Private Function HasTags(ByRef sExpression As String) As Boolean
        'Check for any of the tags starting with "<TAG "
        HasTags = False
        If InStr(1, sExpression, "<FNT", vbTextCompare) >= 1 Or InStr(1, sExpression, "<CLR", vbTextCompare) >= 1 Or InStr(1, sExpression, "<BOL", vbTextCompare) >= 1 Or InStr(1, sExpression, "<ITA", vbTextCompare) >= 1 Or InStr(1, sExpression, "<UND", vbTextCompare) >= 1 Or InStr(1, sExpression, "<ACP", vbTextCompare) >= 1 Or InStr(1, sExpression, "<SCP", vbTextCompare) >= 1 Or InStr(1, sExpression, "<SUP", vbTextCompare) >= 1 Or InStr(1, sExpression, "<SUB", vbTextCompare) >= 1 Or InStr(1, sExpression, "<CHR", vbTextCompare) >= 1 Or InStr(1, sExpression, "<WRD", vbTextCompare) >= 1 Or InStr(1, sExpression, "<LIN", vbTextCompare) >= 1 Then
            HasTags = True
        End If
    End Function
    Private Function StripTags(ByRef sExpression As String) As String
        'There are tages indicated by <TAG VAL and ending with > these should be removed to maximize text length
        Dim vCount
        Dim sTmp As String
        Dim vStart
        Dim vEnd
        Dim vLength
        Dim sFinal As String
        sFinal = sExpression
        vCount = 0
        sTmp = sExpression
        Do While InStr(1, sTmp, "<", vbTextCompare) >= 1 And InStr(1, sTmp, ">", vbTextCompare) >= 1
            ' The last "<...>" pair is removed on each pass. A "<" after the last ">" removes
            ' nothing, and the 1000-pass limit then ends the loop with the string as it is.
            vCount = vCount + 1
            vLength = Len(sTmp)
            vEnd = InStrRev(sTmp, ">", , vbTextCompare)
            vStart = InStrRev(sTmp, "<", , vbTextCompare)
            If vEnd >= 1 And vStart >= 1 Then
                If vEnd > vStart Then
                    sTmp = Left(sTmp, vStart - 1) & Right(sTmp, vLength - vEnd)
                End If
            End If
            If vCount > 1000 Then
                sFinal = sTmp
                Exit Do
            End If
        Loop
        sFinal = sTmp
        StripTags = sFinal
    End Function

#End Region
End Class
