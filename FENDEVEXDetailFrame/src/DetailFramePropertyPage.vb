''' <summary>
''' The "Detail Frame" page of a detail frame element's property sheet: one row per detail frame
''' property, written back to the element on Apply.
''' </summary>
<ComClass(DetailFramePropertyPage.ClassId, DetailFramePropertyPage.InterfaceId, DetailFramePropertyPage.EventsId), _
ProgId("FENDEVEXDetailFrame.DetailFramePropertyPage")> _
Public Class DetailFramePropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "EABACE48-36B8-466D-A618-4D48647D77C2"
    Public Const InterfaceId As String = "98CD119E-47C4-40C1-BE29-F3217CB6CFCC"
    Public Const EventsId As String = "689C6725-1D08-4B11-9DD7-F33A4411F164"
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
        MyBase.New("Detail Frame", DETAILFRAME_PROPERTIES, GetType(IGroupElement))
    End Sub

End Class
