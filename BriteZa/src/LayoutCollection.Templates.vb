''' <summary>
''' The pages of a series template: the pages of the map series frames on its layout, up to the last
''' page any of them reaches (StartingPage + PageCount - 1). A template without map series frames has
''' its one page, which is then its default page.
''' </summary>
Partial Module LayoutCollection

    Public Function CountTemplatePages(ByVal Key As String) As Integer
        CountTemplatePages = New FENDEVEXMapSeriesManager().LayoutPageCount(Layouts.Item(Key))
    End Function

    ''' <summary>The default page of the template's first map series frame.</summary>
    Public Function GetTemplateDefaultPage(ByVal Key As String) As Integer
        GetTemplateDefaultPage = New FENDEVEXMapSeriesManager().LayoutDefaultPage(Layouts.Item(Key))
    End Function

    ''' <summary>Stores the default page in the series properties of each map series frame of the template.</summary>
    Public Sub ChangeTemplateDefaultPage(ByVal Key As String, ByVal PageNumber As Integer)
        Call New FENDEVEXMapSeriesManager().SetLayoutDefaultPage(Layouts.Item(Key), PageNumber)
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
