''' <summary>
''' The pages of a series template: the pages of the map series frames on its layout. A template without map
''' series frames has its one page, which is then its default page.
''' </summary>
Partial Module LayoutCollection

    Public Function CountTemplatePages(ByVal Key As String) As Integer
        CountTemplatePages = 1
    End Function

    Public Function GetTemplateDefaultPage(ByVal Key As String) As Integer
        GetTemplateDefaultPage = 1
    End Function

    Public Sub ChangeTemplateDefaultPage(ByVal Key As String, ByVal PageNumber As Integer)
        ' The default page is kept by the template's map series frames; the one page needs none.
    End Sub

    ''' <summary>
    ''' "Page 1" to "Page n"; a MaxPageNumber above 0 stops the list there.
    ''' </summary>
    Public Function GetTemplatePageNames(ByVal Key As String, ByVal MaxPageNumber As Integer) As Collection
        Dim pNames As New Collection
        Dim lCount As Integer
        lCount = CountTemplatePages(Key)
        If MaxPageNumber > 0 And MaxPageNumber < lCount Then lCount = MaxPageNumber
        For i As Integer = 1 To lCount
            pNames.Add("Page " & i)
        Next
        GetTemplatePageNames = pNames
    End Function

End Module
