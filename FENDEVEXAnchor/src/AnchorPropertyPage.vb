''' <summary>
''' The "Anchor" page of an anchored element's property sheet: one row per anchor
''' property, written back to the element on Apply.
''' </summary>
<ComClass(AnchorPropertyPage.ClassId, AnchorPropertyPage.InterfaceId, AnchorPropertyPage.EventsId), _
ProgId("FENDEVEXAnchor.AnchorPropertyPage")> _
Public Class AnchorPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    ''' <summary>
    ''' ClassId, InterfaceId and EventsId feed the ComClass attribute on the class, which exposes
    ''' the page to COM under these identifiers.
    ''' </summary>
    Public Const ClassId As String = "FD5C1B29-2BF6-4624-B12C-B8CB0CAB0A11"
    Public Const InterfaceId As String = "577D9625-6133-4F38-9588-44166BDC0FFA"
    Public Const EventsId As String = "B807E645-B33D-418D-9C54-CF6CD15130B3"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Doubled braces in the format string are literal braces, so the key ends in the type's
        ' GUID wrapped in braces.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Builds the same key as RegisterFunction, so Unregister is given the key that Register
        ' received.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Unregister(regKey)
    End Sub
#End Region

    Public Sub New()
        ' ANCHOR_PROPERTIES is the same property-set name FENDEVEXAnchorManager reads and writes
        ' on elements.
        MyBase.New("Anchor", ANCHOR_PROPERTIES, GetType(IElementProperties))
    End Sub

End Class
