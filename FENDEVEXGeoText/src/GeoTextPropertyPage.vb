''' <summary>
''' The "Geo-Text" page of a geo-text element's property sheet: one row per geo-text
''' property, written back to the element on Apply.
''' </summary>
<ComClass(GeoTextPropertyPage.ClassId, GeoTextPropertyPage.InterfaceId, GeoTextPropertyPage.EventsId), _
ProgId("FENDEVEXGeoText.GeoTextPropertyPage")> _
Public Class GeoTextPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    ''' <summary>
    ''' The class GUID that COM registers the page under; RegisterFunction reads it back through
    ''' registerType.GUID to build the page's CLSID key.
    ''' </summary>
    Public Const ClassId As String = "E3C3A2E0-2E63-4E7C-9A5D-8C35B5C713CD"
    Public Const InterfaceId As String = "1B88A4AE-A99E-4818-979B-616A90C53F6B"
    Public Const EventsId As String = "92CB6AEB-E8D0-4AC8-B313-E8BF14EFBED2"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' The doubled braces in the format string give literal braces, so the key reads
        ' HKEY_CLASSES_ROOT\CLSID\{guid}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Builds the same key as RegisterFunction, so Unregister gets exactly the key that
        ' Register was given.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Unregister(regKey)
    End Sub
#End Region

    Public Sub New()
        ' The series key page uses this same base page. Only these three arguments differ between
        ' them: the caption, the property-set name and the element interface.
        MyBase.New("Geo-Text", GEOTEXT_PROPERTIES, GetType(ITextElement))
    End Sub

End Class
