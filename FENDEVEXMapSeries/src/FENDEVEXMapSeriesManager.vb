''' <summary>
''' Drives a map series frame: one page per feature of the index layer in the frame's map, in the
''' order the series properties set, the map's extent following the page's feature.
''' </summary>
<ComClass(FENDEVEXMapSeriesManager.ClassId, FENDEVEXMapSeriesManager.InterfaceId, FENDEVEXMapSeriesManager.EventsId), _
ProgId("FENDEVEXMapSeries.FENDEVEXMapSeriesManager")> _
Public Class FENDEVEXMapSeriesManager

#Region "COM GUIDs"
    Public Const ClassId As String = "09967DAF-B165-4B0A-B5B8-CBDFFEB75F7D"
    Public Const InterfaceId As String = "E3A9E561-F557-4750-953F-B5958674BBE8"
    Public Const EventsId As String = "F42114AB-8DF1-4484-94A5-6D7B9FE12C39"
#End Region

    ''' <summary>Name of the text elements SetMapToPageNumber puts in the map for the adjacent pages.</summary>
    Private Const ADJACENT_LABEL As String = "MapSeriesAdjacentLabel"

    Private m_bMapFrameSet As Boolean
    Private m_pMapFrame As IMapFrame
    Private m_pMapSeriesProperties As IPropertySet
    Private m_pIndexLayer As IFeatureLayer
    ''' <summary>The index features' OIDs in page order: page n is item n - 1.</summary>
    Private m_pPageOIDs As List(Of Integer)

    Private m_lStartingPage As Integer
    Private m_lDefaultPage As Integer
    Private m_lExtentType As Integer
    Private m_dMarginPercent As Double
    Private m_dFixedScale As Double
    Private m_bLabelAdjacentPages As Boolean

    Private m_bRunMacroBefore As Boolean
    Private m_sMacroBeforeDocument As String
    Private m_sMacroBeforeModule As String
    Private m_sMacroBeforeMacro As String
    Private m_bRunMacroAfter As Boolean
    Private m_sMacroAfterDocument As String
    Private m_sMacroAfterModule As String
    Private m_sMacroAfterMacro As String
    Private m_sMacroType As String

    Public Sub New()
        MyBase.New()
        m_bMapFrameSet = False
    End Sub

    Public Sub Reset()
        m_pMapFrame = Nothing
        m_pMapSeriesProperties = Nothing
        m_pIndexLayer = Nothing
        m_pPageOIDs = Nothing
        m_bMapFrameSet = False
    End Sub

    ''' <summary>
    ''' Reads the frame's series properties and lists its pages. A failure is shown in a dialog,
    ''' not raised; the guarded members then raise until a SetMapFrame succeeds.
    ''' </summary>
    Public Sub SetMapFrame(ByRef MapFrame As IMapFrame)
        Dim lVersion As Integer
        Dim sIndexLayerName As String
        Dim sOrderFieldName As String

        Try
            m_bMapFrameSet = False
            m_pMapSeriesProperties = GetElementProperties(MapFrame, MAPSERIES_PROPERTIES, "MapFrame has no map series properties.")
            m_pMapFrame = MapFrame

            lVersion = m_pMapSeriesProperties.GetProperty("Version")
            sIndexLayerName = m_pMapSeriesProperties.GetProperty("IndexLayerName")
            sOrderFieldName = m_pMapSeriesProperties.GetProperty("PageOrderFieldName")
            m_lStartingPage = m_pMapSeriesProperties.GetProperty("StartingPage")
            m_lDefaultPage = m_pMapSeriesProperties.GetProperty("DefaultPage")
            m_lExtentType = m_pMapSeriesProperties.GetProperty("ExtentType")
            m_dMarginPercent = m_pMapSeriesProperties.GetProperty("MarginPercent")
            m_dFixedScale = m_pMapSeriesProperties.GetProperty("FixedScale")
            m_bLabelAdjacentPages = m_pMapSeriesProperties.GetProperty("LabelAdjacentPages")

            m_bRunMacroBefore = m_pMapSeriesProperties.GetProperty("RunMacroBefore")
            m_sMacroBeforeDocument = m_pMapSeriesProperties.GetProperty("MacroBeforeDocument")
            m_sMacroBeforeModule = m_pMapSeriesProperties.GetProperty("MacroBeforeModule")
            m_sMacroBeforeMacro = m_pMapSeriesProperties.GetProperty("MacroBeforeMacro")
            m_bRunMacroAfter = m_pMapSeriesProperties.GetProperty("RunMacroAfter")
            m_sMacroAfterDocument = m_pMapSeriesProperties.GetProperty("MacroAfterDocument")
            m_sMacroAfterModule = m_pMapSeriesProperties.GetProperty("MacroAfterModule")
            m_sMacroAfterMacro = m_pMapSeriesProperties.GetProperty("MacroAfterMacro")
            m_sMacroType = m_pMapSeriesProperties.GetProperty("MacroType")

            m_pIndexLayer = FindFeatureLayer(sIndexLayerName, MapFrame.Map)
            If m_pIndexLayer Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.SetMapFrame", "Index layer '" & sIndexLayerName & "' not found in the map.")
            End If
            m_pPageOIDs = ListPages(m_pIndexLayer, sOrderFieldName)

            m_bMapFrameSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize map series properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsMapSeriesFrame(ByRef MapFrame As IMapFrame) As Boolean
        IsMapSeriesFrame = HasElementProperties(MapFrame, MAPSERIES_PROPERTIES)
    End Function

    ''' <summary>
    ''' Works without SetMapFrame: the frame has series properties and its map holds the index
    ''' layer with at least one feature.
    ''' </summary>
    Public Function CanDrawPages(ByRef MapFrame As IMapFrame) As Boolean
        Dim pProperties As IPropertySet
        Dim pIndexLayer As IFeatureLayer

        CanDrawPages = False
        If HasElementProperties(MapFrame, MAPSERIES_PROPERTIES) = False Then Exit Function
        Try
            pProperties = GetElementProperties(MapFrame, MAPSERIES_PROPERTIES)
            pIndexLayer = FindFeatureLayer(CStr(pProperties.GetProperty("IndexLayerName")), MapFrame.Map)
            If pIndexLayer Is Nothing Then Exit Function
            If pIndexLayer.FeatureClass Is Nothing Then Exit Function
            CanDrawPages = pIndexLayer.FeatureClass.FeatureCount(LayerFilter(pIndexLayer)) > 0
        Catch ex As Exception
            CanDrawPages = False
        End Try
    End Function

    Public Function MakeSeriesProperties() As IPropertySet
        MakeSeriesProperties = NewSeriesProperties()
    End Function

    Public Sub AddSeriesProperties(ByRef MapFrame As IMapFrame, ByRef SeriesProperties As IPropertySet)
        If Not SetElementProperties(MapFrame, MAPSERIES_PROPERTIES, SeriesProperties) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.AddSeriesProperties", "Error attempting to set map series properties.")
        End If
    End Sub

    Public Sub RemoveSeriesProperties(ByRef MapFrame As IMapFrame)
        DeleteElementProperties(MapFrame, MAPSERIES_PROPERTIES)
    End Sub

    ''' <summary>The map series frames on a layout (a series or book template's page), in its element order.</summary>
    Public Function LayoutMapSeriesFrames(ByVal Layout As IGraphicsContainer) As List(Of IMapFrame)
        Dim pElement As IElement

        LayoutMapSeriesFrames = New List(Of IMapFrame)
        Layout.Reset()
        pElement = Layout.Next
        Do While Not pElement Is Nothing
            If TypeOf pElement Is IMapFrame Then
                If IsMapSeriesFrame(pElement) Then LayoutMapSeriesFrames.Add(pElement)
            End If
            pElement = Layout.Next
        Loop
    End Function

    ''' <summary>The pages of a layout: the last page of its map series frames (StartingPage + PageCount - 1), else one.</summary>
    Public Function LayoutPageCount(ByVal Layout As IGraphicsContainer) As Integer
        Dim pMapSeriesManager As New FENDEVEXMapSeriesManager
        Dim lLastPage As Integer

        LayoutPageCount = 1
        For Each pMapFrame As IMapFrame In LayoutMapSeriesFrames(Layout)
            pMapSeriesManager.Reset()
            pMapSeriesManager.SetMapFrame(pMapFrame)
            Try
                lLastPage = pMapSeriesManager.StartingPage + pMapSeriesManager.PageCount - 1
                If lLastPage > LayoutPageCount Then LayoutPageCount = lLastPage
            Catch ex As Exception
                ' A series that can not be read (SetMapFrame has said why) adds no pages.
            End Try
        Next
    End Function

    ''' <summary>The default page of the layout's first map series frame (the page the layout shows when it is refreshed), else 1.</summary>
    Public Function LayoutDefaultPage(ByVal Layout As IGraphicsContainer) As Integer
        Dim pMapSeriesManager As New FENDEVEXMapSeriesManager

        LayoutDefaultPage = 1
        For Each pMapFrame As IMapFrame In LayoutMapSeriesFrames(Layout)
            pMapSeriesManager.SetMapFrame(pMapFrame)
            Try
                Return pMapSeriesManager.DefaultPage
            Catch ex As Exception
                ' A series that can not be read (SetMapFrame has said why) keeps page 1.
            End Try
        Next
    End Function

    ''' <summary>Makes the page the default page of each map series frame of the layout.</summary>
    Public Sub SetLayoutDefaultPage(ByVal Layout As IGraphicsContainer, ByVal PageNumber As Integer)
        Dim pProps As IPropertySet

        For Each pMapFrame As IMapFrame In LayoutMapSeriesFrames(Layout)
            pProps = GetElementProperties(pMapFrame, MAPSERIES_PROPERTIES)
            pProps.SetProperty("DefaultPage", PageNumber)
            AddSeriesProperties(pMapFrame, pProps)
        Next
    End Sub

    ''' <summary>
    ''' The OIDs of the index layer's features (its definition query applied), ordered by the field
    ''' values ("&lt;None&gt;": feature order); equal values keep feature order.
    ''' </summary>
    Private Function ListPages(ByRef pIndexLayer As IFeatureLayer, ByVal sOrderFieldName As String) As List(Of Integer)
        Dim pFeatureClass As IFeatureClass
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim lFieldIndex As Integer
        Dim pOIDs As New List(Of Integer)
        Dim pValues As New List(Of Object)

        pFeatureClass = pIndexLayer.FeatureClass
        lFieldIndex = -1
        If sOrderFieldName <> "<None>" And Len(sOrderFieldName) > 0 Then
            lFieldIndex = pFeatureClass.FindField(sOrderFieldName)
            If lFieldIndex < 0 Then
                Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.ListPages", "Page order field '" & sOrderFieldName & "' not found.")
            End If
        End If

        pFeatureCursor = pFeatureClass.Search(LayerFilter(pIndexLayer), False)
        pFeature = pFeatureCursor.NextFeature
        Do Until pFeature Is Nothing
            pOIDs.Add(pFeature.OID)
            If lFieldIndex >= 0 Then pValues.Add(pFeature.Value(lFieldIndex))
            pFeature = pFeatureCursor.NextFeature
        Loop

        If lFieldIndex < 0 Then
            pOIDs.Sort()
            Return pOIDs
        End If
        ' OrderBy is stable; empty values come first.
        Return Enumerable.Range(0, pOIDs.Count).OrderBy(Function(i) pValues(i), New PageValueComparer).Select(Function(i) pOIDs(i)).ToList()
    End Function

    Private Class PageValueComparer
        Implements IComparer(Of Object)

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer(Of Object).Compare
            Dim bNoX As Boolean = IsDBNull(x) Or x Is Nothing
            Dim bNoY As Boolean = IsDBNull(y) Or y Is Nothing
            If bNoX Or bNoY Then Return If(bNoX, 0, 1) - If(bNoY, 0, 1)
            Return System.Collections.Comparer.Default.Compare(x, y)
        End Function
    End Class

    Private Sub CheckMapFrameSet(ByVal sMember As String)
        If m_bMapFrameSet = False Then
            Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager." & sMember, "MapFrame has not been set.")
        End If
    End Sub

    Public ReadOnly Property IndexLayer() As IFeatureLayer
        Get
            CheckMapFrameSet("IndexLayer")
            IndexLayer = m_pIndexLayer
        End Get
    End Property

    Public ReadOnly Property StartingPage() As Integer
        Get
            CheckMapFrameSet("StartingPage")
            StartingPage = m_lStartingPage
        End Get
    End Property

    Public ReadOnly Property PageCount() As Integer
        Get
            CheckMapFrameSet("PageCount")
            PageCount = m_pPageOIDs.Count
        End Get
    End Property

    ''' <summary>The stored default page; the caller caps it at PageCount.</summary>
    Public ReadOnly Property DefaultPage() As Integer
        Get
            CheckMapFrameSet("DefaultPage")
            DefaultPage = m_lDefaultPage
        End Get
    End Property

    ''' <summary>The index feature of a page of the series (1 to PageCount).</summary>
    Public Function GetPageFeature(ByVal PageNumber As Integer) As IFeature
        CheckMapFrameSet("GetPageFeature")
        If PageNumber < 1 Or PageNumber > m_pPageOIDs.Count Then
            Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.GetPageFeature", "Page number out of range.")
        End If
        GetPageFeature = m_pIndexLayer.FeatureClass.GetFeature(m_pPageOIDs(PageNumber - 1))
    End Function

    ''' <summary>
    ''' The page of an index feature (also one read through a copy of the index layer); 0 for a
    ''' feature of another layer or one that is no page.
    ''' </summary>
    Public Function GetPageNumber(ByRef Feature As IFeature) As Integer
        CheckMapFrameSet("GetPageNumber")
        GetPageNumber = 0
        If Feature Is Nothing Then Exit Function
        If Not IsSameClass(Feature.Class, m_pIndexLayer.FeatureClass) Then Exit Function
        GetPageNumber = m_pPageOIDs.IndexOf(Feature.OID) + 1
    End Function

    Private Function IsSameClass(ByVal pClass As Object, ByVal pIndexClass As Object) As Boolean
        Dim pDataset As IDataset
        Dim pIndexDataset As IDataset

        If pClass Is pIndexClass Then Return True
        If Not TypeOf pClass Is IDataset Or Not TypeOf pIndexClass Is IDataset Then Return False
        pDataset = pClass
        pIndexDataset = pIndexClass
        If UCase(pDataset.Name) <> UCase(pIndexDataset.Name) Then Return False
        If pDataset.Workspace Is Nothing Or pIndexDataset.Workspace Is Nothing Then Return False
        Return UCase(pDataset.Workspace.PathName) = UCase(pIndexDataset.Workspace.PathName)
    End Function

    ''' <summary>
    ''' Moves the frame's map to a page. Key is the renderer's day key; a wrong key, an unset frame
    ''' or a page outside 1 to PageCount changes nothing and is reported in a dialog.
    ''' </summary>
    Public Sub SetMapToPageNumber(ByRef PageNumber As Integer, ByRef Key As String)
        Dim vNow As DateTime
        Dim oDKey As CDkey
        Dim vCDKeyStatus
        Dim lPage As Integer
        Try
            'Check that the component has been unlocked.
            oDKey = New CDkey
            oDKey.Modulus = 609
            vNow = DateAdd(DateInterval.Day, 1, Today)
            vCDKeyStatus = oDKey.Status(Today, Key, vNow, "MLCLML28H83F")
            If vCDKeyStatus <> CDkey.CDStatus.CDOkay Then
                Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.SetMapToPageNumber", "Error communicating with MapSeriesManager.")
            End If
            lPage = PageNumber
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.SetMapToPageNumber", "MapFrame has not been set.")
            End If
            If lPage < 1 Or lPage > m_pPageOIDs.Count Then
                Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.SetMapToPageNumber", "Page number out of range.")
            End If
            DrawPage(lPage)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to update map series page." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' ExtentType 1 centres the map on the page feature at FixedScale; otherwise the extent is the
    ''' feature's envelope with MarginPercent of its width and height added on each side.
    ''' </summary>
    Private Sub DrawPage(ByVal lPage As Integer)
        Dim pFeature As IFeature
        Dim pEnvelope As IEnvelope
        Dim pActiveView As IActiveView
        Dim pMap As IMap

        pFeature = GetPageFeature(lPage)
        pEnvelope = pFeature.ShapeCopy.Envelope
        pMap = m_pMapFrame.Map
        pActiveView = pMap

        If m_lExtentType = 1 Then
            If m_dFixedScale <= 0 Then
                Err.Raise(vbObjectError + 513, "FENDEVEXMapSeriesManager.DrawPage", "No fixed scale has been set.")
            End If
            pActiveView.Extent = pEnvelope
            pMap.MapScale = m_dFixedScale
        Else
            pEnvelope.Expand(pEnvelope.Width * m_dMarginPercent / 100, pEnvelope.Height * m_dMarginPercent / 100, False)
            pActiveView.Extent = pEnvelope
        End If

        RemoveAdjacentLabels()
        If m_bLabelAdjacentPages = True Then LabelAdjacentPages(pFeature)
    End Sub

    ''' <summary>
    ''' Puts the page number of each index feature touching the page's feature into the map, at the
    ''' middle of the part of that feature's envelope the map shows.
    ''' </summary>
    Private Sub LabelAdjacentPages(ByRef pPageFeature As IFeature)
        Dim pSpatialFilter As ISpatialFilter
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pVisible As IEnvelope
        Dim pLabelArea As IEnvelope
        Dim pPoint As IPoint
        Dim pTextElement As ITextElement
        Dim pElement As IElement
        Dim lPage As Integer

        pGraphicsContainer = m_pMapFrame.Map
        pVisible = CType(m_pMapFrame.Map, IActiveView).Extent
        pSpatialFilter = New SpatialFilter
        pSpatialFilter.Geometry = pPageFeature.Shape
        pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        pFeatureCursor = m_pIndexLayer.FeatureClass.Search(pSpatialFilter, False)
        pFeature = pFeatureCursor.NextFeature
        Do Until pFeature Is Nothing
            lPage = GetPageNumber(pFeature)
            If lPage > 0 And pFeature.OID <> pPageFeature.OID Then
                pLabelArea = pFeature.ShapeCopy.Envelope
                pLabelArea.Intersect(pVisible)
                If Not pLabelArea.IsEmpty Then
                    pPoint = New ESRI.ArcGIS.Geometry.Point
                    pPoint.PutCoords((pLabelArea.XMin + pLabelArea.XMax) / 2, (pLabelArea.YMin + pLabelArea.YMax) / 2)
                    pTextElement = New TextElement
                    pTextElement.Text = CStr(m_lStartingPage + lPage - 1)
                    pElement = pTextElement
                    pElement.Geometry = pPoint
                    CType(pElement, IElementProperties).Name = ADJACENT_LABEL
                    pGraphicsContainer.AddElement(pElement, 0)
                End If
            End If
            pFeature = pFeatureCursor.NextFeature
        Loop
    End Sub

    ''' <summary>Takes the adjacent page labels out of the frame's map.</summary>
    Public Sub RemoveAdjacentLabels()
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pLabels As New List(Of IElement)

        CheckMapFrameSet("RemoveAdjacentLabels")
        pGraphicsContainer = m_pMapFrame.Map
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If TypeOf pElement Is IElementProperties Then
                If CType(pElement, IElementProperties).Name = ADJACENT_LABEL Then pLabels.Add(pElement)
            End If
            pElement = pGraphicsContainer.Next
        Loop
        For Each pElement In pLabels
            pGraphicsContainer.DeleteElement(pElement)
        Next
    End Sub

    ''' <summary>Document, module and macro of a VBA macro; toolbox and tool name of a tool.</summary>
    Public ReadOnly Property BeforeMacro() As Object
        Get
            CheckMapFrameSet("BeforeMacro")
            BeforeMacro = New Object() {m_sMacroBeforeDocument, m_sMacroBeforeModule, m_sMacroBeforeMacro}
        End Get
    End Property

    Public ReadOnly Property AfterMacro() As Object
        Get
            CheckMapFrameSet("AfterMacro")
            AfterMacro = New Object() {m_sMacroAfterDocument, m_sMacroAfterModule, m_sMacroAfterMacro}
        End Get
    End Property

    ''' <summary>A macro counts when its run flag is on and its first two ids are filled in.</summary>
    Public Function HasBeforeMacro() As Boolean
        CheckMapFrameSet("HasBeforeMacro")
        HasBeforeMacro = m_bRunMacroBefore = True And Len(m_sMacroBeforeDocument) > 0 And Len(m_sMacroBeforeModule) > 0
    End Function

    Public Function HasAfterMacro() As Boolean
        CheckMapFrameSet("HasAfterMacro")
        HasAfterMacro = m_bRunMacroAfter = True And Len(m_sMacroAfterDocument) > 0 And Len(m_sMacroAfterModule) > 0
    End Function

    ''' <summary>"VBA" for a VBA macro; any other value means a geoprocessing tool.</summary>
    Public Function MacroType() As String
        CheckMapFrameSet("MacroType")
        MacroType = m_sMacroType
    End Function

End Class
