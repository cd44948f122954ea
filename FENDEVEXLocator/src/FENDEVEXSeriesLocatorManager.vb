''' <summary>
''' Drives a series locator frame: a map that follows a parent map series frame of the same
''' layout (found by its element name), centred on the parent's page feature at the locator's own
''' scale.
''' </summary>
<ComClass(FENDEVEXSeriesLocatorManager.ClassId, FENDEVEXSeriesLocatorManager.InterfaceId, FENDEVEXSeriesLocatorManager.EventsId), _
ProgId("FENDEVEXLocator.FENDEVEXSeriesLocatorManager")> _
Public Class FENDEVEXSeriesLocatorManager

#Region "COM GUIDs"
    Public Const ClassId As String = "8BC659B5-8165-489D-ABD6-C8772E466FDC"
    Public Const InterfaceId As String = "B53F6711-A3B8-4122-B8ED-860A25A0437C"
    Public Const EventsId As String = "FAE6CA1B-AE92-4EF8-A2D7-441C65A3B24D"
#End Region

    Private m_bMapFrameSet As Boolean
    Private m_pMapFrame As IMapFrame
    Private m_sParentMapSeriesFrameName As String
    Private m_bHideMap As Boolean

    Public Sub New()
        MyBase.New()
        m_bMapFrameSet = False
    End Sub

    Public Sub Reset()
        m_pMapFrame = Nothing
        m_sParentMapSeriesFrameName = ""
        m_bMapFrameSet = False
    End Sub

    ''' <summary>
    ''' Reads the frame's locator properties. A failure is shown in a dialog, not raised; the
    ''' guarded members then raise until a SetMapFrame succeeds.
    ''' </summary>
    Public Sub SetMapFrame(ByRef MapFrame As IMapFrame)
        Dim pProperties As IPropertySet

        Try
            m_bMapFrameSet = False
            pProperties = GetElementProperties(MapFrame, LOCATOR_PROPERTIES, "MapFrame has no series locator properties.")
            m_pMapFrame = MapFrame
            m_sParentMapSeriesFrameName = pProperties.GetProperty("ParentMapSeriesFrameName")
            m_bHideMap = pProperties.GetProperty("HideMap")
            m_bMapFrameSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize series locator properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsSeriesLocatorFrame(ByRef MapFrame As IMapFrame) As Boolean
        IsSeriesLocatorFrame = HasElementProperties(MapFrame, LOCATOR_PROPERTIES)
    End Function

    ''' <summary>
    ''' Works without SetMapFrame: the frame has locator properties and its parent is a map series
    ''' frame of the layout that can draw pages.
    ''' </summary>
    Public Function CanDrawMap(ByRef MapFrame As IMapFrame) As Boolean
        Dim pParent As IMapFrame
        Dim sProblem As String = ""

        CanDrawMap = False
        If HasElementProperties(MapFrame, LOCATOR_PROPERTIES) = False Then Exit Function
        Try
            pParent = FindSeriesFrame(CStr(GetElementProperties(MapFrame, LOCATOR_PROPERTIES).GetProperty("ParentMapSeriesFrameName")), sProblem)
            CanDrawMap = Not pParent Is Nothing And Not pParent Is MapFrame
        Catch ex As Exception
            CanDrawMap = False
        End Try
    End Function

    Public Function MakeLocatorProperties() As IPropertySet
        MakeLocatorProperties = NewLocatorProperties()
    End Function

    Public Sub AddLocatorProperties(ByRef MapFrame As IMapFrame, ByRef LocatorProperties As IPropertySet)
        SetElementProperties(MapFrame, LOCATOR_PROPERTIES, LocatorProperties)
    End Sub

    Public Sub RemoveLocatorProperties(ByRef MapFrame As IMapFrame)
        DeleteElementProperties(MapFrame, LOCATOR_PROPERTIES)
    End Sub

    Private Sub CheckMapFrameSet(ByVal sMember As String)
        If m_bMapFrameSet = False Then
            Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager." & sMember, "MapFrame has not been set.")
        End If
    End Sub

    Public ReadOnly Property ParentMapSeriesFrameName() As String
        Get
            CheckMapFrameSet("ParentMapSeriesFrameName")
            ParentMapSeriesFrameName = m_sParentMapSeriesFrameName
        End Get
    End Property

    ''' <summary>The map frame of the layout named ParentMapSeriesFrameName; Nothing when there is none.</summary>
    Public ReadOnly Property ParentMapSeriesFrame() As IMapFrame
        Get
            CheckMapFrameSet("ParentMapSeriesFrame")
            ParentMapSeriesFrame = FindMapFrame(m_sParentMapSeriesFrameName, ActivePageLayout())
        End Get
    End Property

    Public ReadOnly Property HideMap() As Boolean
        Get
            CheckMapFrameSet("HideMap")
            HideMap = m_bHideMap
        End Get
    End Property

    ''' <summary>
    ''' Centres the locator's map on the parent's feature of a page (1 to the parent's PageCount),
    ''' keeping the locator's scale. A failure changes nothing and is reported in a dialog.
    ''' </summary>
    Public Sub SetMapToPageNumber(ByRef PageNumber As Integer)
        Dim pParent As IMapFrame
        Dim pMapSeriesManager As FENDEVEXMapSeriesManager
        Dim pFeature As IFeature
        Dim pShapeEnvelope As IEnvelope
        Dim pCentre As IPoint
        Dim pActiveView As IActiveView
        Dim pEnvelope As IEnvelope
        Dim dScale As Double

        Try
            CheckMapFrameSet("SetMapToPageNumber")
            pParent = FindMapFrame(m_sParentMapSeriesFrameName, ActivePageLayout())
            If pParent Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapToPageNumber", "Parent map series frame '" & m_sParentMapSeriesFrameName & "' not found on the layout.")
            End If
            pMapSeriesManager = New FENDEVEXMapSeriesManager
            If Not pMapSeriesManager.IsMapSeriesFrame(pParent) Then
                Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapToPageNumber", "'" & m_sParentMapSeriesFrameName & "' is no map series frame.")
            End If
            pMapSeriesManager.SetMapFrame(pParent)
            pFeature = pMapSeriesManager.GetPageFeature(PageNumber)

            pShapeEnvelope = pFeature.ShapeCopy.Envelope
            pCentre = New ESRI.ArcGIS.Geometry.Point
            pCentre.PutCoords((pShapeEnvelope.XMin + pShapeEnvelope.XMax) / 2, (pShapeEnvelope.YMin + pShapeEnvelope.YMax) / 2)
            pActiveView = m_pMapFrame.Map
            dScale = m_pMapFrame.Map.MapScale
            pEnvelope = pActiveView.Extent
            pEnvelope.CenterAt(pCentre)
            pActiveView.Extent = pEnvelope
            If dScale > 0 Then m_pMapFrame.Map.MapScale = dScale
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to update series locator page." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

End Class
