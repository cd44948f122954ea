' Scans an ArcMap page layout once, sorts its elements into collections according to which helper
' manager claims them, and then drives those managers so the layout shows either a given layout
' page or each series' default page. SetPageLayout must run first. It builds every collection,
' caches the original rectangles of series and locator frames, and creates one series manager per
' map series frame. It also works out the layout page count from the series, theme and index page
' counts. SetLayoutToPage and SetLayoutToDefaultPage then walk the collections in a fixed order:
' thematic macros and themes, map series frames with their locators, keys, auto-refreshed labels,
' indexes, legends, detail frames, text, after-macros, geo text, and anchored elements from high
' to low priority. PageNumberFileName turns the page last passed to SetLayoutToPage into a
' file-name suffix.
Option Explicit On

Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing


'ArcMap references
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.AxControls
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.OutputUI
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Display


''' <summary>
''' Keeps the layout state between calls. Each element collection is filled once by SetPageLayout
''' and read many times by the page-setting methods. The shared managers are pointed at one element
''' at a time with Reset followed by a Set call before each use.
''' </summary>
Friend Class FENDEVEXPageRenderer
    Private m_pPageLayout As ESRI.ArcGIS.Carto.IPageLayout
    ''' <summary>
    ''' Holds one series manager per entry of m_pMapSeriesFrames, added in the same order. Index i
    ''' in one collection always pairs with index i in the other, and the page-setting loops and
    ''' PageNumberFileName depend on that pairing.
    ''' </summary>
    Private m_pMapSeriesManagers As New Collection
    ''' <summary>
    ''' Shared instance used only for classification tests (IsMapSeriesFrame, CanDrawPages) and, in
    ''' SetLayoutToDefaultPage, pointed at a locator's parent frame to read its default page. It is
    ''' separate from the per-frame managers in m_pMapSeriesManagers.
    ''' </summary>
    Private m_pMapSeriesManager As New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
    ''' <summary>
    ''' Each shared manager below is re-targeted per element, so none of them keeps element state
    ''' from one loop iteration to the next. SetPageLayout replaces all of them with fresh
    ''' instances.
    ''' </summary>
    Private m_pThematicSeriesManager As New ElveVex.FENDEVEXThematicSeriesManager
    Private m_pSeriesLocatorManager As New FENDEVEXLocator.FENDEVEXSeriesLocatorManager
    Private m_pSeriesKeyManager As New FENDEVEXKey.FENDEVEXSeriesKeyManager
    Private m_pSeriesTextManager As New FENDEVEXSeriesText.FENDEVEXSeriesTextManager
    Private m_pGeoTextManager As New FENDEVEXGeoText.FENDEVEXGeoTextManager
    Private m_pSeriesIndexManager As New EvnoLor.EvnoLorManager
    Private m_pPageIndexManager As New FENDEVEXPageIndex.FENDEVEXPageIndexManager
    Private m_pDynamicLegendManager As New FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager
    Private m_pDetailFrameManager As New FENDEVEXDetailFrame.FENDEVEXDetailFrameManager
    Private m_pAnchorManager As New FENDEVEXAnchor.FENDEVEXAnchorManager
    ''' <summary>
    ''' Used here only for IsAutoRefreshedLegend tests while walking layers. Actual relabelling
    ''' creates a new labeler per layer in UpdateAutoRefreshLayers.
    ''' </summary>
    Private m_pLegendLabeler As New FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler

    Private m_pPageCount As Integer
    ''' <summary>
    ''' Holds the layout page last passed to SetLayoutToPage. SetPageLayout sets it to 0,
    ''' SetLayoutToDefaultPage only reads it, and PageNumberFileName builds its name from it.
    ''' </summary>
    Private m_pCurrentPage As Integer

    ''' <summary>
    ''' SetPageLayout fills each of these collections only with elements that passed both the type
    ''' test (Is...) and the drawability test (Can...) of the matching manager.
    ''' </summary>
    Private m_pMapSeriesFrames As Collection
    Private m_pThematicSeriesFrames As Collection
    Private m_pSeriesLocatorFrames As Collection
    Private m_pSeriesKeyFrames As Collection
    ''' <summary>
    ''' Receives every map frame found, whether or not it is also a series, locator, key or thematic
    ''' frame, so that auto-refreshed layers are updated in all of them.
    ''' </summary>
    Private m_pDataFrames As Collection
    Private m_pSeriesTextElements As Collection
    Private m_pGeoTextElements As Collection
    Private m_pSeriesIndexElements As Collection
    Private m_pPageIndexElements As Collection
    Private m_pDynamicLegendElements As Collection
    Private m_pDetailFrames As Collection
    ''' <summary>
    ''' Scratch list of valid feature layers flagged for auto-refreshed labels.
    ''' UpdateAutoRefreshLayers rebuilds it for one frame at a time.
    ''' </summary>
    Private m_pAutoRefreshLayers As Collection

    ''' <summary>
    ''' Anchored elements split by AnchorPriority: 2 goes to High, 1 to Medium and 0 to Low.
    ''' Elements with any other priority value are not kept. The page-setting methods anchor them in
    ''' the order High, Medium, Low.
    ''' </summary>
    Private m_pAnchoredElementsHigh As Collection
    Private m_pAnchoredElementsMedium As Collection
    Private m_pAnchoredElementsLow As Collection

    ''' <summary>
    ''' Holds clones of the original rectangles of map series and locator frames, keyed by element
    ''' name. Frames that are hidden get a zero-size geometry, and this cache is the only way to
    ''' restore their size. Collection.Add raises an error on a duplicate key, so these frames need
    ''' unique element names.
    ''' </summary>
    Private m_pEnvelopes As Collection

    ''' <summary>
    ''' Layout page count, at least 1 once SetPageLayout has finished. It is readable only while
    ''' m_bLayoutSet is True.
    ''' </summary>
    Private m_lLayoutPageCount As Integer
    ''' <summary>
    ''' Becomes True only at the very end of SetPageLayout. If that method stops part-way, the
    ''' properties keep raising their error.
    ''' </summary>
    Private m_bLayoutSet As Boolean

    ''' <summary>
    ''' Creates empty element collections so the page-setting loops see zero counts instead of
    ''' Nothing. The managers themselves come from the field initialisers.
    ''' </summary>
    Public Sub New()
        m_pMapSeriesFrames = New Collection
        m_pThematicSeriesFrames = New Collection
        m_pSeriesLocatorFrames = New Collection
        m_pSeriesKeyFrames = New Collection
        m_pDataFrames = New Collection
        m_pSeriesTextElements = New Collection
        m_pGeoTextElements = New Collection
        m_pSeriesIndexElements = New Collection
        m_pPageIndexElements = New Collection
        m_pDynamicLegendElements = New Collection
        m_pDetailFrames = New Collection
        m_pAnchoredElementsHigh = New Collection
        m_pAnchoredElementsMedium = New Collection
        m_pAnchoredElementsLow = New Collection
        m_pAutoRefreshLayers = New Collection
    End Sub

    ''' <summary>
    ''' Releases every manager, collection and cached rectangle and clears the ready flag.
    ''' Afterwards the properties raise their error, and SetPageLayout must run again before any
    ''' page-setting or naming call, because their loops read collections that are now Nothing.
    ''' </summary>
    Public Sub Reset()
        m_bLayoutSet = False
        m_pPageLayout = Nothing
        m_pMapSeriesManagers = Nothing
        m_pMapSeriesManager = Nothing
        m_pThematicSeriesManager = Nothing
        m_pSeriesLocatorManager = Nothing
        m_pSeriesKeyManager = Nothing
        m_pSeriesTextManager = Nothing
        m_pGeoTextManager = Nothing
        m_pSeriesIndexManager = Nothing
        m_pPageIndexManager = Nothing
        m_pDynamicLegendManager = Nothing
        m_pDetailFrameManager = Nothing
        m_pAnchorManager = Nothing
        m_pLegendLabeler = Nothing

        m_pMapSeriesFrames = Nothing
        m_pThematicSeriesFrames = Nothing
        m_pSeriesLocatorFrames = Nothing
        m_pSeriesKeyFrames = Nothing
        m_pDataFrames = Nothing
        m_pSeriesTextElements = Nothing
        m_pGeoTextElements = Nothing
        m_pSeriesIndexElements = Nothing
        m_pPageIndexElements = Nothing
        m_pDynamicLegendElements = Nothing
        m_pDetailFrames = Nothing
        m_pAnchoredElementsHigh = Nothing
        m_pAnchoredElementsMedium = Nothing
        m_pAnchoredElementsLow = Nothing
        m_pAutoRefreshLayers = Nothing
        m_pEnvelopes = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds all layout state from the given page layout. It makes a first pass that classifies
    ''' frames, text and anchored elements (looking one level into enumerations and groups), then
    ''' separate passes over top-level groups for indexes, legends and detail frames. Candidates are
    ''' filtered with the Can... tests, series rectangles are cached, and the layout page count is
    ''' computed.
    ''' </summary>
    Public Sub SetPageLayout(ByRef PageLayout As IPageLayout)
        ' A Nothing layout returns at once and leaves the previous state and ready flag untouched.
        If PageLayout Is Nothing Then Exit Sub

        ' The flag is cleared before rebuilding, so a failure part-way leaves the renderer
        ' reporting "not set" rather than mixing old and new collections.
        m_bLayoutSet = False
        ' One page is the floor; the series, theme and index counts below can only raise it.
        m_lLayoutPageCount = 1
        m_pCurrentPage = 0

        ' Fresh managers drop any element a previous layout left set on them.
        m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
        m_pThematicSeriesManager = New ElveVex.FENDEVEXThematicSeriesManager
        m_pSeriesLocatorManager = New FENDEVEXLocator.FENDEVEXSeriesLocatorManager
        m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager
        m_pSeriesTextManager = New FENDEVEXSeriesText.FENDEVEXSeriesTextManager
        m_pGeoTextManager = New FENDEVEXGeoText.FENDEVEXGeoTextManager
        m_pSeriesIndexManager = New EvnoLor.EvnoLorManager
        m_pPageIndexManager = New FENDEVEXPageIndex.FENDEVEXPageIndexManager
        m_pDynamicLegendManager = New FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager
        m_pDetailFrameManager = New FENDEVEXDetailFrame.FENDEVEXDetailFrameManager
        m_pAnchorManager = New FENDEVEXAnchor.FENDEVEXAnchorManager
        m_pLegendLabeler = New FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler

        m_pMapSeriesFrames = New Collection
        m_pThematicSeriesFrames = New Collection
        m_pSeriesLocatorFrames = New Collection
        m_pSeriesKeyFrames = New Collection
        m_pDataFrames = New Collection
        m_pMapSeriesManagers = New Collection

        m_pSeriesTextElements = New Collection
        m_pGeoTextElements = New Collection
        m_pSeriesIndexElements = New Collection
        m_pPageIndexElements = New Collection
        m_pDynamicLegendElements = New Collection
        m_pDetailFrames = New Collection
        m_pAutoRefreshLayers = New Collection
        m_pAnchoredElementsHigh = New Collection
        m_pAnchoredElementsMedium = New Collection
        m_pAnchoredElementsLow = New Collection

        Dim i As Object
        Dim pEnvelope As IEnvelope
        Dim pClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pGrpElement As IGroupElement

        Dim pEnumElement As IEnumElement
        Dim pElement As IElement
        Dim pSubElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pMapFrame As IMapFrame
        Dim pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pTextElement As ITextElement
        Dim pTextElementsCollection As Collection
        Dim pTextElements As New Collection
        Dim pGeoTextElementsCollection As New Collection
        Dim pSeriesIndexElementsCollection As Collection
        Dim pPageIndexElementsCollection As Collection

        Dim pAnchoredElementsCollectionHigh As Collection
        Dim pAnchoredElementsCollectionMedium As Collection
        Dim pAnchoredElementsCollectionLow As Collection

        ' Anchored elements are gathered here as candidates first. CanAnchor filtering happens
        ' after the scan, in the same way as for text, legends and detail frames.
        pAnchoredElementsCollectionHigh = New Collection
        pAnchoredElementsCollectionMedium = New Collection
        pAnchoredElementsCollectionLow = New Collection

        ' The page layout is used through its graphics container. Reset positions the enumerator
        ' before the first element, and each later pass repeats Reset for the same reason.
        pGraphicsContainer = PageLayout
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing

            ' The anchor test does not depend on element type, so an anchored map frame or text
            ' element is collected here and also in its type-specific collection below.
            If m_pAnchorManager.IsAnchorElement(pElement) = True Then
                If m_pAnchorManager.AnchorPriority(pElement) = 0 Then
                    pAnchoredElementsCollectionLow.Add(pElement)
                ElseIf m_pAnchorManager.AnchorPriority(pElement) = 1 Then
                    pAnchoredElementsCollectionMedium.Add(pElement)
                ElseIf m_pAnchorManager.AnchorPriority(pElement) = 2 Then
                    pAnchoredElementsCollectionHigh.Add(pElement)
                End If
            End If

            ' Series, locator and key tests form one Else-If chain, so a frame counts as at most
            ' one of these three. The thematic test is separate, so a frame can be both a map
            ' series and a thematic frame. Every map frame also goes to m_pDataFrames.
            If TypeOf pElement Is IMapFrame Then
                pMapFrame = pElement
                If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                    If m_pMapSeriesManager.CanDrawPages(pMapFrame) = True Then
                        m_pMapSeriesFrames.Add(pMapFrame)
                    End If
                ElseIf m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                    If m_pSeriesLocatorManager.CanDrawMap(pMapFrame) Then
                        m_pSeriesLocatorFrames.Add(pMapFrame)
                    End If
                ElseIf m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                    If (m_pSeriesKeyManager.CanDrawKeyMap(pMapFrame)) Then
                        m_pSeriesKeyFrames.Add(pMapFrame)
                    End If
                End If
                If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then
                    If m_pThematicSeriesManager.CanDrawThemes(pMapFrame) Then
                        m_pThematicSeriesFrames.Add(pMapFrame)
                    End If
                End If
                m_pDataFrames.Add(pMapFrame)
            ElseIf TypeOf pElement Is ITextElement Then
                pTextElement = pElement
                If (m_pSeriesTextManager.IsSeriesTextElement(pTextElement)) Then
                    pTextElements.Add(pTextElement)
                End If
                If (m_pGeoTextManager.IsGeoTextElement(pTextElement)) Then
                    pGeoTextElementsCollection.Add(pTextElement)
                End If
            ElseIf TypeOf pElement Is IEnumElement Then
                pEnumElement = pElement
                pEnumElement.Reset()
                pSubElement = pEnumElement.Next
                Do Until pSubElement Is Nothing

                    If m_pAnchorManager.IsAnchorElement(pSubElement) Then
                        If m_pAnchorManager.AnchorPriority(pSubElement) = 0 Then
                            pAnchoredElementsCollectionLow.Add(pSubElement)
                        ElseIf m_pAnchorManager.AnchorPriority(pSubElement) = 1 Then
                            pAnchoredElementsCollectionMedium.Add(pSubElement)
                        ElseIf m_pAnchorManager.AnchorPriority(pSubElement) = 2 Then
                            pAnchoredElementsCollectionHigh.Add(pSubElement)
                        End If
                    End If

                    If TypeOf pSubElement Is IMapFrame Then
                        pMapFrame = pSubElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            If m_pMapSeriesManager.CanDrawPages(pMapFrame) = True Then
                                m_pMapSeriesFrames.Add(pMapFrame)
                            End If
                        ElseIf m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                            If m_pSeriesLocatorManager.CanDrawMap(pMapFrame) Then
                                m_pSeriesLocatorFrames.Add(pMapFrame)
                            End If
                        ElseIf m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                            If m_pSeriesKeyManager.CanDrawKeyMap(pMapFrame) Then
                                m_pSeriesKeyFrames.Add(pMapFrame)
                            End If
                        End If

                        If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then
                            If m_pThematicSeriesManager.CanDrawThemes(pMapFrame) Then
                                m_pThematicSeriesFrames.Add(pMapFrame)
                            End If
                        End If
                        m_pDataFrames.Add(pMapFrame)
                    ElseIf TypeOf pSubElement Is ITextElement Then
                        pTextElement = pSubElement
                        If (m_pSeriesTextManager.IsSeriesTextElement(pTextElement)) Then
                            pTextElements.Add(pTextElement)
                        End If
                        If (m_pGeoTextManager.IsGeoTextElement(pTextElement)) Then
                            pGeoTextElementsCollection.Add(pTextElement)
                        End If

                    End If
                    pSubElement = pEnumElement.Next
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                pGrpElement = pElement
                For i = 0 To pGrpElement.ElementCount - 1
                    pSubElement = pGrpElement.Element(i)
                    If TypeOf pSubElement Is IMapFrame Then
                        pMapFrame = pSubElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            If m_pMapSeriesManager.CanDrawPages(pMapFrame) = True Then
                                m_pMapSeriesFrames.Add(pMapFrame)
                            End If
                        ElseIf m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                            If m_pSeriesLocatorManager.CanDrawMap(pMapFrame) Then
                                m_pSeriesLocatorFrames.Add(pMapFrame)
                            End If
                        ElseIf m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                            If m_pSeriesKeyManager.CanDrawKeyMap(pMapFrame) Then
                                m_pSeriesKeyFrames.Add(pMapFrame)
                            End If
                        End If
                        If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then
                            If m_pThematicSeriesManager.CanDrawThemes(pMapFrame) Then
                                m_pThematicSeriesFrames.Add(pMapFrame)
                            End If
                        End If
                        m_pDataFrames.Add(pMapFrame)
                    ElseIf TypeOf pSubElement Is ITextElement Then
                        pTextElement = pSubElement
                        If (m_pSeriesTextManager.IsSeriesTextElement(pTextElement)) Then
                            pTextElements.Add(pTextElement)
                        End If
                        If (m_pGeoTextManager.IsGeoTextElement(pTextElement)) Then
                            pGeoTextElementsCollection.Add(pTextElement)
                        End If
                    End If
                Next i

            End If
            pElement = pGraphicsContainer.Next
        Loop

        ' Series index elements are looked for only among top-level groups, in their own pass over
        ' the container.
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If TypeOf pElement Is IGroupElement Then
                pGrpElement = pElement
                If m_pSeriesIndexManager.IsSeriesIndexElement(pGrpElement) Then
                    If m_pSeriesIndexManager.CanDrawIndex(pGrpElement) Then
                        m_pSeriesIndexElements.Add(pGrpElement)
                    End If
                End If
            End If
            pElement = pGraphicsContainer.Next
        Loop

        ' Page index elements also come only from top-level groups, in a separate pass.
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If TypeOf pElement Is IGroupElement Then
                pGrpElement = pElement
                If m_pPageIndexManager.IsPageIndexElement(pGrpElement) Then
                    If m_pPageIndexManager.CanDrawIndex(pGrpElement) Then
                        m_pPageIndexElements.Add(pGrpElement)
                    End If
                End If
                pGrpElement = Nothing
            End If
            pElement = pGraphicsContainer.Next
        Loop


        ' Dynamic legend groups are first collected as candidates in container order, and
        ' CanDrawDynamicLegend is applied afterwards in the loop below.
        Dim pGroupElementsCollection As New Collection
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            pElementProperties = pElement
            If TypeOf pElement Is IGroupElement Then
                pGrpElement = pElement
                If m_pDynamicLegendManager.IsDynamicLegendElement(pGrpElement) Then
                    pGroupElementsCollection.Add(pGrpElement)
                End If
                pGrpElement = Nothing
            End If
            pElement = pGraphicsContainer.Next
        Loop

        For i = 1 To pGroupElementsCollection.Count
            pGrpElement = pGroupElementsCollection.Item(i)
            If m_pDynamicLegendManager.CanDrawDynamicLegend(pGrpElement) = True Then
                m_pDynamicLegendElements.Add(pGrpElement)
            End If
        Next

        ' Detail frame groups follow the same pattern: collect top-level candidates, then keep
        ' those that pass CanDrawDetails.
        Dim pDetailFramesCollection As New Collection
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            pElementProperties = pElement
            If TypeOf pElement Is IGroupElement Then
                pGrpElement = pElement
                If m_pDetailFrameManager.IsDetailFrameElement(pGrpElement) Then
                    pDetailFramesCollection.Add(pGrpElement)
                End If
                pGrpElement = Nothing
            End If
            pElement = pGraphicsContainer.Next
        Loop

        For i = 1 To pDetailFramesCollection.Count
            pGrpElement = pDetailFramesCollection.Item(i)
            If m_pDetailFrameManager.CanDrawDetails(pGrpElement) = True Then
                m_pDetailFrames.Add(pGrpElement)
            End If
        Next i

        ' Only series text elements that pass CanDrawText are kept. The same filtering applies to
        ' geo text below.
        For i = 1 To pTextElements.Count()
            pTextElement = pTextElements.Item(i)
            If m_pSeriesTextManager.CanDrawText(pTextElement) Then
                m_pSeriesTextElements.Add(pTextElement)
            End If
        Next
        pTextElements = Nothing

        For i = 1 To pGeoTextElementsCollection.Count()
            pTextElement = pGeoTextElementsCollection.Item(i)
            If m_pGeoTextManager.CanDrawText(pTextElement) Then
                m_pGeoTextElements.Add(pTextElement)
            End If
        Next
        pGeoTextElementsCollection = Nothing

        ' CanAnchor is applied per priority bucket, and the order within each bucket follows
        ' container order.
        For i = 1 To pAnchoredElementsCollectionLow.Count()
            pElement = pAnchoredElementsCollectionLow.Item(i)
            If m_pAnchorManager.CanAnchor(pElement) Then
                m_pAnchoredElementsLow.Add(pElement)
            End If
        Next
        pAnchoredElementsCollectionLow = Nothing

        For i = 1 To pAnchoredElementsCollectionMedium.Count()
            pElement = pAnchoredElementsCollectionMedium.Item(i)
            If m_pAnchorManager.CanAnchor(pElement) Then
                m_pAnchoredElementsMedium.Add(pElement)
            End If
        Next
        pAnchoredElementsCollectionMedium = Nothing
        For i = 1 To pAnchoredElementsCollectionHigh.Count()
            pElement = pAnchoredElementsCollectionHigh.Item(i)
            If m_pAnchorManager.CanAnchor(pElement) Then
                m_pAnchoredElementsHigh.Add(pElement)
            End If
        Next
        pAnchoredElementsCollectionHigh = Nothing

        ' Cache the starting rectangle of each series and locator frame. A clone is stored so the
        ' cached rectangle stays independent of whatever object the frame geometry returns,
        ' because later calls replace the frame geometry with a zero-size rectangle.
        m_pEnvelopes = New Collection
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            pElement = pMapFrame
            pElementProperties = pElement
            pClone = pElement.Geometry.Envelope
            pEnvelope = pClone.Clone
            m_pEnvelopes.Add(pEnvelope, pElementProperties.Name)
        Next

        For i = 1 To m_pSeriesLocatorFrames.Count
            pMapFrame = m_pSeriesLocatorFrames.Item(i)
            pElement = pMapFrame
            pElementProperties = pElement
            pClone = pElement.Geometry.Envelope
            pEnvelope = pClone.Clone
            m_pEnvelopes.Add(pEnvelope, pElementProperties.Name)
        Next


        ' lMaxIndexPages becomes the highest end page (StartingPage + PageCount - 1) over all map
        ' series, with a floor of 1. Example: one series starting at page 1 with 10 pages ends at
        ' 10, another starting at 11 with 5 pages ends at 15, so the result is 15.
        Dim lMaxIndexPages As Object
        Dim lMapPageCount As Object
        Dim lThemePageCount As Object

        lMaxIndexPages = 1
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            ' Each map series frame gets its own manager, stored in the same order as
            ' m_pMapSeriesFrames so index i pairs the two.
            pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
            pMapSeriesManager.SetMapFrame(pMapFrame)
            lMapPageCount = pMapSeriesManager.StartingPage + pMapSeriesManager.PageCount - 1
            If lMapPageCount > lMaxIndexPages Then lMaxIndexPages = lMapPageCount
            m_pMapSeriesManagers.Add(pMapSeriesManager)
        Next i


        ' lThemePageCount becomes the largest theme count over the thematic frames, with a floor
        ' of 1. The shared thematic manager is reset before each frame is set.
        lThemePageCount = 1
        For i = 1 To m_pThematicSeriesFrames.Count()
            pMapFrame = m_pThematicSeriesFrames.Item(i)
            m_pThematicSeriesManager.Reset()
            m_pThematicSeriesManager.SetMapFrame(pMapFrame)
            lMapPageCount = m_pThematicSeriesManager.PageCount
            If lMapPageCount > lThemePageCount Then lThemePageCount = lMapPageCount
        Next

        Dim lPotentialMapSeriesLayoutPageCount As Object
        ' Every theme repeats the whole run of series pages, so the counts multiply. Example: 15
        ' series pages and 3 themes give 45 layout pages. With no thematic frames the factor stays
        ' 1.
        lPotentialMapSeriesLayoutPageCount = lMaxIndexPages * lThemePageCount


        If lPotentialMapSeriesLayoutPageCount > m_lLayoutPageCount Then
            m_lLayoutPageCount = lPotentialMapSeriesLayoutPageCount
        End If

        ' A series index with more pages than that product raises the layout count further.
        ' Example: an index of 60 pages over a product of 45 makes the layout 60 pages long.
        For i = 1 To m_pSeriesIndexElements.Count
            pGrpElement = m_pSeriesIndexElements.Item(i)
            m_pSeriesIndexManager.Reset()
            m_pSeriesIndexManager.SetIndexElement(pGrpElement)
            lMapPageCount = m_pSeriesIndexManager.PageCount
            If lMapPageCount > m_lLayoutPageCount Then m_lLayoutPageCount = lMapPageCount
        Next i

        ' Marks the layout ready only after every collection and count is complete.
        m_bLayoutSet = True
    End Sub

    ''' <summary>
    ''' Raises an error numbered vbObjectError + 513 until SetPageLayout has finished. The result is
    ''' the count worked out there.
    ''' </summary>
    Public ReadOnly Property LayoutPageCount() As Object
        Get
            If m_bLayoutSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXPageRenderer.LayoutPageCount", "Page Layout has not been set.")
            End If
            Return m_lLayoutPageCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the renderer's own collection, not a copy, so a caller that adds or removes items
    ''' changes what the page-setting methods will process.
    ''' </summary>
    Public ReadOnly Property LayoutMapSeriesFrames() As Collection
        Get
            If m_bLayoutSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXPageRenderer.LayoutPageCount", "Page Layout has not been set.")
            End If
            Return m_pMapSeriesFrames
        End Get
    End Property

    ''' <summary>
    ''' Makes the layout show layout page PageNumber, counted from 1. It splits the page into a
    ''' series page and a theme number, sets themes, shows covering series frames and hides the
    ''' others along with their locators, then refreshes every other managed element. After-macros
    ''' run next, and anchored elements are placed last, followed by a view refresh.
    ''' </summary>
    Public Sub SetLayoutToPage(ByRef PageNumber As Integer)
        Dim i As Object, j As Object, k As Object, l As Object
        Dim pAppRefType As System.Type
        Dim pRefInstance As Object
        Dim pRefApplication As IApplication
        Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument

        Dim lIndex As Object
        Dim lMapPageCount As Object
        Dim lThemePageCount As Object

        Dim pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
        Dim pMapFrame As IMapFrame
        Dim pMap As IMap
        Dim pSeriesKeyFrame As IMapFrame
        Dim pSeriesMapFrame As IMapFrame
        Dim pDataFrame As IMapFrame

        Dim pSeriesLocatorElement As IElement
        Dim pSeriesLocatorGrpElement As IGroupElement
        Dim pSeriesLocatorElementProperties As IElementProperties

        Dim pClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pEnvelope As IEnvelope
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pTextElement As ITextElement
        Dim pGeoTextElement As ITextElement
        Dim pSeriesIndexElement As IGroupElement
        Dim pPageIndexElement As IGroupElement
        Dim pDynamicLegendElement As IGroupElement
        Dim pDetailFrameElement As IGroupElement
        Dim sKeyCode As String
        Dim lStartPage As Integer

        Dim lThemeCount As Integer, lSeriesPage As Integer
        Dim pThematicMapFrame As IMapFrame
        Dim pThematicMap As IMap
        Dim pPageLayout As IPageLayout
        Dim pPageLayoutClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pThematicEnvelope As IEnvelope
        Dim pPageLayoutEnvelope As IEnvelope
        Dim igoGraphicsContainer As IGraphicsContainer
        Dim pGroupElement As IGroupElement
        Dim pTextElementsCollection As Collection
        Dim pTOCLayoutsManager As DormeNia.DormeNiaManager
        Dim pBookLayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        Dim lPageOffset As Integer
        Dim pVBA As ESRI.ArcGIS.Framework.IVbaApplication
        Dim id As Object
        Dim pVariantArray As ESRI.ArcGIS.esriSystem.IVariantArray
        Dim vMacroArgs As Object

        Dim pGP As ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim sToolboxLocation As String

        Dim pRedraw As Boolean
        Dim sDate As Date
        Dim pDKey As CDkey
        Dim lMapSeriesPage As Integer

        ' Reaches the running ArcMap application through the AppRef ProgID. The application gives
        ' the document to refresh and, cast to IVbaApplication, runs VBA macros.
        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pRefInstance = System.Activator.CreateInstance(pAppRefType)
        pRefApplication = pRefInstance
        pMxDoc = pRefApplication.Document

        ' Stored before anything else so later steps and PageNumberFileName see the requested
        ' page.
        m_pCurrentPage = PageNumber

        ' When the active table-of-contents type is "SectionTemplate", lPageOffset is the parent
        ' section's starting page minus 1, and it is subtracted from every page number given to
        ' the anchor manager. Example: a section starting at page 21 gives offset 20, so layout
        ' page 23 anchors as 3. Otherwise the offset is 0.
        pTOCLayoutsManager = New DormeNia.DormeNiaManager
        pBookLayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        lPageOffset = 0
        If pTOCLayoutsManager.ActiveType = "SectionTemplate" Then
            lPageOffset = pBookLayoutManager.SectionStartingPageNumber(pBookLayoutManager.ParentSectionKey(pTOCLayoutsManager.ActiveKey)) - 1
        End If
        pTOCLayoutsManager = Nothing
        pBookLayoutManager = Nothing

        ' pRedraw becomes True when any frame's auto-refreshed labels were rebuilt, which triggers
        ' RefreshLegends at the end.
        pRedraw = False

        Dim lMapSeriesPageStart As Integer
        Dim lThemeNumber As Integer
        ' Without both map series and thematic frames, the series page and the theme number both
        ' equal the layout page.
        lMapSeriesPageStart = m_pCurrentPage
        lThemeNumber = m_pCurrentPage


        ' Splits the layout page into a theme number and a page within the series run, where
        ' lIndex is the highest series end page. Example with lIndex 15: page 32 gives 32/15 =
        ' 2.13, not whole, so the theme is Int(2.13) + 1 = 3 and the series page is 32 - 2 * 15 =
        ' 2. Page 30 divides exactly, giving theme 2 and series page 15. Pages up to 15 give theme
        ' 1.
        If m_pMapSeriesFrames.Count > 0 And m_pThematicSeriesFrames.Count > 0 Then
            lIndex = 1
            For i = 1 To m_pMapSeriesFrames.Count
                pMapFrame = m_pMapSeriesFrames.Item(i)
                pMapSeriesManager = m_pMapSeriesManagers.Item(i)
                ' Re-points each stored manager at its own frame before reading StartingPage and
                ' PageCount.
                pMapSeriesManager.SetMapFrame(pMapFrame)
                lMapPageCount = pMapSeriesManager.StartingPage + pMapSeriesManager.PageCount - 1
                If lMapPageCount > lIndex Then lIndex = lMapPageCount
            Next i
            If PageNumber <= lIndex Then
                lMapSeriesPageStart = m_pCurrentPage
                lThemeNumber = 1
            Else
                If (m_pCurrentPage / lIndex) = System.Math.Round((m_pCurrentPage / lIndex), 0) Then
                    lThemeNumber = Int(m_pCurrentPage / lIndex)
                Else
                    lThemeNumber = Int(m_pCurrentPage / lIndex) + 1
                End If
                lMapSeriesPageStart = m_pCurrentPage - ((lThemeNumber - 1) * lIndex)
            End If
        End If

        ' Sets each thematic frame to the theme for lThemeNumber. A number past a frame's own
        ' theme count is clamped to its last theme. Example: a frame with 2 themes asked for theme
        ' 3 uses ThemeID(2).
        For i = 1 To m_pThematicSeriesFrames.Count()
            pMapFrame = m_pThematicSeriesFrames.Item(i)
            m_pThematicSeriesManager.Reset()
            m_pThematicSeriesManager.SetMapFrame(pMapFrame)

            'Set Themes with series
            If lThemeNumber > m_pThematicSeriesManager.PageCount Then
                sKeyCode = m_pThematicSeriesManager.ThemeID(m_pThematicSeriesManager.PageCount)
            Else
                sKeyCode = m_pThematicSeriesManager.ThemeID(lThemeNumber)
            End If
            'Set macro details
            If m_pThematicSeriesManager.HasBeforeMacro Then
                id = m_pThematicSeriesManager.BeforeMacro
                If m_pThematicSeriesManager.MacroType = "Tool" Then
                    pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                    pGP.AddToolbox(CStr(id(0)))
                    pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                    pVariantArray.Add(pMapFrame.Map.Name)
                    pVariantArray.Add(sKeyCode)
                    pVariantArray.Add(m_pThematicSeriesManager.ThemePageNumber(sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText1", sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText2", sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText3", sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText4", sKeyCode))
                    pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                End If
            End If
            'Set Theme to Page Number
            m_pThematicSeriesManager.SetMapToThemeID(sKeyCode)

        Next i

        ' sKeyCode, which held a theme ID in the loop above, is replaced here by a key code that
        ' CDkey builds from today's and tomorrow's dates. This key code is what SetMapToPageNumber
        ' and SetIndexToPageNumber receive below.
        pDKey = New CDkey
        pDKey.Modulus = 609
        sDate = DateAdd(DateInterval.Day, 1, Today)
        sKeyCode = pDKey.MakeKeyCode(Today, sDate, "MLCLML28H83F")

        ' lSeriesPage starts at 0 and keeps the local page of the last series frame that covers
        ' this layout page. It stays 0 when no frame covers it. Page indexes, dynamic legends,
        ' detail frames and the map series after-macros use that value.
        lSeriesPage = 0
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            pMap = pMapFrame.Map
            pMapSeriesManager = m_pMapSeriesManagers.Item(i)
            lMapPageCount = pMapSeriesManager.PageCount
            lIndex = pMapSeriesManager.StartingPage

            ' A series covers the page when the series page falls within StartingPage to
            ' StartingPage + PageCount - 1. Example: StartingPage 11 with 5 pages covers series
            ' pages 11 to 15.
            If lMapSeriesPageStart <= lIndex + lMapPageCount - 1 And lMapSeriesPageStart >= lIndex Then

                pElement = pMapFrame
                ' Re-enables drawing that an earlier call may have delayed when it hid this frame.
                pMapFrame.Map.DelayDrawing(False)
                pElementProperties = pElement
                ' A zero-size frame was hidden by an earlier call, so its cached rectangle is put
                ' back. Errors from the geometry assignment are ignored.
                If pElement.Geometry.Envelope.Width = 0 And pElement.Geometry.Envelope.Height = 0 Then
                    pClone = m_pEnvelopes.Item(pElementProperties.Name)
                    pEnvelope = pClone.Clone
                    On Error Resume Next
                    pElement.Geometry = pEnvelope
                    On Error GoTo 0
                End If

                ' Converts the series page to a page within this series. Example: series page 13
                ' in a series starting at 11 is local page 3.
                lSeriesPage = lMapSeriesPageStart - lIndex + 1

                'Set map series to page number
                If pMapSeriesManager.HasBeforeMacro Then
                    id = pMapSeriesManager.BeforeMacro
                    If pMapSeriesManager.MacroType = "VBA" Then
                        pVBA = pRefApplication
                        vMacroArgs = New Object() {pMapFrame.Map, pMapSeriesManager.IndexLayer, pMapSeriesManager.GetPageFeature(lSeriesPage), lSeriesPage}
                        pVBA.RunVBAMacro(id(0), id(1), id(2), vMacroArgs)
                    Else
                        pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                        pGP.AddToolbox(CStr(id(0)))
                        pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                        pVariantArray.Add(pMapFrame.Map.Name)
                        pVariantArray.Add(pMapSeriesManager.IndexLayer.Name)
                        pVariantArray.Add(pMapSeriesManager.GetPageFeature(lSeriesPage).OID)
                        pVariantArray.Add(lSeriesPage)
                        pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                    End If
                End If

                'Check Anchored Elements
                If m_pAnchorManager.IsAnchorElement(pElement) Then
                    If m_pAnchorManager.CanAnchor(pElement) Then
                        m_pAnchorManager.Reset()
                        m_pAnchorManager.SetAnchorElement(pElement)
                        m_pAnchorManager.AnchorElement((m_pCurrentPage - lPageOffset))
                    End If
                End If

                ' Moves the map to the local page, then rebuilds auto-refreshed labels for that
                ' page's feature, since the labels depend on the new extent.
                pMapSeriesManager.SetMapToPageNumber(lSeriesPage, sKeyCode)
                If HasAutoRefreshLayers(pMapFrame) Then
                    UpdateAutoRefreshLayers(pMapFrame, True, pMapSeriesManager, lSeriesPage)
                    pRedraw = True
                End If


                ' Every locator whose ParentMapSeriesFrameName equals this frame's element name
                ' follows the same local page. Its hidden rectangle is restored first if it was
                ' collapsed.
                For j = 1 To m_pSeriesLocatorFrames.Count
                    pSeriesMapFrame = m_pSeriesLocatorFrames.Item(j)
                    m_pSeriesLocatorManager.Reset()
                    m_pSeriesLocatorManager.SetMapFrame(pSeriesMapFrame)
                    If m_pSeriesLocatorManager.ParentMapSeriesFrameName = pElementProperties.Name Then
                        pSeriesLocatorElement = pSeriesMapFrame
                        pSeriesMapFrame.Map.DelayDrawing(False)
                        pSeriesLocatorElementProperties = pSeriesLocatorElement
                        If pSeriesLocatorElement.Geometry.Envelope.Width = 0 And pSeriesLocatorElement.Geometry.Envelope.Height = 0 Then
                            pClone = m_pEnvelopes.Item(pSeriesLocatorElementProperties.Name)
                            pEnvelope = pClone.Clone
                            On Error Resume Next
                            pSeriesLocatorElement.Geometry = pEnvelope
                            On Error GoTo 0
                        End If
                        m_pSeriesLocatorManager.SetMapToPageNumber(lSeriesPage)
                    End If
                Next j
            Else
                pMapSeriesManager.RemoveAdjacentLabels()
                pMapFrame.Map.DelayDrawing(True)

                pElement = pMapFrame
                pElementProperties = pElement
                pClone = pElement.Geometry.Envelope
                pEnvelope = pClone.Clone
                pEnvelope.Width = 0
                pEnvelope.Height = 0
                On Error Resume Next
                pElement.Geometry = pEnvelope
                On Error GoTo 0

                ' Locators of a hidden series are hidden as well, but only when their HideMap
                ' setting is on; otherwise they keep their last state.
                For j = 1 To m_pSeriesLocatorFrames.Count
                    pSeriesMapFrame = m_pSeriesLocatorFrames.Item(j)
                    m_pSeriesLocatorManager.Reset()
                    m_pSeriesLocatorManager.SetMapFrame(pSeriesMapFrame)
                    If m_pSeriesLocatorManager.ParentMapSeriesFrameName = pElementProperties.Name Then
                        If m_pSeriesLocatorManager.HideMap Then
                            pSeriesMapFrame.Map.DelayDrawing(True)
                            pSeriesLocatorElement = pSeriesMapFrame
                            pClone = pSeriesLocatorElement.Geometry.Envelope
                            pEnvelope = pClone.Clone
                            pEnvelope.Width = 0
                            pEnvelope.Height = 0
                            On Error Resume Next
                            pSeriesLocatorElement.Geometry = pEnvelope
                            On Error GoTo 0
                        End If
                    End If
                Next j


            End If
        Next i

        ' Key frames are redrawn only when their AutoRefresh setting is on.
        For i = 1 To m_pSeriesKeyFrames.Count()
            pMapFrame = m_pSeriesKeyFrames.Item(i)
            m_pSeriesKeyManager.Reset()
            m_pSeriesKeyManager.SetKeyFrame(pMapFrame)
            If m_pSeriesKeyManager.AutoRefresh Then m_pSeriesKeyManager.RefreshMap()
        Next i

        ' Every data frame, series frames included, gets a non-series label refresh.
        ' UpdateAutoRefreshLayers skips drawable map series frames in that mode, because the loop
        ' above already handled them.
        For i = 1 To m_pDataFrames.Count
            pMapFrame = m_pDataFrames.Item(i)
            If HasAutoRefreshLayers(pMapFrame) Then
                UpdateAutoRefreshLayers(pMapFrame)
                pRedraw = True
            End If
        Next i

        ' Series indexes are set to the layout page itself, not the split series page. A layout
        ' page beyond an index's own page count puts that index into DraftMode instead.
        For i = 1 To m_pSeriesIndexElements.Count
            pGroupElement = m_pSeriesIndexElements.Item(i)
            m_pSeriesIndexManager.Reset()
            m_pSeriesIndexManager.SetIndexElement(pGroupElement)
            If m_pCurrentPage <= m_pSeriesIndexManager.PageCount Then
                m_pSeriesIndexManager.SetIndexToPageNumber(m_pCurrentPage, sKeyCode)
            Else
                m_pSeriesIndexManager.DraftMode()
            End If
        Next i

        ' Page indexes are anchored and refreshed with lSeriesPage, the local page of the last
        ' covering series. This is unlike the map frame, which anchors by the layout page.
        For i = 1 To m_pPageIndexElements.Count
            pGroupElement = m_pPageIndexElements.Item(i)
            If m_pAnchorManager.IsAnchorElement(pGroupElement) Then
                If m_pAnchorManager.CanAnchor(pGroupElement) Then
                    m_pAnchorManager.Reset()
                    m_pAnchorManager.SetAnchorElement(pGroupElement)
                    m_pAnchorManager.AnchorElement((lSeriesPage - lPageOffset))
                End If
            End If
            m_pPageIndexManager.Reset()
            m_pPageIndexManager.SetIndexElement(pGroupElement)
            m_pPageIndexManager.RefreshIndex(lSeriesPage)
        Next i

        ' A new dynamic legend manager replaces the shared field for each element, so no state
        ' carries over between legends.
        For i = 1 To m_pDynamicLegendElements.Count
            pDynamicLegendElement = m_pDynamicLegendElements.Item(i)
            m_pDynamicLegendManager = New FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager
            m_pDynamicLegendManager.SetDynamicLegendElement(pDynamicLegendElement)
            m_pDynamicLegendManager.RefreshLegend(lSeriesPage)
        Next i

        ' Detail frames likewise get a new manager each and are refreshed for lSeriesPage.
        For i = 1 To m_pDetailFrames.Count
            pDetailFrameElement = m_pDetailFrames.Item(i)
            m_pDetailFrameManager = New FENDEVEXDetailFrame.FENDEVEXDetailFrameManager
            m_pDetailFrameManager.SetDetailFrame(pDetailFrameElement)
            m_pDetailFrameManager.RefreshDetailFrame(lSeriesPage)
        Next

        ' The text's source type picks its number. "MapSeriesFrame" gets the split series page,
        ' "ThematicSeriesFrame" gets the theme number, and anything else gets the layout page.
        ' Example with lIndex 15 at page 32: series text shows 2, theme text shows 3, and other
        ' text shows 32.
        For i = 1 To m_pSeriesTextElements.Count
            pTextElement = m_pSeriesTextElements.Item(i)
            m_pSeriesTextManager.Reset()
            m_pSeriesTextManager.SetTextElement(pTextElement)
            Select Case m_pSeriesTextManager.TextSourceType
                Case "MapSeriesFrame"
                    m_pSeriesTextManager.SetTextToPageNumber(lMapSeriesPageStart)
                Case "ThematicSeriesFrame"
                    m_pSeriesTextManager.SetTextToPageNumber(lThemeNumber)
                Case Else
                    m_pSeriesTextManager.SetTextToPageNumber(m_pCurrentPage)
            End Select
        Next i

        ' After-macros for thematic frames use the same clamped theme choice and arguments as the
        ' before-macros. This loop sets sKeyCode back to a theme ID, replacing the key code used
        ' above.
        For i = 1 To m_pThematicSeriesFrames.Count()
            pMapFrame = m_pThematicSeriesFrames.Item(i)
            m_pThematicSeriesManager.Reset()
            m_pThematicSeriesManager.SetMapFrame(pMapFrame)
            'Set Themes with series
            If lThemeNumber > m_pThematicSeriesManager.PageCount Then
                sKeyCode = m_pThematicSeriesManager.ThemeID(m_pThematicSeriesManager.PageCount)
            Else
                sKeyCode = m_pThematicSeriesManager.ThemeID(lThemeNumber)
            End If
            'Set macro details
            If m_pThematicSeriesManager.HasAfterMacro Then
                id = m_pThematicSeriesManager.AfterMacro
                If m_pThematicSeriesManager.MacroType = "Tool" Then
                    pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                    pGP.AddToolbox(CStr(id(0)))
                    pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                    pVariantArray.Add(pMapFrame.Map.Name)
                    pVariantArray.Add(sKeyCode)
                    pVariantArray.Add(m_pThematicSeriesManager.ThemePageNumber(sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText1", sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText2", sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText3", sKeyCode))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText4", sKeyCode))
                    pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                End If
            End If
        Next i

        ' After-macros run only for series that cover the page, using the same test. The page
        ' feature and page number passed are lSeriesPage as left by the earlier loop.
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            pMapSeriesManager = m_pMapSeriesManagers.Item(i)

            lMapPageCount = pMapSeriesManager.PageCount
            lIndex = pMapSeriesManager.StartingPage
            If lMapSeriesPageStart <= lIndex + lMapPageCount - 1 And lMapSeriesPageStart >= lIndex Then
                If pMapSeriesManager.HasAfterMacro Then
                    id = pMapSeriesManager.AfterMacro
                    If pMapSeriesManager.MacroType = "VBA" Then
                        pVBA = pRefApplication
                        vMacroArgs = New Object() {pMapFrame.Map, pMapSeriesManager.IndexLayer, pMapSeriesManager.GetPageFeature(lSeriesPage), lSeriesPage}
                        pVBA.RunVBAMacro(id(0), id(1), id(2), vMacroArgs)
                    Else
                        pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                        pGP.AddToolbox(CStr(id(0)))
                        pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                        pVariantArray.Add(pMapFrame.Map.Name)
                        pVariantArray.Add(pMapSeriesManager.IndexLayer.Name)
                        pVariantArray.Add(pMapSeriesManager.GetPageFeature(lSeriesPage).OID)
                        pVariantArray.Add(lSeriesPage)
                        pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                    End If
                End If
            End If
        Next i


        Dim bTextValuesChanged As Boolean
        ' Geo text is updated after all extents and themes are set, so it reads the final state of
        ' the page.
        For i = 1 To m_pGeoTextElements.Count
            pGeoTextElement = m_pGeoTextElements.Item(i)
            m_pGeoTextManager.Reset()
            m_pGeoTextManager.SetTextElement(pGeoTextElement)
            m_pGeoTextManager.UpdateText()
        Next i

        ' Anchored elements are placed by priority: High, then Medium, then Low, each by the
        ' layout page less the section offset. Map frames anchored earlier in this method are
        ' placed again here when they also sit in these buckets.
        For i = 1 To m_pAnchoredElementsHigh.Count
            pElement = m_pAnchoredElementsHigh.Item(i)
            m_pAnchorManager.Reset()
            m_pAnchorManager.SetAnchorElement(pElement)
            m_pAnchorManager.AnchorElement((m_pCurrentPage - lPageOffset))
        Next i

        For i = 1 To m_pAnchoredElementsMedium.Count
            pElement = m_pAnchoredElementsMedium.Item(i)
            m_pAnchorManager.Reset()
            m_pAnchorManager.SetAnchorElement(pElement)
            m_pAnchorManager.AnchorElement((m_pCurrentPage - lPageOffset))
        Next i


        For i = 1 To m_pAnchoredElementsLow.Count
            pElement = m_pAnchoredElementsLow.Item(i)
            m_pAnchorManager.Reset()
            m_pAnchorManager.SetAnchorElement(pElement)
            m_pAnchorManager.AnchorElement((m_pCurrentPage - lPageOffset))
        Next i

        ' Legends are refreshed only when some auto-refreshed labels changed. The active view is
        ' always refreshed.
        If pRedraw Then RefreshLegends(pMxDoc)
        pMxDoc.ActiveView.Refresh()
    End Sub

    ''' <summary>
    ''' Makes each map series show its DefaultPage and each thematic frame its ActiveTheme. It
    ''' applies the same sequence of managers, macros and anchoring as SetLayoutToPage, but it does
    ''' not change m_pCurrentPage. Equivalent layout page numbers are derived so that anchoring and
    ''' text match the default view.
    ''' </summary>
    Public Sub SetLayoutToDefaultPage()
        Dim i As Object, j As Object, k As Object, l As Object
        Dim pAppRefType As System.Type
        Dim pRefInstance As Object
        Dim pRefApplication As IApplication
        Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument

        Dim lIndex As Object
        Dim lMapPageCount As Object
        Dim lThemePageCount As Object
        Dim lStartPage As Integer
        Dim lMapStartingPage As Integer
        Dim pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
        Dim pMapFrame As IMapFrame
        Dim pMap As IMap
        Dim pSeriesKeyFrame As IMapFrame
        Dim pSeriesMapFrame As IMapFrame
        Dim pDataFrame As IMapFrame

        Dim pSeriesLocatorElement As IElement
        Dim pSeriesLocatorGrpElement As IGroupElement
        Dim pSeriesLocatorElementProperties As IElementProperties

        Dim pClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pEnvelope As IEnvelope
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pTextElement As ITextElement
        Dim pGeoTextElement As ITextElement
        Dim pSeriesIndexElement As IGroupElement
        Dim pPageIndexElement As IGroupElement
        Dim pDynamicLegendElement As IGroupElement
        Dim pDetailFrameElement As IGroupElement
        Dim sKeyCode As String

        Dim lThemeCount As Integer, lSeriesPage As Integer
        Dim pThematicMapFrame As IMapFrame
        Dim pThematicMap As IMap
        Dim pPageLayout As IPageLayout
        Dim pPageLayoutClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pThematicEnvelope As IEnvelope
        Dim pPageLayoutEnvelope As IEnvelope
        Dim igoGraphicsContainer As IGraphicsContainer
        Dim pGroupElement As IGroupElement
        Dim pTextElementsCollection As Collection
        Dim pTOCLayoutsManager As DormeNia.DormeNiaManager
        Dim pBookLayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        Dim lPageOffset As Integer
        Dim pVBA As ESRI.ArcGIS.Framework.IVbaApplication
        Dim id As Object
        Dim pVariantArray As ESRI.ArcGIS.esriSystem.IVariantArray
        Dim vMacroArgs As Object

        Dim pGP As ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim sToolboxLocation As String

        Dim pRedraw As Boolean
        Dim sDate As Date
        Dim pDKey As CDkey
        Dim sTextType As String
        Dim lMapSeriesPages As Integer

        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pRefInstance = System.Activator.CreateInstance(pAppRefType)
        pRefApplication = pRefInstance
        pMxDoc = pRefApplication.Document

        ' Same section offset as in SetLayoutToPage: the section's starting page minus 1 when the
        ' active type is "SectionTemplate", otherwise 0.
        pBookLayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        pTOCLayoutsManager = New DormeNia.DormeNiaManager
        lPageOffset = 0
        If pTOCLayoutsManager.ActiveType = "SectionTemplate" Then
            lPageOffset = pBookLayoutManager.SectionStartingPageNumber(pBookLayoutManager.ParentSectionKey(pTOCLayoutsManager.ActiveKey)) - 1
        End If
        pTOCLayoutsManager = Nothing
        pBookLayoutManager = Nothing

        pRedraw = False

        ' Builds the same date-based key code, which is passed to SetMapToPageNumber and
        ' SetIndexToPageNumber below.
        pDKey = New CDkey
        pDKey.Modulus = 609
        sDate = DateAdd(DateInterval.Day, 1, Today)
        sKeyCode = pDKey.MakeKeyCode(Today, sDate, "MLCLML28H83F")

        ' Floors of 1 for the start page, the layout-page equivalent and the highest series end
        ' page.
        lStartPage = 1
        lMapSeriesPages = 1
        lIndex = 1
        ' lIndex becomes the highest series end page, as in SetPageLayout, and is used below to
        ' turn a theme and local page into a layout page.
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            pMapSeriesManager = m_pMapSeriesManagers.Item(i)
            pMapSeriesManager.SetMapFrame(pMapFrame)
            lMapPageCount = pMapSeriesManager.StartingPage + pMapSeriesManager.PageCount - 1
            If lMapPageCount > lIndex Then lIndex = lMapPageCount
        Next i


        ' Here lThemePageCount is not a count: it is the highest page number of any thematic
        ' frame's active theme, with a floor of 1. Example: active themes on pages 2 and 3 give 3.
        lThemePageCount = 1
        For i = 1 To m_pThematicSeriesFrames.Count()
            pMapFrame = m_pThematicSeriesFrames.Item(i)
            m_pThematicSeriesManager.Reset()
            m_pThematicSeriesManager.SetMapFrame(pMapFrame)
            'Set Themes with series
            lMapPageCount = m_pThematicSeriesManager.ThemePageNumber(m_pThematicSeriesManager.ActiveTheme)
            If lMapPageCount > lThemePageCount Then lThemePageCount = lMapPageCount

            'Set macro details
            If m_pThematicSeriesManager.HasBeforeMacro Then
                id = m_pThematicSeriesManager.BeforeMacro
                If m_pThematicSeriesManager.MacroType = "Tool" Then
                    pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                    pGP.AddToolbox(CStr(id(0)))
                    pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                    pVariantArray.Add(pMapFrame.Map.Name)
                    pVariantArray.Add(m_pThematicSeriesManager.ActiveTheme)
                    pVariantArray.Add(m_pThematicSeriesManager.ThemePageNumber(m_pThematicSeriesManager.ActiveTheme))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText1", ""))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText2", ""))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText3", ""))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText4", ""))
                    pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                End If
            End If

            'Set Theme to Page Number
            m_pThematicSeriesManager.SetMapToThemeID((m_pThematicSeriesManager.ActiveTheme))

        Next i


        ' Each series runs its before-macro for its DefaultPage with the same VBA or tool argument
        ' lists as in SetLayoutToPage.
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            pMapSeriesManager = m_pMapSeriesManagers.Item(i)


            If pMapSeriesManager.HasBeforeMacro Then
                id = pMapSeriesManager.BeforeMacro
                If pMapSeriesManager.MacroType = "VBA" Then
                    pVBA = pRefApplication
                    vMacroArgs = New Object() {pMapFrame.Map, pMapSeriesManager.IndexLayer, pMapSeriesManager.GetPageFeature(pMapSeriesManager.DefaultPage), pMapSeriesManager.DefaultPage}
                    pVBA.RunVBAMacro(id(0), id(1), id(2), vMacroArgs)
                Else
                    pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                    pGP.AddToolbox(CStr(id(0)))
                    pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                    pVariantArray.Add(pMapFrame.Map.Name)
                    pVariantArray.Add(pMapSeriesManager.IndexLayer.Name)
                    pVariantArray.Add(pMapSeriesManager.GetPageFeature(pMapSeriesManager.DefaultPage).OID)
                    pVariantArray.Add(pMapSeriesManager.DefaultPage)
                    pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                End If
            End If

            pElement = pMapFrame
            pElementProperties = pElement
            lMapPageCount = pMapSeriesManager.PageCount
            ' A default page past the series' page count is clamped to the last page. Example:
            ' default 12 in a 10-page series becomes 10.
            lStartPage = pMapSeriesManager.DefaultPage
            lMapStartingPage = pMapSeriesManager.StartingPage
            If lStartPage > lMapPageCount Then lStartPage = lMapPageCount
            ' lMapSeriesPages is the layout-page equivalent: (theme page - 1) * lIndex + local
            ' start page. Example: theme page 3, lIndex 15 and start page 4 give 34. With a theme
            ' page of 1 it is just the start page.
            If lThemePageCount = 1 Then
                lMapSeriesPages = lStartPage
            Else
                lMapSeriesPages = ((lThemePageCount - 1) * lIndex) + lStartPage
            End If

            ' The frame is re-set, anchored and has its text updated only when its default page
            ' differs from m_pCurrentPage. When they match, this frame keeps its current state.
            If lStartPage <> m_pCurrentPage Then
                If m_pAnchorManager.IsAnchorElement(pElement) Then
                    If m_pAnchorManager.CanAnchor(pElement) Then
                        m_pAnchorManager.Reset()
                        m_pAnchorManager.SetAnchorElement(pElement)
                        m_pAnchorManager.AnchorElement((lMapSeriesPages - lPageOffset))
                    End If
                End If


                ' A page number of 0 makes UpdateAutoRefreshLayers label against the series'
                ' DefaultPage feature.
                pMapSeriesManager.SetMapToPageNumber(lStartPage, sKeyCode)
                If HasAutoRefreshLayers(pMapFrame) Then
                    UpdateAutoRefreshLayers(pMapFrame, True, pMapSeriesManager, 0)
                    pRedraw = True
                End If

                ' Only "MapSeriesFrame" text belonging to this frame is updated here, with the
                ' series-level page StartingPage + local page - 1. Example: StartingPage 11 with
                ' default page 3 gives 13. Other source types are handled after all frames.
                For j = 1 To m_pSeriesTextElements.Count
                    pTextElement = m_pSeriesTextElements.Item(j)
                    If m_pSeriesTextManager.CanDrawText(pTextElement) Then
                        m_pSeriesTextManager.Reset()
                        m_pSeriesTextManager.SetTextElement(pTextElement)
                        sTextType = m_pSeriesTextManager.TextSourceType
                        Select Case sTextType
                            Case "MapSeriesFrame"
                                pSeriesMapFrame = m_pSeriesTextManager.ParentMapSeriesFrame
                                If pSeriesMapFrame Is pMapFrame Then
                                    m_pSeriesTextManager.SetTextToPageNumber(lStartPage + lMapStartingPage - 1)
                                End If
                        End Select
                    End If
                Next j
            End If

        Next i

        ' Each drawable locator follows its parent series' default page, which is clamped to that
        ' series' page count. The shared m_pMapSeriesManager is pointed at the parent just to read
        ' those values.
        For i = 1 To m_pSeriesLocatorFrames.Count
            pSeriesMapFrame = m_pSeriesLocatorFrames.Item(i)
            m_pSeriesLocatorManager.Reset()
            If m_pSeriesLocatorManager.CanDrawMap(pSeriesMapFrame) Then
                m_pSeriesLocatorManager.SetMapFrame(pSeriesMapFrame)
                pMapFrame = m_pSeriesLocatorManager.ParentMapSeriesFrame
                m_pMapSeriesManager.Reset()
                m_pMapSeriesManager.SetMapFrame(pMapFrame)
                lStartPage = m_pMapSeriesManager.DefaultPage
                lMapPageCount = m_pMapSeriesManager.PageCount
                If lStartPage > lMapPageCount Then lStartPage = lMapPageCount

                m_pSeriesLocatorManager.SetMapToPageNumber(lStartPage)
            End If
        Next i


        ' Recomputed after the locator loop, so lStartPage is the value from the last locator
        ' handled, or from the last series frame when there are no locators.
        If lThemePageCount = 1 Then
            lMapSeriesPages = lStartPage
        Else
            lMapSeriesPages = ((lThemePageCount - 1) * lIndex) + lStartPage
        End If

        For i = 1 To m_pSeriesKeyFrames.Count()
            pMapFrame = m_pSeriesKeyFrames.Item(i)
            m_pSeriesKeyManager.Reset()
            m_pSeriesKeyManager.SetKeyFrame(pMapFrame)
            If m_pSeriesKeyManager.AutoRefresh Then m_pSeriesKeyManager.RefreshMap()
        Next i

        For i = 1 To m_pDataFrames.Count
            pMapFrame = m_pDataFrames.Item(i)
            If HasAutoRefreshLayers(pMapFrame) Then
                UpdateAutoRefreshLayers(pMapFrame)
                pRedraw = True
            End If
        Next i

        ' Each series index is set to its own DefaultPage, and lStartPage is overwritten with it
        ' on every pass.
        For i = 1 To m_pSeriesIndexElements.Count
            pGroupElement = m_pSeriesIndexElements.Item(i)
            m_pSeriesIndexManager.Reset()
            m_pSeriesIndexManager.SetIndexElement(pGroupElement)
            lStartPage = m_pSeriesIndexManager.DefaultPage
            m_pSeriesIndexManager.SetIndexToPageNumber(lStartPage, sKeyCode)
        Next i

        ' Page indexes are anchored by the layout-page equivalent and refreshed with 0, as are
        ' dynamic legends and detail frames below.
        For i = 1 To m_pPageIndexElements.Count
            pGroupElement = m_pPageIndexElements.Item(i)
            If m_pAnchorManager.IsAnchorElement(pGroupElement) Then
                If m_pAnchorManager.CanAnchor(pGroupElement) Then
                    m_pAnchorManager.Reset()
                    m_pAnchorManager.SetAnchorElement(pGroupElement)
                    m_pAnchorManager.AnchorElement((lMapSeriesPages - lPageOffset))
                End If
            End If
            m_pPageIndexManager.Reset()
            m_pPageIndexManager.SetIndexElement(pGroupElement)
            m_pPageIndexManager.RefreshIndex(0)
        Next i

        For i = 1 To m_pDynamicLegendElements.Count
            pDynamicLegendElement = m_pDynamicLegendElements.Item(i)
            m_pDynamicLegendManager = New FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager
            m_pDynamicLegendManager.SetDynamicLegendElement(pDynamicLegendElement)
            m_pDynamicLegendManager.RefreshLegend(0)
        Next i

        For i = 1 To m_pDetailFrames.Count
            pDetailFrameElement = m_pDetailFrames.Item(i)
            m_pDetailFrameManager = New FENDEVEXDetailFrame.FENDEVEXDetailFrameManager
            m_pDetailFrameManager.SetDetailFrame(pDetailFrameElement)
            m_pDetailFrameManager.RefreshDetailFrame(0)
        Next

        ' Sets the remaining text types. Thematic text gets the active theme page.
        ' "SeriesIndexElement" text gets its parent index's DefaultPage and also overwrites
        ' lStartPage, so any "Layout" text handled after it in the collection uses that value.
        ' "Layout" text gets (theme page - 1) * lIndex + lStartPage, for example 34 for theme page
        ' 3, lIndex 15 and start page 4.
        For j = 1 To m_pSeriesTextElements.Count
            pTextElement = m_pSeriesTextElements.Item(j)
            If m_pSeriesTextManager.CanDrawText(pTextElement) Then
                m_pSeriesTextManager.Reset()
                m_pSeriesTextManager.SetTextElement(pTextElement)
                sTextType = m_pSeriesTextManager.TextSourceType
                Select Case sTextType
                    Case "ThematicSeriesFrame"
                        m_pSeriesTextManager.SetTextToPageNumber(lThemePageCount)
                    Case "SeriesIndexElement"
                        m_pSeriesIndexManager.Reset()
                        pGroupElement = m_pSeriesTextManager.ParentSeriesIndexElement
                        m_pSeriesIndexManager.SetIndexElement(pGroupElement)
                        lStartPage = m_pSeriesIndexManager.DefaultPage
                        m_pSeriesTextManager.SetTextToPageNumber(lStartPage)
                    Case "Layout"
                        If lThemePageCount > 1 Then
                            m_pSeriesTextManager.SetTextToPageNumber(((lThemePageCount - 1) * lIndex) + lStartPage)
                        Else
                            m_pSeriesTextManager.SetTextToPageNumber(lStartPage)
                        End If
                End Select
            End If
        Next j

        ' After-macros for thematic frames use the active theme, like the before-macros. Themes
        ' are not set again here.
        For i = 1 To m_pThematicSeriesFrames.Count()
            pMapFrame = m_pThematicSeriesFrames.Item(i)
            m_pThematicSeriesManager.Reset()
            m_pThematicSeriesManager.SetMapFrame(pMapFrame)

            'Set macro details
            If m_pThematicSeriesManager.HasAfterMacro Then
                id = m_pThematicSeriesManager.AfterMacro
                If m_pThematicSeriesManager.MacroType = "Tool" Then
                    pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                    pGP.AddToolbox(CStr(id(0)))
                    pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                    pVariantArray.Add(pMapFrame.Map.Name)
                    pVariantArray.Add(m_pThematicSeriesManager.ActiveTheme)
                    pVariantArray.Add(m_pThematicSeriesManager.ThemePageNumber(m_pThematicSeriesManager.ActiveTheme))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText1", ""))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText2", ""))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText3", ""))
                    pVariantArray.Add(m_pThematicSeriesManager.CustomTextByID("CustomText4", ""))
                    pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                End If
            End If
        Next i


        ' After-macros for map series run for every series at its DefaultPage, with no coverage
        ' test.
        For i = 1 To m_pMapSeriesFrames.Count
            pMapFrame = m_pMapSeriesFrames.Item(i)
            pMapSeriesManager = m_pMapSeriesManagers.Item(i)


            If pMapSeriesManager.HasAfterMacro Then
                id = pMapSeriesManager.AfterMacro
                If pMapSeriesManager.MacroType = "VBA" Then
                    pVBA = pRefApplication
                    vMacroArgs = New Object() {pMapFrame.Map, pMapSeriesManager.IndexLayer, pMapSeriesManager.GetPageFeature(pMapSeriesManager.DefaultPage), pMapSeriesManager.DefaultPage}
                    pVBA.RunVBAMacro(id(0), id(1), id(2), vMacroArgs)
                Else
                    pGP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
                    pGP.AddToolbox(CStr(id(0)))
                    pVariantArray = New ESRI.ArcGIS.esriSystem.VarArrayClass
                    pVariantArray.Add(pMapFrame.Map.Name)
                    pVariantArray.Add(pMapSeriesManager.IndexLayer.Name)
                    pVariantArray.Add(pMapSeriesManager.GetPageFeature(pMapSeriesManager.DefaultPage).OID)
                    pVariantArray.Add(pMapSeriesManager.DefaultPage)
                    pGP.Execute(CStr(id(1)), pVariantArray, Nothing)
                End If
            End If
        Next i

        ' Geo text is updated after all other changes so it reflects the final default view.
        For i = 1 To m_pGeoTextElements.Count
            pGeoTextElement = m_pGeoTextElements.Item(i)
            m_pGeoTextManager.Reset()
            m_pGeoTextManager.SetTextElement(pGeoTextElement)
            m_pGeoTextManager.UpdateText()
        Next i

        ' With neither map series nor thematic frames, anchoring uses lStartPage as left by the
        ' loops above, which is the last series index's default page, or 1 when there is none.
        If m_pMapSeriesFrames.Count <= 0 And m_pThematicSeriesFrames.Count <= 0 Then lMapSeriesPages = lStartPage

        ' Anchored elements are placed by priority (High, Medium, Low) at the layout-page
        ' equivalent less the section offset.
        For i = 1 To m_pAnchoredElementsHigh.Count
            pElement = m_pAnchoredElementsHigh.Item(i)
            m_pAnchorManager.Reset()
            m_pAnchorManager.SetAnchorElement(pElement)
            m_pAnchorManager.AnchorElement((lMapSeriesPages - lPageOffset))
        Next i

        For i = 1 To m_pAnchoredElementsMedium.Count
            pElement = m_pAnchoredElementsMedium.Item(i)
            m_pAnchorManager.Reset()
            m_pAnchorManager.SetAnchorElement(pElement)
            m_pAnchorManager.AnchorElement((lMapSeriesPages - lPageOffset))
        Next i

        For i = 1 To m_pAnchoredElementsLow.Count
            pElement = m_pAnchoredElementsLow.Item(i)
            m_pAnchorManager.Reset()
            m_pAnchorManager.SetAnchorElement(pElement)
            m_pAnchorManager.AnchorElement((lMapSeriesPages - lPageOffset))
        Next i

        ' Legends are refreshed only when auto-refreshed labels were rebuilt, then the whole view
        ' is redrawn.
        If pRedraw Then RefreshLegends(pMxDoc)
        pMxDoc.ActiveView.Refresh()
    End Sub


    ''' <summary>
    ''' Builds a file-name suffix for the page last set by SetLayoutToPage. Each enabled part is
    ''' appended in this order: the page-name field value of the first map series, the name of each
    ''' thematic frame's theme, and a short range of the first series index's first and last
    ''' listings. Every space becomes an underscore. Example: field value "A 12" and theme "Roads"
    ''' give "_A_12_Roads".
    ''' </summary>
    Public Function PageNumberFileName(ByRef bMapSeriesName As Boolean, ByRef bSeriesIndexName As Boolean, ByRef bThemeName As Boolean) As String
        Dim i As Object, j As Object
        Dim lMaxSeriesEndPage As Object
        Dim lMapPageCount As Object
        Dim lMapSeriesPage As Integer
        Dim lThemePage As Integer
        Dim lPageNumber As Integer

        Dim pMapFrame As IMapFrame
        Dim pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
        Dim pSeriesIndexManager As EvnoLor.EvnoLorManager
        Dim pSeriesIndexGroupElement As IGroupElement
        Dim pFrameElement As IElement
        Dim pFrameElementProperties As IElementProperties
        Dim pCustomProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pSelriNexProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pMapSeriesProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pFeature As IFeature
        Dim pFieldValue As Object
        Dim pFields As IFields
        Dim lFieldIndex As Integer

        Dim sTempString As String
        Dim sTempThemeID As String

        Dim bSetPageName As Boolean
        Dim lVersion As Integer

        Dim bBasedOnIndexPolygonName As Boolean
        Dim sFieldName As String


        ' Works from m_pCurrentPage, so a layout shown with SetLayoutToDefaultPage is named after
        ' the page last set with SetLayoutToPage, or page 0 right after SetPageLayout.
        lPageNumber = m_pCurrentPage
        PageNumberFileName = ""
        sTempString = ""

        ' These two are Short, so the split is held in 16-bit values here, unlike SetLayoutToPage.
        Dim lMapSeriesPageStart As Short
        Dim lThemeNumber As Short
        lMapSeriesPage = m_pCurrentPage
        lThemePage = m_pCurrentPage


        ' This is the same page split as in SetLayoutToPage, and lMaxSeriesEndPage here holds the
        ' highest series end page.
        If m_pMapSeriesFrames.Count > 0 And m_pThematicSeriesFrames.Count > 0 Then
            lMaxSeriesEndPage = 1
            For i = 1 To m_pMapSeriesFrames.Count
                pMapSeriesManager = m_pMapSeriesManagers.Item(i)
                lMapPageCount = pMapSeriesManager.StartingPage + pMapSeriesManager.PageCount - 1
                If lMapPageCount > lMaxSeriesEndPage Then lMaxSeriesEndPage = lMapPageCount
            Next i

            If m_pCurrentPage > lMaxSeriesEndPage Then
                If (m_pCurrentPage / lMaxSeriesEndPage) = System.Math.Round((m_pCurrentPage / lMaxSeriesEndPage), 0) Then
                    lThemeNumber = Int((m_pCurrentPage / lMaxSeriesEndPage))
                Else
                    lThemeNumber = Int((m_pCurrentPage / lMaxSeriesEndPage)) + 1
                End If
                lMapSeriesPageStart = m_pCurrentPage - (((lThemeNumber - 1) * lMaxSeriesEndPage))
                lMapSeriesPage = lMapSeriesPageStart
                lThemePage = lThemeNumber
            Else
                lThemePage = 1
                lMapSeriesPage = m_pCurrentPage
            End If
        End If

        ' Only the first map series frame and its paired manager contribute a page name.
        If bMapSeriesName = True Then
            If m_pMapSeriesFrames.Count > 0 Then
                pMapSeriesManager = m_pMapSeriesManagers.Item(1)
                pMapFrame = m_pMapSeriesFrames.Item(1)
                If pMapSeriesManager.CanDrawPages(pMapFrame) = True Then
                    pFrameElement = pMapFrame
                    pFrameElementProperties = pFrameElement
                    pCustomProperties = pFrameElementProperties.CustomProperty
                    ' Page-name settings sit under the frame's custom properties, inside
                    ' "SelriNexProperties" and then "MapSeriesProperties". They are read only when
                    ' Version is 3 or higher; otherwise the part is skipped. The string "<None>"
                    ' means no field was chosen.
                    pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
                    pMapSeriesProperties = pSelriNexProperties.GetProperty("MapSeriesProperties")
                    lVersion = pMapSeriesProperties.GetProperty("Version")
                    bSetPageName = False
                    sFieldName = "<None>"
                    If lVersion >= 3 Then
                        bSetPageName = pMapSeriesProperties.GetProperty("SetPageName")
                        sFieldName = pMapSeriesProperties.GetProperty("PageNameFieldName")
                    End If

                    If bSetPageName = True And Not (sFieldName = "<None>") Then
                        ' The page-name field is read from the feature of the series' own page, the
                        ' split series page counted from the series' StartingPage.
                        pFeature = pMapSeriesManager.GetPageFeature(lMapSeriesPage - pMapSeriesManager.StartingPage + 1)
                        pFields = pFeature.Fields
                        ' The field is looked up by name on the page feature, and its value is
                        ' appended with a leading underscore.
                        lFieldIndex = pFields.FindField(sFieldName)
                        pFieldValue = pFeature.Value(lFieldIndex)
                        sTempString = sTempString & "_" & pFieldValue
                    End If
                End If
            End If
        End If

        ' Each thematic frame whose theme count reaches lThemePage adds its theme's name. An
        ' underscore goes before it only when something is already in the string, so with only
        ' theme names there is no leading underscore.
        If bThemeName = True Then
            For i = 1 To m_pThematicSeriesFrames.Count
                pMapFrame = m_pThematicSeriesFrames.Item(i)
                m_pThematicSeriesManager.Reset()
                m_pThematicSeriesManager.SetMapFrame(pMapFrame)
                If lThemePage <= m_pThematicSeriesManager.PageCount Then
                    sTempThemeID = m_pThematicSeriesManager.ThemeID(lThemePage)
                    If Len(sTempString) > 0 Then
                        sTempString = sTempString & "_" & m_pThematicSeriesManager.ThemeName(sTempThemeID)
                    Else
                        sTempString = m_pThematicSeriesManager.ThemeName(sTempThemeID)
                    End If
                End If
            Next i
        End If

        ' Only the first series index element is used. It adds the first three characters of its
        ' trimmed first and last listings for the layout page, not the split series page. Example:
        ' listings "Abbey Road" and "Zenith Way" give "_Abb-Zen".
        If bSeriesIndexName = True Then
            If m_pSeriesIndexElements.Count > 0 Then
                pSeriesIndexGroupElement = m_pSeriesIndexElements.Item(1)
                pSeriesIndexManager = New EvnoLor.EvnoLorManager
                pSeriesIndexManager.SetIndexElement(pSeriesIndexGroupElement)
                If pSeriesIndexManager.CanDrawIndex(pSeriesIndexGroupElement) = True Then
                    sTempString = sTempString & "_" & Left(Trim(pSeriesIndexManager.FirstListing(lPageNumber)), 3)
                    sTempString = sTempString & "-" & Left(Trim(pSeriesIndexManager.LastListing(lPageNumber)), 3)
                End If
            End If
        End If

        ' Replaces spaces last, covering field values, theme names and listings alike.
        PageNumberFileName = Replace(sTempString, " ", "_")
    End Function


