''' <summary>
''' The "Series Key Map" page of a series key frame's property sheet: one row per key
''' property, written back to the frame on Apply.
''' </summary>
<ComClass(SeriesKeyPropertyPage.ClassId, SeriesKeyPropertyPage.InterfaceId, SeriesKeyPropertyPage.EventsId), _
ProgId("FENDEVEXKey.SeriesKeyPropertyPage")> _
Public Class SeriesKeyPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "D5DD3592-65F4-46E6-879C-568A254676EB"
    Public Const InterfaceId As String = "CDFF2D59-04CE-4A7C-9B40-60860398DAC4"
    Public Const EventsId As String = "6C1FD12C-79F5-477B-9271-8BD97CCC7386"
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
        MyBase.New("Series Key Map", SERIESKEY_PROPERTIES, GetType(IMapFrame))
    End Sub

End Class
