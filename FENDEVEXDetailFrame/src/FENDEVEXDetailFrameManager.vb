''' <summary>
''' Drives a detail frame: a group element on the layout that shows, for the page of a map series
''' frame, a detail map of the features of a detail layer on that page, drawn with the series
''' map's layers in the group's frame rectangle. A page without detail features shows none.
''' </summary>
<ComClass(FENDEVEXDetailFrameManager.ClassId, FENDEVEXDetailFrameManager.InterfaceId, FENDEVEXDetailFrameManager.EventsId), _
ProgId("FENDEVEXDetailFrame.FENDEVEXDetailFrameManager")> _
Public Class FENDEVEXDetailFrameManager

#Region "COM GUIDs"
    Public Const ClassId As String = "12A23596-36F4-44E2-A3C5-EBC27B508BFF"
    Public Const InterfaceId As String = "A4D0356C-B865-4D6F-9134-F9F46F85D50A"
    Public Const EventsId As String = "CF513E3D-AE6B-4669-AB32-A2B022CCA392"
#End Region

    ''' <summary>Name of the map frame RefreshDetailFrame puts into the group.</summary>
    Private Const DETAIL_MAP As String = "DETAILMAP"

    Private m_bDetailFrameSet As Boolean
    Private m_pDetailFrame As IGroupElement
    Private m_pMapSeriesFrame As IMapFrame
    Private m_pMapSeriesManager As FENDEVEXMapSeriesManager
    Private m_pDetailLayer As IFeatureLayer
    Private m_dMarginPercent As Double

    Public Sub New()
        MyBase.New()
        m_bDetailFrameSet = False
    End Sub

    ''' <summary>
    ''' Reads the element's detail frame properties and sets up its map series frame and detail
    ''' layer. A failure is shown in a dialog, not raised; RefreshDetailFrame then refuses until a
    ''' SetDetailFrame succeeds.
    ''' </summary>
    Public Sub SetDetailFrame(ByRef DetailFrame As IGroupElement)
        Dim pProperties As IPropertySet
        Dim sProblem As String

        Try
            m_bDetailFrameSet = False
            pProperties = GetElementProperties(DetailFrame, DETAILFRAME_PROPERTIES)
            If pProperties Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXDetailFrameManager.SetDetailFrame", "Group element has no detail frame properties.")
            End If
            sProblem = FindSources(pProperties, m_pMapSeriesFrame, m_pDetailLayer)
            If Len(sProblem) > 0 Then
                Err.Raise(vbObjectError + 513, "FENDEVEXDetailFrameManager.SetDetailFrame", sProblem)
            End If
            m_pMapSeriesManager = New FENDEVEXMapSeriesManager
            m_pMapSeriesManager.SetMapFrame(m_pMapSeriesFrame)
            m_dMarginPercent = pProperties.GetProperty("MarginPercent")
            m_pDetailFrame = DetailFrame
            m_bDetailFrameSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize detail frame properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsDetailFrameElement(ByRef GroupElement As IGroupElement) As Boolean
        IsDetailFrameElement = HasElementProperties(GroupElement, DETAILFRAME_PROPERTIES)
    End Function

    ''' <summary>Works without SetDetailFrame: the element has detail frame properties whose map series frame and detail layer exist.</summary>
    Public Function CanDrawDetails(ByRef DetailFrame As IGroupElement) As Boolean
        Dim pProperties As IPropertySet
        Dim pMapFrame As IMapFrame = Nothing
        Dim pLayer As IFeatureLayer = Nothing

        CanDrawDetails = False
        pProperties = GetElementProperties(DetailFrame, DETAILFRAME_PROPERTIES)
        If pProperties Is Nothing Then Exit Function
        Try
            CanDrawDetails = Len(FindSources(pProperties, pMapFrame, pLayer)) = 0
        Catch ex As Exception
            CanDrawDetails = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the map series frame (by element name on the document's layout) and the detail layer
    ''' in its map; returns what is missing, or "" when both are there.
    ''' </summary>
    Private Function FindSources(ByRef pProperties As IPropertySet, ByRef pMapFrame As IMapFrame, ByRef pDetailLayer As IFeatureLayer) As String
        Dim sMapFrameName As String = pProperties.GetProperty("MapSeriesFrameName")
        Dim sLayerName As String = pProperties.GetProperty("DetailLayerName")
        Dim sProblem As String = ""

        pMapFrame = FindSeriesFrame(sMapFrameName, sProblem)
        If pMapFrame Is Nothing Then Return sProblem
        pDetailLayer = FindFeatureLayer(sLayerName, pMapFrame.Map)
        If pDetailLayer Is Nothing Then Return "Detail layer '" & sLayerName & "' not found in map series frame '" & sMapFrameName & "'."
        If pDetailLayer.FeatureClass Is Nothing Then Return "Detail layer '" & sLayerName & "' has no data."
        Return ""
    End Function

    ''' <summary>
    ''' Replaces the group's detail map with one for the page of the series (0: the series' default
    ''' page; none for a page outside the series or a page without detail features): the detail
    ''' features meeting the page's feature, their envelope with MarginPercent added on each side.
    ''' </summary>
    Public Sub RefreshDetailFrame(ByRef PageNumber As Integer)
        Dim pExtent As IEnvelope
        Dim lPage As Integer

        Try
            If m_bDetailFrameSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXDetailFrameManager.RefreshDetailFrame", "DetailFrame has not been set.")
            End If
            DeleteNamedElements(m_pDetailFrame, DETAIL_MAP)
            lPage = PageNumber
            If lPage = 0 Then lPage = System.Math.Min(m_pMapSeriesManager.DefaultPage, m_pMapSeriesManager.PageCount)
            If lPage < 1 Or lPage > m_pMapSeriesManager.PageCount Then Exit Sub
            pExtent = DetailExtent(m_pMapSeriesManager.GetPageFeature(lPage))
            If pExtent Is Nothing Then Exit Sub
            m_pDetailFrame.AddElement(MakeDetailMap(pExtent))
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to update detail frame." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>The envelope of the detail features (definition query applied) meeting the page's feature, with the margin; Nothing when there are none.</summary>
    Private Function DetailExtent(ByRef pPageFeature As IFeature) As IEnvelope
        Dim pEnvelope As IEnvelope

        pEnvelope = FeaturesEnvelope(m_pDetailLayer, pPageFeature.Shape)
        If Not pEnvelope Is Nothing Then
            pEnvelope.Expand(pEnvelope.Width * m_dMarginPercent / 100, pEnvelope.Height * m_dMarginPercent / 100, False)
        End If
        DetailExtent = pEnvelope
    End Function

    ''' <summary>A map frame on the group's frame rectangle whose map holds copies of the series map's layers, at the extent.</summary>
    Private Function MakeDetailMap(ByRef pExtent As IEnvelope) As IElement
        Dim pSeriesMap As IMap = m_pMapSeriesFrame.Map
        Dim pMap As IMap
        Dim pMapFrame As IMapFrame
        Dim pElement As IElement
        Dim pObjectCopy As IObjectCopy
        Dim i As Integer

        pMap = New Map
        pMap.Name = CType(m_pDetailFrame, IElementProperties).Name
        pMap.SpatialReference = pSeriesMap.SpatialReference
        pObjectCopy = New ObjectCopy
        ' AddLayer puts each layer on top, so the bottom layer goes first.
        For i = pSeriesMap.LayerCount - 1 To 0 Step -1
            pMap.AddLayer(pObjectCopy.Copy(pSeriesMap.Layer(i)))
        Next
        pMapFrame = New MapFrame
        pElement = pMapFrame
        pElement.Geometry = FrameEnvelope(m_pDetailFrame)
        pMapFrame.Map = pMap
        CType(pMap, IActiveView).Extent = pExtent
        CType(pElement, IElementProperties).Name = DETAIL_MAP
        MakeDetailMap = pElement
    End Function

    Public Function MakeDetailFrameProperties() As IPropertySet
        MakeDetailFrameProperties = NewDetailFrameProperties()
    End Function

    Public Sub AddDetailFrameProperties(ByRef GroupElement As IGroupElement, ByRef DetailFrameProperties As IPropertySet)
        If Not SetElementProperties(GroupElement, DETAILFRAME_PROPERTIES, DetailFrameProperties) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXDetailFrameManager.AddDetailFrameProperties", "Error attempting to set detail frame properties.")
        End If
    End Sub

    Public Sub RemoveDetailFrameProperties(ByRef GroupElement As IGroupElement)
        DeleteElementProperties(GroupElement, DETAILFRAME_PROPERTIES)
    End Sub

End Class
