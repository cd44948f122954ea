''' <summary>
''' Drives a series key frame: a key map of the whole series, its map showing every page of the
''' index layer it names.
''' </summary>
<ComClass(FENDEVEXSeriesKeyManager.ClassId, FENDEVEXSeriesKeyManager.InterfaceId, FENDEVEXSeriesKeyManager.EventsId), _
ProgId("FENDEVEXKey.FENDEVEXSeriesKeyManager")> _
Public Class FENDEVEXSeriesKeyManager

#Region "COM GUIDs"
    Public Const ClassId As String = "9CEE1148-007B-4B5A-AC25-1C56980EA5BC"
    Public Const InterfaceId As String = "69D1ABF0-BD00-4709-B614-A5414E4B7512"
    Public Const EventsId As String = "A99BD895-05BB-4212-9AF1-6170D341007B"
#End Region

    Private m_bKeyFrameSet As Boolean
    Private m_pMapFrame As IMapFrame
    Private m_pIndexLayer As IFeatureLayer
    Private m_bAutoRefresh As Boolean

    Public Sub New()
        MyBase.New()
        m_bKeyFrameSet = False
    End Sub

    Public Sub Reset()
        m_pMapFrame = Nothing
        m_pIndexLayer = Nothing
        m_bKeyFrameSet = False
    End Sub

    ''' <summary>
    ''' Reads the frame's key properties and finds its index layer. A failure is shown in a dialog,
    ''' not raised; the guarded members then raise until a SetKeyFrame succeeds.
    ''' </summary>
    Public Sub SetKeyFrame(ByRef MapFrame As IMapFrame)
        Dim pProperties As IPropertySet
        Dim sIndexLayerName As String

        Try
            m_bKeyFrameSet = False
            pProperties = GetElementProperties(MapFrame, SERIESKEY_PROPERTIES, "MapFrame has no series key properties.")
            m_pMapFrame = MapFrame
            sIndexLayerName = pProperties.GetProperty("IndexLayerName")
            m_bAutoRefresh = pProperties.GetProperty("AutoRefresh")
            m_pIndexLayer = FindFeatureLayer(sIndexLayerName, MapFrame.Map)
            If m_pIndexLayer Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXSeriesKeyManager.SetKeyFrame", "Index layer '" & sIndexLayerName & "' not found in the map.")
            End If
            m_bKeyFrameSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize series key properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsSeriesKeyFrame(ByRef MapFrame As IMapFrame) As Boolean
        IsSeriesKeyFrame = HasElementProperties(MapFrame, SERIESKEY_PROPERTIES)
    End Function

    ''' <summary>
    ''' Works without SetKeyFrame: the frame has key properties and its map holds the index layer
    ''' with at least one feature.
    ''' </summary>
    Public Function CanDrawKeyMap(ByRef MapFrame As IMapFrame) As Boolean
        Dim pIndexLayer As IFeatureLayer

        CanDrawKeyMap = False
        If HasElementProperties(MapFrame, SERIESKEY_PROPERTIES) = False Then Exit Function
        Try
            pIndexLayer = FindFeatureLayer(CStr(GetElementProperties(MapFrame, SERIESKEY_PROPERTIES).GetProperty("IndexLayerName")), MapFrame.Map)
            If pIndexLayer Is Nothing Then Exit Function
            If pIndexLayer.FeatureClass Is Nothing Then Exit Function
            CanDrawKeyMap = pIndexLayer.FeatureClass.FeatureCount(LayerFilter(pIndexLayer)) > 0
        Catch ex As Exception
            CanDrawKeyMap = False
        End Try
    End Function

    Public Function MakeKeyProperties() As IPropertySet
        MakeKeyProperties = NewKeyProperties()
    End Function

    Public Sub AddKeyProperties(ByRef MapFrame As IMapFrame, ByRef KeyProperties As IPropertySet)
        SetElementProperties(MapFrame, SERIESKEY_PROPERTIES, KeyProperties)
    End Sub

    Public Sub RemoveKeyProperties(ByRef MapFrame As IMapFrame)
        DeleteElementProperties(MapFrame, SERIESKEY_PROPERTIES)
    End Sub

    Private Sub CheckKeyFrameSet(ByVal sMember As String)
        If m_bKeyFrameSet = False Then
            Err.Raise(vbObjectError + 513, "FENDEVEXSeriesKeyManager." & sMember, "Key frame has not been set.")
        End If
    End Sub

    ''' <summary>True when the key map follows every page the renderer draws.</summary>
    Public ReadOnly Property AutoRefresh() As Boolean
        Get
            CheckKeyFrameSet("AutoRefresh")
            AutoRefresh = m_bAutoRefresh
        End Get
    End Property

    ''' <summary>
    ''' Zooms the key map to the full extent of its index layer: the envelope of all the layer's
    ''' features (its definition query applied). A failure changes nothing and is reported in a dialog.
    ''' </summary>
    Public Sub RefreshMap()
        Dim pExtent As IEnvelope

        Try
            CheckKeyFrameSet("RefreshMap")
            pExtent = FeaturesEnvelope(m_pIndexLayer)
            If pExtent Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXSeriesKeyManager.RefreshMap", "Index layer '" & m_pIndexLayer.Name & "' has no features.")
            End If
            CType(m_pMapFrame.Map, IActiveView).Extent = pExtent
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to refresh the series key map." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

End Class
