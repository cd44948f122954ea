''' <summary>
''' The "Page Index" page of a page index element's property sheet: one row per page index
''' property, written back to the element on Apply.
''' </summary>
<ComClass(PageIndexPropertyPage.ClassId, PageIndexPropertyPage.InterfaceId, PageIndexPropertyPage.EventsId), _
ProgId("FENDEVEXPageIndex.PageIndexPropertyPage")> _
Public Class PageIndexPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "2A410857-8B82-4347-AEA6-AF39A8313AD9"
    Public Const InterfaceId As String = "9949CFF7-2354-423E-A358-4875555825AF"
    Public Const EventsId As String = "2BDF712B-1421-4340-A9D0-89E94D0637DC"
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
        MyBase.New("Page Index", PAGEINDEX_PROPERTIES, GetType(IGroupElement))
    End Sub

End Class
