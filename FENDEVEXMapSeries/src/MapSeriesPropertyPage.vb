''' <summary>
''' The "Map Series" page of a map series frame's property sheet: one row per map series property,
''' written back to the frame on Apply.
''' </summary>
<ComClass(MapSeriesPropertyPage.ClassId, MapSeriesPropertyPage.InterfaceId, MapSeriesPropertyPage.EventsId), _
ProgId("FENDEVEXMapSeries.MapSeriesPropertyPage")> _
Public Class MapSeriesPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "02A6DD0A-1282-460A-8A11-4AF0EFBA5D42"
    Public Const InterfaceId As String = "E9D60609-DA13-4073-B722-D9BFC91841B6"
    Public Const EventsId As String = "B2514992-5BBB-4BF3-B131-B14DC1798B78"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Unregister(regKey)
    End Sub
#End Region

    Public Sub New()
        MyBase.New("Map Series", MAPSERIES_PROPERTIES, GetType(IMapFrame))
        Me.Size = New System.Drawing.Size(420, 460)
    End Sub

End Class
