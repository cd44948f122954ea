Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports FENDEVEXMapSeries

''' <summary>
''' The pages of a series template: the pages of the map series frames on its layout, up to the last
''' page any of them reaches (StartingPage + PageCount - 1). A template without map series frames has
''' its one page, which is then its default page.
''' </summary>
Partial Module LayoutCollection

    ''' <summary>The map series frames of a stored template, in the layout's element order.</summary>
    Private Function TemplateMapSeriesFrames(ByVal Key As String) As Collection
        Dim pFrames As New Collection
        Dim pMapSeriesManager As New FENDEVEXMapSeriesManager
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement

        If Layouts Is Nothing OrElse Not Layouts.Contains(Key) Then Return pFrames
        pGraphicsContainer = CType(Layouts.Item(Key), IGraphicsContainer)
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do While Not pElement Is Nothing
            If TypeOf pElement Is IMapFrame Then
                If pMapSeriesManager.IsMapSeriesFrame(pElement) Then pFrames.Add(pElement)
            End If
            pElement = pGraphicsContainer.Next
        Loop
        TemplateMapSeriesFrames = pFrames
    End Function

    Public Function CountTemplatePages(ByVal Key As String) As Integer
        Dim pMapSeriesManager As New FENDEVEXMapSeriesManager
        Dim lPages As Integer

        CountTemplatePages = 1
        For Each pMapFrame As IMapFrame In TemplateMapSeriesFrames(Key)
            pMapSeriesManager.Reset()
            pMapSeriesManager.SetMapFrame(pMapFrame)
            lPages = pMapSeriesManager.StartingPage + pMapSeriesManager.PageCount - 1
            If lPages > CountTemplatePages Then CountTemplatePages = lPages
        Next
    End Function

    ''' <summary>The default page of the template's first map series frame.</summary>
    Public Function GetTemplateDefaultPage(ByVal Key As String) As Integer
        Dim pMapSeriesManager As New FENDEVEXMapSeriesManager

        GetTemplateDefaultPage = 1
        For Each pMapFrame As IMapFrame In TemplateMapSeriesFrames(Key)
            pMapSeriesManager.SetMapFrame(pMapFrame)
            Return pMapSeriesManager.DefaultPage
        Next
    End Function

    ''' <summary>Stores the default page in the series properties of each map series frame of the template.</summary>
    Public Sub ChangeTemplateDefaultPage(ByVal Key As String, ByVal PageNumber As Integer)
        Dim pProperties As IPropertySet

        For Each pMapFrame As IMapFrame In TemplateMapSeriesFrames(Key)
            pProperties = CType(pMapFrame, IElementProperties).CustomProperty
            pProperties = pProperties.GetProperty("SelriNexProperties")
            pProperties = pProperties.GetProperty("MapSeriesProperties")
            pProperties.SetProperty("DefaultPage", PageNumber)
        Next
    End Sub

    ''' <summary>
    ''' "Page 1 (1)" to "Page n (n)": like the book pages in the TOC, the page number in brackets, which the page
    ''' selection (frmSelectPages) reads from the page nodes; a MaxPageNumber above 0 stops the list there.
    ''' </summary>
    Public Function GetTemplatePageNames(ByVal Key As String, ByVal MaxPageNumber As Integer) As Collection
        Dim pNames As New Collection
        Dim lCount As Integer
        lCount = CountTemplatePages(Key)
        If MaxPageNumber > 0 And MaxPageNumber < lCount Then lCount = MaxPageNumber
        For i As Integer = 1 To lCount
            pNames.Add("Page " & i & " (" & i & ")")
        Next
        GetTemplatePageNames = pNames
    End Function

End Module
