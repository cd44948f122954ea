''' <summary>
''' The "Series Text" page of a series text element's property sheet: one row per series text
''' property, written back to the element on Apply.
''' </summary>
<ComClass(SeriesTextPropertyPage.ClassId, SeriesTextPropertyPage.InterfaceId, SeriesTextPropertyPage.EventsId), _
ProgId("FENDEVEXSeriesText.SeriesTextPropertyPage")> _
Public Class SeriesTextPropertyPage
    Inherits PropertySetPage

#Region "COM GUIDs"
    Public Const ClassId As String = "62D4932B-E6E0-496F-B551-B916BD41906D"
    Public Const InterfaceId As String = "BA8A1C71-DF42-4C94-9105-D13E7D4B2029"
    Public Const EventsId As String = "17EE9C7D-7AAB-4C91-8C82-46B4DF5C1F0B"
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
        MyBase.New("Series Text", SERIESTEXT_PROPERTIES, GetType(ITextElement))
    End Sub

End Class
