''' <summary>
''' The "Dynamic Legend" page of a dynamic legend element's property sheet: one row per dynamic legend
''' property, written back to the element on Apply.
''' </summary>
<ComClass(DynamicLegendPropertyPage.ClassId, DynamicLegendPropertyPage.InterfaceId, DynamicLegendPropertyPage.EventsId), _
ProgId("FENDEVEXDynamicLegend.DynamicLegendPropertyPage")> _
Public Class DynamicLegendPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "145DB77D-C9AC-40E4-9406-718B4268465E"
    Public Const InterfaceId As String = "49B0E9D2-B273-4D74-A292-903900773FBC"
    Public Const EventsId As String = "A001B68C-9DE8-4E94-A4E0-6F556C5B8860"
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
        MyBase.New("Dynamic Legend", DYNAMICLEGEND_PROPERTIES, GetType(IGroupElement))
    End Sub

End Class