#Region "Private MapFrame AutoRefresh Functions"

    ''' <summary>
    ''' Fills m_pAutoRefreshLayers from the frame's map. Composite layers are descended recursively
    ''' and every other layer goes to CheckLayer. The caller must empty the collection first,
    ''' because this only adds.
    ''' </summary>
    Private Sub GetAutoRefreshLayers(ByRef pMapFrame As IMapFrame)

        Dim lLayerIndex As Integer
        Dim pLayer As ILayer
        Dim pGroupLayer As ICompositeLayer

        For lLayerIndex = 0 To pMapFrame.Map.LayerCount - 1
            If TypeOf pMapFrame.Map.Layer(lLayerIndex) Is ICompositeLayer Then
                pGroupLayer = pMapFrame.Map.Layer(lLayerIndex)
                CheckCompositeLayerLayers(pGroupLayer)
            Else
                CheckLayer(pMapFrame.Map.Layer(lLayerIndex))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports whether any layer in the frame is flagged for auto-refreshed labels, stopping at the
    ''' first match. At the top level, any layer type counts and validity is not checked, so this
    ''' test is broader than the one CheckLayer applies when collecting.
    ''' </summary>
    Private Function HasAutoRefreshLayers(ByRef pMapFrame As IMapFrame) As Boolean
        Dim bReturn As Boolean
        Dim lLayerIndex As Integer
        Dim pLayer As ILayer
        Dim pGroupLayer As ICompositeLayer

        bReturn = False
        For lLayerIndex = 0 To pMapFrame.Map.LayerCount - 1
            pLayer = pMapFrame.Map.Layer(lLayerIndex)
            If TypeOf pLayer Is ICompositeLayer Then
                pGroupLayer = pLayer
                ' Group layers are walked through CompositeHasAutoRefreshLayers.
                If CompositeHasAutoRefreshLayers(pGroupLayer) Then
                    bReturn = True
                    Exit For
                End If
                pLayer = pGroupLayer
            Else
                If m_pLegendLabeler.IsAutoRefreshedLegend(pLayer) Then
                    bReturn = True
                    Exit For
                End If
            End If
        Next
        Return bReturn
    End Function

    ''' <summary>
    ''' Recursive form of the test for group layers. Invalid children are skipped, and recursion
    ''' goes as deep as the groups are nested.
    ''' </summary>
    Private Function CompositeHasAutoRefreshLayers(ByRef pCompLayer As ICompositeLayer) As Boolean
        Dim bReturn As Boolean
        Dim lLayerIndex As Integer
        Dim pLayer As ILayer
        Dim pGroupLayer As ICompositeLayer

        bReturn = False
        For lLayerIndex = 0 To pCompLayer.Count - 1
            If pCompLayer.Layer(lLayerIndex).Valid Then
                pLayer = pCompLayer.Layer(lLayerIndex)
                If TypeOf pLayer Is ICompositeLayer Then
                    pGroupLayer = pLayer
                    If CompositeHasAutoRefreshLayers(pGroupLayer) Then
                        bReturn = True
                        Exit For
                    End If
                    pLayer = pGroupLayer
                Else
                    If m_pLegendLabeler.IsAutoRefreshedLegend(pLayer) Then
                        bReturn = True
                        Exit For
                    End If
                End If
            End If
        Next
        Return bReturn
    End Function

    ''' <summary>
    ''' Recursive collection for group layers. It skips invalid children and passes each non-group
    ''' child to CheckLayer.
    ''' </summary>
    Private Sub CheckCompositeLayerLayers(ByRef pCompLayer As ICompositeLayer)
        Dim lLayerIndex As Integer
        Dim pGroupLayer As ICompositeLayer

        For lLayerIndex = 0 To pCompLayer.Count - 1
            If pCompLayer.Layer(lLayerIndex).Valid Then
                If TypeOf pCompLayer.Layer(lLayerIndex) Is ICompositeLayer Then
                    pGroupLayer = pCompLayer.Layer(lLayerIndex)
                    CheckCompositeLayerLayers(pGroupLayer)
                Else
                    CheckLayer(pCompLayer.Layer(lLayerIndex))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a layer only if it is valid, is a feature layer, and is flagged by the labeler. All
    ''' other layers are ignored without error.
    ''' </summary>
    Private Sub CheckLayer(ByRef pLayer As ILayer)
        If Not pLayer.Valid Then Exit Sub
        If TypeOf pLayer Is IFeatureLayer Then
            If m_pLegendLabeler.IsAutoRefreshedLegend(pLayer) Then
                m_pAutoRefreshLayers.Add(pLayer)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds auto-refreshed labels for one frame. In series mode, each flagged layer is labelled
    ''' against either the current page feature's polygon, projected into the map's spatial
    ''' reference, or the frame's visible area in map units, as its IsUsingMapSeriesPolygonExtent
    ''' setting chooses. In non-series mode only the visible area is used, and drawable map series
    ''' frames are skipped.
    ''' </summary>
    Private Sub UpdateAutoRefreshLayers(ByRef pMapFrame As IMapFrame, Optional ByVal IsMapSeries As Boolean = False, Optional ByRef pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager = Nothing, Optional ByVal PageNumber As Integer = 0)
        ' A new collection is created before gathering, so layers from the previously processed
        ' frame are not labelled again.
        m_pAutoRefreshLayers = New Collection
        GetAutoRefreshLayers(pMapFrame)

        Dim i As Object
        Dim bRedraw As Boolean
        Dim pRefApplication As IApplication
        Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
        Dim pActiveView As IActiveView
        Dim pDisplay As ESRI.ArcGIS.Display.IDisplay
        Dim pMapFrameElement As IElement
        Dim pMapFrameEnvelopeClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pMapFrameEnvelope As IEnvelope
        Dim pMapFeature As IFeature
        Dim pSpatialReference As ISpatialReference
        Dim pFeatureGeometry As IGeometry

        Dim pLayer As ILayer
        Dim pLegendLabeler As FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler
        Dim pMap As IMap
        Dim pMapActiveView As IActiveView
        Dim pMapDisplay As ESRI.ArcGIS.Display.IDisplay
        Dim pPageLayoutGeometry As IGeometry
        Dim pMapSpatialReference As ISpatialReference
        Dim pFeatureGeometryProjected As IGeometry
        Dim sLabelExpression As String

        'MapLabeler:
        Dim pPolygon As IPolygon
        Dim pEnvelopeToPolygon As IPolygon
        Dim pPageLayout As IPageLayout
        Dim bUseMapExtent As Boolean
        Dim vCol As Object
        Dim vRow As Object
        Dim iColCount As Short
        Dim iRowCount As Short

        'Grid Labeler
        Dim sIndexString As String
        Dim dPaddingPercent As Double

        Dim bOK As Boolean

        Dim lMapSeriesPage As Integer

        'Get Environment settings
        Dim pRefInstance As Object
        'Create an AppRef instance using the known ProgID
        Dim pAppRefType As System.Type
        ' The running application is reached through AppRef to get the page layout and active
        ' view.
        pAppRefType = CreateObject("esriFramework.AppRef").GetType()
        pRefInstance = System.Activator.CreateInstance(pAppRefType)
        pRefApplication = pRefInstance
        pMxDoc = pRefApplication.Document
        pActiveView = pMxDoc.ActiveView
        pDisplay = pActiveView.ScreenDisplay

        pMap = pMapFrame.Map
        pMapActiveView = pMap
        pMapDisplay = pMapActiveView.ScreenDisplay

        ' PageNumber above 0 picks that local page's feature. Otherwise the series' DefaultPage
        ' feature is used, which is what SetLayoutToDefaultPage requests by passing 0. ShapeCopy
        ' gives a copy, so projecting it leaves the stored feature shape unchanged.
        If IsMapSeries Then
            If PageNumber > 0 Then
                pMapFeature = pMapSeriesManager.GetPageFeature(PageNumber)
            Else
                pMapFeature = pMapSeriesManager.GetPageFeature(pMapSeriesManager.DefaultPage)
            End If
            pFeatureGeometry = pMapFeature.ShapeCopy
            pSpatialReference = pFeatureGeometry.SpatialReference
            pMapSpatialReference = pMap.SpatialReference
            pFeatureGeometryProjected = pFeatureGeometry
            pFeatureGeometryProjected.SpatialReference = pSpatialReference
            pFeatureGeometryProjected.Project(pMapSpatialReference)
        End If

        pMapFrameElement = pMapFrame
        pMapFrameEnvelopeClone = pMapFrameElement.Geometry.Envelope
        pMapFrameEnvelope = pMapFrameEnvelopeClone.Clone
        ' For a rotated data frame, the frame rectangle is turned into a polygon and passed
        ' through TransformRotatedPageUnitsToMapUnits. For an unrotated one, the rectangle is
        ' converted in place by TransformRectFromPageToMapUnits and then turned into a polygon.
        If pMapDisplay.DisplayTransformation.Rotation <> 0 Then
            'Convert to a Polygon
            pEnvelopeToPolygon = General_Functions.Env2Polygon(pMapFrameEnvelope)
            pPolygon = pEnvelopeToPolygon
            pPageLayout = pMxDoc.PageLayout
            pPolygon = TransformRotatedPageUnitsToMapUnits(pPolygon, pPageLayout, pMapFrame)
            pEnvelopeToPolygon = pPolygon
            pPageLayoutGeometry = pPolygon
            pPageLayoutGeometry.SpatialReference = pMapFrame.Map.SpatialReference
        Else
            TransformRectFromPageToMapUnits(pMapFrameEnvelope, pMxDoc, pMapFrame)
            pEnvelopeToPolygon = General_Functions.Env2Polygon(pMapFrameEnvelope)
            pPageLayoutGeometry = pEnvelopeToPolygon
        End If

        sLabelExpression = ""
        bOK = False

        ' A new labeler is used for each layer. Layers with an empty label expression are skipped,
        ' messages are turned off, and labels are applied with SetLabels only when MakeLabels
        ' returns True.
        If IsMapSeries Then
            For i = 1 To m_pAutoRefreshLayers.Count
                pLayer = m_pAutoRefreshLayers.Item(i)
                pLegendLabeler = New FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler
                sLabelExpression = pLegendLabeler.LabelExpression(pLayer)
                If Len(sLabelExpression) > 0 Then
                    If pLegendLabeler.IsUsingMapSeriesPolygonExtent(pLayer) Then
                        pLegendLabeler.ShowMessages = False
                        bOK = pLegendLabeler.MakeLabels(pLayer, sLabelExpression, pFeatureGeometryProjected)
                        If bOK Then
                            pLegendLabeler.SetLabels(pLayer)
                        End If
                    Else
                        pLegendLabeler.ShowMessages = False
                        bOK = pLegendLabeler.MakeLabels(pLayer, sLabelExpression, pPageLayoutGeometry)
                        If bOK Then
                            pLegendLabeler.SetLabels(pLayer)
                        End If
                    End If
                End If
            Next
        Else
            ' In non-series mode, a frame that passes both IsMapSeriesFrame and CanDrawPages is
            ' left alone, because the series path labels it against its page.
            Dim bIsMapSeriesFrame As Boolean
            bIsMapSeriesFrame = False

            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then
                    bIsMapSeriesFrame = True
                End If
            End If

            If Not bIsMapSeriesFrame Then
                For i = 1 To m_pAutoRefreshLayers.Count
                    pLayer = m_pAutoRefreshLayers.Item(i)
                    pLegendLabeler = New FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler
                    sLabelExpression = pLegendLabeler.LabelExpression(pLayer)
                    If Len(sLabelExpression) > 0 Then
                        pLegendLabeler.ShowMessages = False
                        bOK = pLegendLabeler.MakeLabels(pLayer, sLabelExpression, pPageLayoutGeometry)
                        If bOK Then
                            pLegendLabeler.SetLabels(pLayer)
                        End If
                    End If
                Next
            End If

        End If

    End Sub


    ''' <summary>
    ''' Refreshes the table of contents, marks the document as changed, and then refits every legend
    ''' frame on the layout. Each legend is refreshed and redrawn, its frame geometry is replaced by
    ''' the bounds QueryBounds reports for the current screen display, and it is refreshed and
    ''' redrawn again at the new size.
    ''' </summary>
    Private Sub RefreshLegends(ByRef pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument)
        Dim pContentsView As ESRI.ArcGIS.ArcMapUI.IContentsView
        Dim pDocDirty As ESRI.ArcGIS.Framework.IDocumentDirty
        Dim i As Integer
        Dim pElement As IElement
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pSurroundFrame As IMapSurroundFrame
        Dim pLegend As ILegend
        Dim pEnvelope As IEnvelope

        pContentsView = pMxDoc.CurrentContentsView
        ' DBNull.Value is passed as the Refresh argument.
        pContentsView.Refresh(DBNull.Value)
        pDocDirty = pMxDoc
        pDocDirty.SetDirty()

        pGraphicsContainer = pMxDoc.PageLayout
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If TypeOf pElement Is IMapSurroundFrame Then
                pSurroundFrame = pElement
                If TypeOf pSurroundFrame.MapSurround Is ILegend Then
                    pLegend = pSurroundFrame.MapSurround
                    pLegend.Refresh()
                    pMxDoc.ActiveView.PartialRefresh(esriViewDrawPhase.esriViewGraphics, pElement, Nothing)
                    pEnvelope = New ESRI.ArcGIS.Geometry.Envelope
                    pLegend.QueryBounds(pMxDoc.ActiveView.ScreenDisplay, pElement.Geometry.Envelope, pEnvelope)
                    pElement.Geometry = pEnvelope
                    pLegend.Refresh()
                    pMxDoc.ActiveView.PartialRefresh(esriViewDrawPhase.esriViewGraphics, pElement, Nothing)
                    pEnvelope = Nothing
                End If
            End If
            pElement = pGraphicsContainer.Next
        Loop
    End Sub

#End Region

    ''' <summary>
    ''' Converts pEnv in place from page units to the data frame's map units. The two TransformRect
    ''' calls go through a shared device rectangle, first with the layout's display transformation
    ''' and then with the data frame's, and the option values passed decide each direction. The
    ''' method returns nothing, so callers read the converted rectangle from pEnv.
    ''' </summary>
    Private Sub TransformRectFromPageToMapUnits(ByRef pEnv As IEnvelope, ByRef pMXDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef pMapFrame As IMapFrame)
        Dim pMap As IMap
        Dim pPageLayout As IActiveView
        Dim pViewMap As IActiveView
        Dim ptrans_layout As IDisplayTransformation
        Dim ptrans_datafrm As IDisplayTransformation

        pMap = pMapFrame.Map
        pPageLayout = pMXDoc.PageLayout
        pViewMap = pMap

        ptrans_layout = pPageLayout.ScreenDisplay.DisplayTransformation
        ptrans_datafrm = pViewMap.ScreenDisplay.DisplayTransformation

        Dim rect As ESRI.ArcGIS.esriSystem.tagRECT
        ptrans_layout.TransformRect(pEnv, rect, 9)
        ptrans_datafrm.TransformRect(pEnv, rect, 5)

    End Sub

    ''' <summary>
    ''' Maps a page-unit polygon onto the map and returns the same polygon object, transformed in
    ''' place through ITransform2D. Its centroid is moved onto the rotation centre, it is scaled
    ''' about that centre by map scale times the page-to-map unit factor, and it is rotated about
    ''' the map centre by the negative of the data frame rotation. In grid mode the rotation centre
    ''' is the centre of cell (Row, Col), with rows counted from the top.
    ''' </summary>
    Public Function TransformRotatedPageUnitsToMapUnits(ByRef pPolygon As IPolygon, ByRef pPageLayout As IPageLayout, ByRef pMapFrame As IMapFrame, Optional ByRef IsIndexGrid As Boolean = False, Optional ByRef Row As Object = Nothing, Optional ByRef Col As Object = Nothing, Optional ByRef RowCount As Short = 0, Optional ByRef ColCount As Short = 0) As IPolygon
        'Transform Rotated to Map Units and return Polygon 
        ':Input: Rotated Page-Layout polygon in page units with type= ESRI.ArcGIS.Geometry.IPolygon 
        ':Input pPageLayout = Page Layout object with type ESRI.ArcGIS.Carto.IPageLayout 
        'pMapFrame= the MapFrame of the Polygon.
        'Return: The polygon with type ESRI.ArcGIS.Geometry.IPolygon

        Dim pMap As IMap
        Dim pTransform2D As ITransform2D
        Dim pArea As IArea
        Dim pPolyCenter As IPoint
        Dim pMapActiveView As IActiveView
        Dim pMapEnvelope As IEnvelope
        Dim pNewMapCenter As IPoint
        Dim pRotationCenter As IPoint
        Dim dRotation As Double
        Dim dUnitScale As Double
        Dim dFactorX As Double
        Dim dFactorY As Double
        Dim dScaleFactorX As Double
        Dim dScaleFactorY As Double
        Dim pTempPoint As IPoint
        Dim dTempX As Double
        Dim dTempY As Double
        Dim pConvertedPolygon As IPolygon


        pMap = pMapFrame.Map
        pTransform2D = pPolygon

        pConvertedPolygon = Nothing

        pArea = pTransform2D
        pPolyCenter = pArea.Centroid

        pMapActiveView = pMap
        pMapEnvelope = pMapActiveView.Extent

        pNewMapCenter = New ESRI.ArcGIS.Geometry.Point
        pRotationCenter = New ESRI.ArcGIS.Geometry.Point


        If IsIndexGrid = True Then
            ' If dynamic local page layout grid is the request the rotation point is the map frame center. 
            'Center of grid in space is the center of Map Frame Extent.
            pNewMapCenter.X = (pMapEnvelope.LowerLeft.X + pMapEnvelope.UpperRight.X) / 2
            pNewMapCenter.Y = (pMapEnvelope.LowerLeft.Y + pMapEnvelope.UpperRight.Y) / 2
            ' Cell centre across the extent. Example: extent x from 0 to 1000 with ColCount 4 and
            ' Col 1 gives 0 + 1000 * 1.5 / 4 = 375. The Y line below counts rows from the top, so
            ' on a 0 to 800 extent with RowCount 4, row 0 is centred at 800 * 3.5 / 4 = 700.
            pRotationCenter.X = pMapEnvelope.LowerLeft.X + ((pMapEnvelope.UpperRight.X - pMapEnvelope.LowerLeft.X) * ((Col + 0.5) / ColCount))
            'Grid center corresponding to the Row and Col location.
            pRotationCenter.Y = pMapEnvelope.LowerLeft.Y + ((pMapEnvelope.UpperRight.Y - pMapEnvelope.LowerLeft.Y) * (((RowCount - Row) - 0.5) / RowCount))
        Else
            pRotationCenter.X = (pMapEnvelope.LowerLeft.X + pMapEnvelope.UpperRight.X) / 2
            pRotationCenter.Y = (pMapEnvelope.LowerLeft.Y + pMapEnvelope.UpperRight.Y) / 2
            pNewMapCenter.X = (pMapEnvelope.LowerLeft.X + pMapEnvelope.UpperRight.X) / 2
            pNewMapCenter.Y = (pMapEnvelope.LowerLeft.Y + pMapEnvelope.UpperRight.Y) / 2
        End If

        'Change the polygon rotation angle if Data Frame is Rotated.
        'Page-Layout Polygon has already been rotated by PageLayout.Rotation angle
        'the UpperLeft corner of the Layout has been moved to (0, 0).

        dRotation = Deg2Rad(pMapActiveView.ScreenDisplay.DisplayTransformation.Rotation)

        dUnitScale = PageUnitsToMapUnits(pPageLayout, pMap)
        ' The two moves shift the polygon's centroid onto the rotation centre without changing its
        ' shape.
        pTransform2D.Move(-pPolyCenter.X, -pPolyCenter.Y)
        pTransform2D.Move(pRotationCenter.X, pRotationCenter.Y)
        ' Example: map scale 25000 and a page unit of inches over a map unit of metres gives 25000
        ' * 0.0254 = 635 map units per page unit.
        pTransform2D.Scale(pRotationCenter, pMapFrame.Map.MapScale * dUnitScale, pMapFrame.Map.MapScale * dUnitScale)
        ' Rotating by the negative data-frame angle lines the polygon up with the rotated map
        ' display.
        pTransform2D.Rotate(pNewMapCenter, -dRotation)
        pConvertedPolygon = pTransform2D
        Return pConvertedPolygon

    End Function

    ''' <summary>
    ''' Returns how many map units equal one layout unit, using the units of the layout's and the
    ''' map's display transformations. Example: inches to metres gives 0.0254.
    ''' </summary>
    Public Function PageUnitsToMapUnits(ByRef pPageLayout As IPageLayout, ByRef pMap As IMap) As Double
        Dim pUnitConverter As ESRI.ArcGIS.esriSystem.IUnitConverter
        Dim pLayoutActiveView As IActiveView
        Dim pMapActiveView As IActiveView
        Dim dLayoutToMapUnits As Double

        pLayoutActiveView = pPageLayout
        pMapActiveView = pMap
        pUnitConverter = New ESRI.ArcGIS.esriSystem.UnitConverter
        dLayoutToMapUnits = pUnitConverter.ConvertUnits(1, pLayoutActiveView.ScreenDisplay.DisplayTransformation.Units, pMapActiveView.ScreenDisplay.DisplayTransformation.Units)
        Return dLayoutToMapUnits
    End Function

    Public Function Deg2Rad(ByRef dDeg As Double) As Double
        Dim dPi As Double

        ' Atan(1) is π/4, so this is π. Example: 90 degrees gives 90 / 180 * π, about 1.5708.
        dPi = Math.Atan(1) * 4
        Deg2Rad = dDeg / 180 * dPi
    End Function


End Class
