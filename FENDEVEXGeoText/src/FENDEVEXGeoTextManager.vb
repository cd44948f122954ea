''' <summary>
''' Drives a geo-text element: a text element whose text follows the map of a data frame on the
''' layout, the values of a field of a layer's features inside the map's current extent.
''' </summary>
<ComClass(FENDEVEXGeoTextManager.ClassId, FENDEVEXGeoTextManager.InterfaceId, FENDEVEXGeoTextManager.EventsId), _
ProgId("FENDEVEXGeoText.FENDEVEXGeoTextManager")> _
Public Class FENDEVEXGeoTextManager

#Region "COM GUIDs"
    Public Const ClassId As String = "A5DD08D2-C28A-4A2D-8A5B-5EACB3359018"
    Public Const InterfaceId As String = "0F6B68F5-5200-4284-8968-95F6BD8C33A9"
    Public Const EventsId As String = "E3EF4890-159D-4C8D-8EA7-349F8EAF286A"
#End Region

    Private m_bTextElementSet As Boolean
    Private m_pTextElement As ITextElement
    Private m_pMapFrame As IMapFrame
    Private m_pLayer As IFeatureLayer
    Private m_lFieldIndex As Integer
    Private m_sPrefix As String
    Private m_sDelimiter As String

    Public Sub New()
        MyBase.New()
        m_bTextElementSet = False
    End Sub

    Public Sub Reset()
        m_pTextElement = Nothing
        m_pMapFrame = Nothing
        m_pLayer = Nothing
        m_bTextElementSet = False
    End Sub

    ''' <summary>
    ''' Reads the element's geo-text properties and finds their data frame, layer and field. A
    ''' failure is shown in a dialog, not raised; UpdateText then refuses until a SetTextElement
    ''' succeeds.
    ''' </summary>
    Public Sub SetTextElement(ByRef TextElement As ITextElement)
        Dim pProperties As IPropertySet
        Dim sProblem As String

        Try
            Reset()
            pProperties = GetElementProperties(TextElement, GEOTEXT_PROPERTIES)
            If pProperties Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXGeoTextManager.SetTextElement", "Text element has no geo-text properties.")
            End If
            sProblem = FindSources(pProperties, m_pMapFrame, m_pLayer, m_lFieldIndex)
            If Len(sProblem) > 0 Then
                Err.Raise(vbObjectError + 513, "FENDEVEXGeoTextManager.SetTextElement", sProblem)
            End If
            m_sPrefix = pProperties.GetProperty("Prefix")
            m_sDelimiter = pProperties.GetProperty("Delimiter")
            m_pTextElement = TextElement
            m_bTextElementSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize geo-text properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsGeoTextElement(ByRef TextElement As ITextElement) As Boolean
        IsGeoTextElement = HasElementProperties(TextElement, GEOTEXT_PROPERTIES)
    End Function

    ''' <summary>Works without SetTextElement: the element has geo-text properties whose data frame, layer and field exist.</summary>
    Public Function CanDrawText(ByRef TextElement As ITextElement) As Boolean
        Dim pProperties As IPropertySet
        Dim pMapFrame As IMapFrame = Nothing
        Dim pLayer As IFeatureLayer = Nothing
        Dim lFieldIndex As Integer

        CanDrawText = False
        pProperties = GetElementProperties(TextElement, GEOTEXT_PROPERTIES)
        If pProperties Is Nothing Then Exit Function
        Try
            CanDrawText = Len(FindSources(pProperties, pMapFrame, pLayer, lFieldIndex)) = 0
        Catch ex As Exception
            CanDrawText = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the data frame (by element name on the document's layout), its layer and the field;
    ''' returns what is missing, or "" when all are there.
    ''' </summary>
    Private Function FindSources(ByRef pProperties As IPropertySet, ByRef pMapFrame As IMapFrame, ByRef pLayer As IFeatureLayer, ByRef lFieldIndex As Integer) As String
        Dim sMapFrameName As String = pProperties.GetProperty("MapFrameName")
        Dim sLayerName As String = pProperties.GetProperty("LayerName")
        Dim sFieldName As String = pProperties.GetProperty("FieldName")

        pMapFrame = FindMapFrame(sMapFrameName, ActivePageLayout())
        If pMapFrame Is Nothing Then Return "Data frame '" & sMapFrameName & "' not found on the layout."
        pLayer = FindFeatureLayer(sLayerName, pMapFrame.Map)
        If pLayer Is Nothing Then Return "Layer '" & sLayerName & "' not found in data frame '" & sMapFrameName & "'."
        If pLayer.FeatureClass Is Nothing Then Return "Layer '" & sLayerName & "' has no data."
        lFieldIndex = pLayer.FeatureClass.FindField(sFieldName)
        If lFieldIndex < 0 Then Return "Field '" & sFieldName & "' not found in layer '" & sLayerName & "'."
        Return ""
    End Function

    ''' <summary>
    ''' Writes the prefix and the field's distinct values, in ascending order and joined by the
    ''' delimiter, of the layer's features (its definition query applied) that meet the map's
    ''' current extent.
    ''' </summary>
    Public Sub UpdateText()
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim vValue As Object
        Dim pValues As New List(Of Object)

        Try
            If m_bTextElementSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXGeoTextManager.UpdateText", "TextElement has not been set.")
            End If
            pFeatureCursor = m_pLayer.FeatureClass.Search(LayerFilter(m_pLayer, CType(m_pMapFrame.Map, IActiveView).Extent), False)
            pFeature = pFeatureCursor.NextFeature
            Do Until pFeature Is Nothing
                vValue = pFeature.Value(m_lFieldIndex)
                If Not (IsDBNull(vValue) Or vValue Is Nothing) Then
                    If Not pValues.Contains(vValue) Then pValues.Add(vValue)
                End If
                pFeature = pFeatureCursor.NextFeature
            Loop
            pValues.Sort(Function(x, y) System.Collections.Comparer.Default.Compare(x, y))
            m_pTextElement.Text = m_sPrefix & String.Join(m_sDelimiter, pValues.Select(Function(v) CStr(v)))
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to update geo-text." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function MakeGeoTextProperties() As IPropertySet
        MakeGeoTextProperties = NewGeoTextProperties()
    End Function

    Public Sub AddGeoTextProperties(ByRef TextElement As ITextElement, ByRef GeoTextProperties As IPropertySet)
        If Not SetElementProperties(TextElement, GEOTEXT_PROPERTIES, GeoTextProperties) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXGeoTextManager.AddGeoTextProperties", "Error attempting to set geo-text properties.")
        End If
    End Sub

    Public Sub RemoveGeoTextProperties(ByRef TextElement As ITextElement)
        DeleteElementProperties(TextElement, GEOTEXT_PROPERTIES)
    End Sub

End Class
