''' <summary>
''' The "Series Locator" page of a series locator frame's property sheet: one row per locator
''' property, written back to the frame on Apply.
''' </summary>
<ComClass(SeriesLocatorPropertyPage.ClassId, SeriesLocatorPropertyPage.InterfaceId, SeriesLocatorPropertyPage.EventsId), _
ProgId("FENDEVEXLocator.SeriesLocatorPropertyPage")> _
Public Class SeriesLocatorPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "39D3C643-F2F8-48E3-9336-A6FA06786189"
    Public Const InterfaceId As String = "2F327714-7AA9-479B-99E8-3B9FB4FD5F10"
    Public Const EventsId As String = "EE86AC15-B61F-47CD-9C90-2EC82F6C6D22"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' The doubled braces are literal braces in String.Format, so the key reads
        ' HKEY_CLASSES_ROOT\CLSID\{guid} for this class's GUID; unregistering builds the identical
        ' key.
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
        ' LOCATOR_PROPERTIES is the same key FENDEVEXSeriesLocatorManager reads and writes through
        ' the element-property helpers; unlike the legend labeler's page, this one overrides
        ' neither PropertiesOf nor StoreProperties.
        MyBase.New("Series Locator", LOCATOR_PROPERTIES, GetType(IMapFrame))
    End Sub

End Class
