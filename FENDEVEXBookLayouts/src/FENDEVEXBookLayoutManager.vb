Option Compare Text
''' <summary>
''' Map books: books of sections of templates (page layouts). Keys are unique across all books: a section's
''' key is its book's key and "Section" n, a template's key its section's key and "Template" n, so every key
''' holds the keys of its parents. A template's pages are the pages of its map series frames, else one; a
''' section's pages follow its properties (frmSectionProperties).
''' </summary>
<ComClass(FENDEVEXBookLayoutManager.ClassId, FENDEVEXBookLayoutManager.InterfaceId, FENDEVEXBookLayoutManager.EventsId), _
ProgId("FENDEVEXBookLayouts.FENDEVEXBookLayoutManager")> _
Public Class FENDEVEXBookLayoutManager

    ''' <summary>
    ''' Values passed on to ChangePosition by MoveBook, MoveSection and MoveTemplate.
    ''' </summary>
    Public Enum FENDEVEX_Move
        MoveUp = 1
        MoveDown = 2
        MoveTop = 3
        MoveBottom = 4
    End Enum

#Region "COM GUIDs"
    Public Const ClassId As String = "1C69EE81-7E26-4E8D-8394-BDB6CC65974E"
    Public Const InterfaceId As String = "D7F802FA-EA01-4728-BAE5-9E1572A43E13"
    Public Const EventsId As String = "CEB3A6D0-910A-4A96-91D0-1BFC0A389A2B"
#End Region

    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
    End Sub

#Region "Books"
    Public ReadOnly Property BookKeys() As Collection
        Get
            Return BookCollection.GetBookKeys()
        End Get
    End Property

    Public ReadOnly Property BookName(ByVal BookKey As String) As String
        Get
            If Not BookCollection.IsBook(BookKey) Then Return ""
            Return BookCollection.GetBookName(BookKey)
        End Get
    End Property

    Public ReadOnly Property BookPageCount(ByVal BookKey As String) As Integer
        Get
            BookPageCount = 0
            For Each sSectionKey As String In SectionKeys(BookKey)
                BookPageCount = BookPageCount + SectionPageCount(sSectionKey)
            Next
        End Get
    End Property

    ''' <summary>
    ''' Needs at least FENDEVEXBasic, as the layout stores' AddNew; below that nothing is added and "" is
    ''' returned. The book is named "Book Layout 1" or the first free "Book Layout n".
    ''' </summary>
    Public Function AddNewBook() As String
        AddNewBook = ""
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then Exit Function

        AddNewBook = NewBook()
    End Function

    ''' <summary>
    ''' A copy of the book with its sections, their properties and templates (for PasteBook).
    ''' </summary>
    Public Function CopyBook(ByRef BookKey As String) As IPropertySet
        Dim pBook As IPropertySet
        Dim pSections As New List(Of IPropertySet)
        Dim pObjCopy As IObjectCopy

        If Not BookCollection.IsBook(BookKey) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXBookLayoutManager.CopyBook", "Key does not exist in Book Collection")
        End If
        For Each sSectionKey As String In BookCollection.GetSectionKeys(BookKey)
            pSections.Add(CopySection(sSectionKey))
        Next
        pBook = New PropertySet
        pBook.SetProperty("Name", BookCollection.GetBookName(BookKey))
        pBook.SetProperty("Sections", pSections.ToArray())
        pObjCopy = New ObjectCopyClass
        CopyBook = pObjCopy.Copy(pBook)
    End Function

    ''' <summary>
    ''' Adds a copied book (CopyBook) at the end, under new keys; a name in use becomes "Copy of ...".
    ''' Gated as AddNewBook.
    ''' </summary>
    Public Function PasteBook(ByRef Book As IPropertySet) As String
        PasteBook = ""
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then Exit Function

        PasteBook = AddCopiedBook(Book)
    End Function

    Public Sub RemoveBook(ByRef BookKey As String)
        If Not BookCollection.IsBook(BookKey) Then Exit Sub
        BookCollection.RemoveBook(BookKey)
    End Sub

    Public Sub RenameBook(ByRef BookKey As String, ByRef Name As String)
        If Not BookCollection.IsBook(BookKey) Then Exit Sub
        BookCollection.RenameBook(BookKey, Name)
    End Sub

    Public Sub MoveBook(ByRef BookKey As String, ByRef Movement As FENDEVEX_Move)
        If Not BookCollection.IsBook(BookKey) Then Exit Sub
        BookCollection.ChangePosition(BookCollection.GetBookKeys(), BookKey, Movement)
    End Sub
#End Region

#Region "Sections"
    ''' <summary>
    ''' The book's section keys in order; empty for an unknown book.
    ''' </summary>
    Public ReadOnly Property SectionKeys(ByVal BookKey As String) As Collection
        Get
            If Not BookCollection.IsBook(BookKey) Then Return New Collection
            Return BookCollection.GetSectionKeys(BookKey)
        End Get
    End Property

    Public ReadOnly Property SectionName(ByVal SectionKey As String) As String
        Get
            If Not BookCollection.IsSection(SectionKey) Then Return ""
            Return BookCollection.GetSectionName(SectionKey)
        End Get
    End Property

    Public ReadOnly Property ParentBookKey(ByVal SectionKey As String) As String
        Get
            If Not BookCollection.IsSection(SectionKey) Then Return ""
            Return BookCollection.GetSectionBook(SectionKey)
        End Get
    End Property

    ''' <summary>
    ''' The stored set (callers copy it before editing): ContinuePageNumbers, NewPageNumber, MasterTemplate
    ''' ("" for the first template), Version, and under each template's key its alternate-template set.
    ''' </summary>
    Public ReadOnly Property SectionProperties(ByVal SectionKey As String) As IPropertySet
        Get
            If Not BookCollection.IsSection(SectionKey) Then Return Nothing
            Return BookCollection.GetSectionProperties(SectionKey)
        End Get
    End Property

    Public Sub UpdateSectionProperties(ByVal SectionKey As String, ByVal Properties As IPropertySet)
        If Not BookCollection.IsSection(SectionKey) Then Exit Sub
        BookCollection.UpdateSectionProperties(SectionKey, Properties)
    End Sub

    Public ReadOnly Property SectionPageCount(ByVal SectionKey As String) As Integer
        Get
            Return SectionPageTemplateKeys(SectionKey).Count
        End Get
    End Property

    ''' <summary>
    ''' The page number of the section's first page: 1 for the first section of a book, the page after the
    ''' previous section's last one where page numbers continue, else the section's NewPageNumber.
    ''' </summary>
    Public ReadOnly Property SectionStartingPageNumber(ByVal SectionKey As String) As Integer
        Get
            Dim pProps As IPropertySet
            Dim lPage As Integer

            lPage = 1
            For Each sKey As String In SectionKeys(ParentBookKey(SectionKey))
                pProps = BookCollection.GetSectionProperties(sKey)
                If Not CBool(pProps.GetProperty("ContinuePageNumbers")) Then lPage = CInt(pProps.GetProperty("NewPageNumber"))
                If sKey = SectionKey Then Return lPage
                lPage = lPage + SectionPageCount(sKey)
            Next
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The section's pages in book-page order, each "templateKey$layoutPage". The master template's pages
    ''' come first. Each alternate template (in template order) then substitutes master pages: every second
    ''' page, or the page listed. After that each alternate adding pages puts its pages at the end, from the
    ''' page given on, or one after each master page (after the last master page, the rest at the end). An
    ''' alternate's pages are used in turn, starting again from its first where it has fewer.
    ''' </summary>
    Public ReadOnly Property SectionPageTemplateKeys(ByVal SectionKey As String) As Collection
        Get
            Dim pPages As New List(Of String)
            Dim pMasterPages As New List(Of Boolean)
            Dim pProps As IPropertySet
            Dim pAlternate As IPropertySet
            Dim sMaster As String
            Dim lCount As Integer
            Dim lPage As Integer
            Dim lMasterPage As Integer

            SectionPageTemplateKeys = New Collection
            If Not BookCollection.IsSection(SectionKey) Then Exit Property
            If BookCollection.GetTemplateKeys(SectionKey).Count = 0 Then Exit Property

            pProps = BookCollection.GetSectionProperties(SectionKey)
            sMaster = CStr(pProps.GetProperty("MasterTemplate"))
            If Not ExistsInCollection(BookCollection.GetTemplateKeys(SectionKey), sMaster) Then
                sMaster = BookCollection.GetTemplateKeys(SectionKey).Item(1)
            End If
            For i As Integer = 1 To CountTemplatePages(sMaster)
                pPages.Add(sMaster & "$" & i)
                pMasterPages.Add(True)
            Next

            For Each sMethod As String In New String() {"Substitute", "Add"}
                For Each sKey As String In BookCollection.GetTemplateKeys(SectionKey)
                    If sKey = sMaster Then Continue For
                    pAlternate = pProps.GetProperty(sKey)
                    If CStr(pAlternate.GetProperty("Method")) <> sMethod Then Continue For
                    lCount = CountTemplatePages(sKey)
                    If sMethod = "Substitute" Then
                        If CStr(pAlternate.GetProperty("SubstituteMethod")) = "SubstituteAlternating" Then
                            For lPage = 2 To pPages.Count Step 2
                                pPages(lPage - 1) = sKey & "$" & (((lPage - 1) Mod lCount) + 1)
                            Next
                        Else
                            lPage = CInt(pAlternate.GetProperty("SubstitutePageList"))
                            If lPage >= 1 And lPage <= pPages.Count Then pPages(lPage - 1) = sKey & "$" & (((lPage - 1) Mod lCount) + 1)
                        End If
                    Else
                        Select Case CStr(pAlternate.GetProperty("AddMethod"))
                            Case "AddAlternating"
                                For i As Integer = 1 To Math.Max(lCount, pMasterPages.FindAll(Function(bMaster) bMaster).Count)
                                    ' After the i-th master page, else at the end.
                                    lPage = pPages.Count
                                    lMasterPage = 0
                                    For j As Integer = 0 To pMasterPages.Count - 1
                                        If pMasterPages(j) Then lMasterPage = lMasterPage + 1
                                        If pMasterPages(j) And lMasterPage = i Then
                                            lPage = j + 1
                                            Exit For
                                        End If
                                    Next
                                    pPages.Insert(lPage, sKey & "$" & (((i - 1) Mod lCount) + 1))
                                    pMasterPages.Insert(lPage, False)
                                Next
                            Case "AddAtPage"
                                lPage = CInt(pAlternate.GetProperty("AddPageNumber"))
                                If lPage < 1 Then lPage = 1
                                If lPage > pPages.Count + 1 Then lPage = pPages.Count + 1
                                For i As Integer = 1 To lCount
                                    pPages.Insert(lPage + i - 2, sKey & "$" & i)
                                    pMasterPages.Insert(lPage + i - 2, False)
                                Next
                            Case Else  'AddToEnd
                                For i As Integer = 1 To lCount
                                    pPages.Add(sKey & "$" & i)
                                    pMasterPages.Add(False)
                                Next
                        End Select
                    End If
                Next
            Next

            For Each sPage As String In pPages
                SectionPageTemplateKeys.Add(sPage)
            Next
        End Get
    End Property

    ''' <summary>
    ''' Adds a section at the end of the book, "Section 1" or the first free "Section n" of the book, its
    ''' page numbers continuing. Gated as AddNewBook; "" when nothing was added.
    ''' </summary>
    Public Function AddNewSection(ByRef BookKey As String) As String
        AddNewSection = ""
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then Exit Function
        If Not BookCollection.IsBook(BookKey) Then Exit Function

        AddNewSection = NewSection(BookKey)
    End Function

    ''' <summary>
    ''' A copy of the section: its name, properties, and its templates' keys, names and layouts.
    ''' </summary>
    Public Function CopySection(ByRef SectionKey As String) As IPropertySet
        Dim pSection As IPropertySet
        Dim pKeys As New List(Of String)
        Dim pNames As New List(Of String)
        Dim pLayouts As New List(Of IPageLayout)
        Dim pObjCopy As IObjectCopy

        If Not BookCollection.IsSection(SectionKey) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXBookLayoutManager.CopySection", "Key does not exist in Book Collection")
        End If
        For Each sKey As String In BookCollection.GetTemplateKeys(SectionKey)
            pKeys.Add(sKey)
            pNames.Add(BookCollection.GetTemplateName(sKey))
            pLayouts.Add(BookCollection.GetTemplateLayout(sKey))
        Next
        pSection = New PropertySet
        pSection.SetProperty("Name", BookCollection.GetSectionName(SectionKey))
        pSection.SetProperty("Properties", BookCollection.GetSectionProperties(SectionKey))
        pSection.SetProperty("TemplateKeys", pKeys.ToArray())
        pSection.SetProperty("TemplateNames", pNames.ToArray())
        pSection.SetProperty("Templates", pLayouts.ToArray())
        pObjCopy = New ObjectCopyClass
        CopySection = pObjCopy.Copy(pSection)
    End Function

    ''' <summary>
    ''' Adds a copied section (CopySection) at the end of the book under new keys; a name in use in the book
    ''' becomes "Copy of ...". Gated as AddNewBook.
    ''' </summary>
    Public Function PasteSection(ByRef BookKey As String, ByRef Section As IPropertySet) As String
        PasteSection = ""
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then Exit Function
        If Not BookCollection.IsBook(BookKey) Then Exit Function

        PasteSection = AddCopiedSection(BookKey, Section)
    End Function

    Public Sub RemoveSection(ByRef SectionKey As String)
        If Not BookCollection.IsSection(SectionKey) Then Exit Sub
        BookCollection.RemoveSection(SectionKey)
    End Sub

    Public Sub RenameSection(ByRef SectionKey As String, ByRef Name As String)
        If Not BookCollection.IsSection(SectionKey) Then Exit Sub
        BookCollection.RenameSection(SectionKey, Name)
    End Sub

    Public Sub MoveSection(ByRef SectionKey As String, ByRef Movement As FENDEVEX_Move)
        If Not BookCollection.IsSection(SectionKey) Then Exit Sub
        BookCollection.ChangePosition(BookCollection.GetSectionKeys(BookCollection.GetSectionBook(SectionKey)), SectionKey, Movement)
    End Sub
#End Region

#Region "Templates"
    ''' <summary>
    ''' The section's template keys in order; empty for a section without templates, Nothing for an unknown
    ''' section.
    ''' </summary>
    Public ReadOnly Property TemplateKeys(ByVal SectionKey As String) As Collection
        Get
            If Not BookCollection.IsSection(SectionKey) Then Return Nothing
            Return BookCollection.GetTemplateKeys(SectionKey)
        End Get
    End Property

    ''' <summary>
    ''' The section's template names, keyed by template key.
    ''' </summary>
    Public ReadOnly Property TemplateNames(ByVal SectionKey As String) As Collection
        Get
            TemplateNames = New Collection
            If Not BookCollection.IsSection(SectionKey) Then Exit Property
            For Each sKey As String In BookCollection.GetTemplateKeys(SectionKey)
                TemplateNames.Add(BookCollection.GetTemplateName(sKey), sKey)
            Next
        End Get
    End Property

    Public ReadOnly Property TemplateName(ByVal TemplateKey As String) As String
        Get
            If Not BookCollection.IsTemplate(TemplateKey) Then Return ""
            Return BookCollection.GetTemplateName(TemplateKey)
        End Get
    End Property

    ''' <summary>
    ''' The stored layout, not a copy; Nothing for an unknown key.
    ''' </summary>
    Public ReadOnly Property Template(ByVal TemplateKey As String) As IPageLayout
        Get
            If Not BookCollection.IsTemplate(TemplateKey) Then Return Nothing
            Return BookCollection.GetTemplateLayout(TemplateKey)
        End Get
    End Property

    ''' <summary>
    ''' The keys of every template of every book, in book order.
    ''' </summary>
    Public ReadOnly Property AllTemplateKeys() As Collection
        Get
            AllTemplateKeys = New Collection
            For Each sBookKey As String In BookCollection.GetBookKeys()
                For Each sSectionKey As String In BookCollection.GetSectionKeys(sBookKey)
                    For Each sKey As String In BookCollection.GetTemplateKeys(sSectionKey)
                        AllTemplateKeys.Add(sKey)
                    Next
                Next
            Next
        End Get
    End Property

    Public ReadOnly Property ParentSectionKey(ByVal TemplateKey As String) As String
        Get
            If Not BookCollection.IsTemplate(TemplateKey) Then Return ""
            Return BookCollection.GetTemplateSection(TemplateKey)
        End Get
    End Property

    ''' <summary>
    ''' The default page of the template's first map series frame (the page the layout shows when it is
    ''' refreshed), else 1.
    ''' </summary>
    Public ReadOnly Property TemplateDefaultPage(ByVal TemplateKey As String) As Integer
        Get
            TemplateDefaultPage = 1
            If Not BookCollection.IsTemplate(TemplateKey) Then Exit Property
            TemplateDefaultPage = New FENDEVEXMapSeriesManager().LayoutDefaultPage(BookCollection.GetTemplateLayout(TemplateKey))
        End Get
    End Property

    ''' <summary>
    ''' Makes the page the default page of each map series frame of the template.
    ''' </summary>
    Public Sub SetTemplateDefaultPage(ByRef TemplateKey As String, ByRef PageNumber As Integer)
        If Not BookCollection.IsTemplate(TemplateKey) Then Exit Sub
        Call New FENDEVEXMapSeriesManager().SetLayoutDefaultPage(BookCollection.GetTemplateLayout(TemplateKey), PageNumber)
    End Sub

    ''' <summary>
    ''' Adds a template made, as the stores' AddNew, from a copy of the document's page layout matched to the
    ''' printer, zoomed to the whole page and cleared; "Template 1" or the first free "Template n" of the
    ''' section. Gated as AddNewBook.
    ''' </summary>
    Public Function AddNewTemplate(ByRef SectionKey As String) As String
        AddNewTemplate = ""
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then Exit Function
        If Not BookCollection.IsSection(SectionKey) Then Exit Function

        AddNewTemplate = NewTemplate(SectionKey)
    End Function

    ''' <summary>
    ''' Adds the layout as passed as the section's last template; a name in use in the section becomes
    ''' "Copy of ...". Gated as AddNewBook.
    ''' </summary>
    Public Function AddTemplate(ByRef SectionKey As String, ByRef PageLayout As IPageLayout, ByRef Name As String) As String
        AddTemplate = ""
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then Exit Function
        If Not BookCollection.IsSection(SectionKey) Then Exit Function

        AddTemplate = AddSectionTemplate(SectionKey, MakeName(Name, TemplateNames(SectionKey)), PageLayout)
    End Function

    ''' <summary>
    ''' An ObjectCopy of the stored layout; an unknown key raises.
    ''' </summary>
    Public Function CopyTemplate(ByRef TemplateKey As String) As IPageLayout
        Dim pObjCopy As IObjectCopy

        If Not BookCollection.IsTemplate(TemplateKey) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXBookLayoutManager.CopyTemplate", "Key does not exist in Book Collection")
        End If
        pObjCopy = New ObjectCopyClass
        CopyTemplate = CType(pObjCopy.Copy(BookCollection.GetTemplateLayout(TemplateKey)), IPageLayout)
    End Function

    ''' <summary>
    ''' Removes the template and its alternate-template set from the section's properties; a removed master
    ''' leaves the first template as master.
    ''' </summary>
    Public Sub RemoveTemplate(ByRef TemplateKey As String)
        Dim pProps As IPropertySet

        If Not BookCollection.IsTemplate(TemplateKey) Then Exit Sub
        pProps = BookCollection.GetSectionProperties(BookCollection.GetTemplateSection(TemplateKey))
        BookCollection.RemoveTemplate(TemplateKey)
        pProps.RemoveProperty(TemplateKey)
        If CStr(pProps.GetProperty("MasterTemplate")) = TemplateKey Then pProps.SetProperty("MasterTemplate", "")
    End Sub

    Public Sub RenameTemplate(ByRef TemplateKey As String, ByRef Name As String)
        If Not BookCollection.IsTemplate(TemplateKey) Then Exit Sub
        BookCollection.RenameTemplate(TemplateKey, Name)
    End Sub

    Public Sub MoveTemplate(ByRef TemplateKey As String, ByRef Movement As FENDEVEX_Move)
        If Not BookCollection.IsTemplate(TemplateKey) Then Exit Sub
        BookCollection.ChangePosition(BookCollection.GetTemplateKeys(BookCollection.GetTemplateSection(TemplateKey)), TemplateKey, Movement)
    End Sub

    ''' <summary>
    ''' The stored layout itself becomes the document's page layout, as in the layout stores.
    ''' </summary>
    Public Sub Activate(ByRef TemplateKey As String)
        Dim pApp As IApplication

        If Not BookCollection.IsTemplate(TemplateKey) Then Exit Sub
        pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
        CType(pApp.Document, IMxDocument).PageLayout = BookCollection.GetTemplateLayout(TemplateKey)
    End Sub

    ''' <summary>
    ''' Stores a copy of the document's page layout as the template.
    ''' </summary>
    Public Sub Update(ByRef TemplateKey As String)
        Dim pApp As IApplication
        Dim pObjCopy As IObjectCopy

        If Not BookCollection.IsTemplate(TemplateKey) Then Exit Sub
        pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
        pObjCopy = New ObjectCopyClass
        BookCollection.UpdateTemplate(TemplateKey, CType(pObjCopy.Copy(CType(pApp.Document, IMxDocument).PageLayout), IPageLayout))
    End Sub
#End Region

#Region "Private Methods"
    Private Function NewBook() As String
        NewBook = MakeKey("BookLayout", BookCollection.GetBookKeys())
        BookCollection.AddBook(NewBook, MakeNewName("Book Layout", BookNames()))
    End Function

    Private Function AddCopiedBook(ByVal Book As IPropertySet) As String
        AddCopiedBook = MakeKey("BookLayout", BookCollection.GetBookKeys())
        BookCollection.AddBook(AddCopiedBook, MakeName(CStr(Book.GetProperty("Name")), BookNames()))
        For Each pSection As IPropertySet In Book.GetProperty("Sections")
            AddCopiedSection(AddCopiedBook, pSection)
        Next
    End Function

    Private Function NewSection(ByVal BookKey As String) As String
        Dim pProps As IPropertySet

        pProps = New PropertySet
        pProps.SetProperty("ContinuePageNumbers", True)
        pProps.SetProperty("NewPageNumber", 1)
        pProps.SetProperty("MasterTemplate", "")
        pProps.SetProperty("Version", 1)
        NewSection = MakeKey(BookKey & "Section", AllSectionKeys())
        BookCollection.AddSection(BookKey, NewSection, MakeNewName("Section", SectionNames(BookKey)), pProps)
    End Function

    Private Function NewTemplate(ByVal SectionKey As String) As String
        Dim pApp As IApplication
        Dim pObjCopy As IObjectCopy
        Dim pPageLayout As IPageLayout

        pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
        pObjCopy = New ObjectCopyClass
        pPageLayout = CType(pObjCopy.Copy(CType(pApp.Document, IMxDocument).PageLayout), IPageLayout)
        CType(pPageLayout, IActiveView).PrinterChanged(CType(pApp, IMxApplication).Printer)
        pPageLayout.ZoomToWhole()
        CType(pPageLayout, IGraphicsContainer).DeleteAllElements()
        NewTemplate = AddSectionTemplate(SectionKey, MakeNewName("Template", TemplateNames(SectionKey)), pPageLayout)
    End Function

    ''' <summary>
    ''' Adds a template with its alternate-template set (added at the end) in the section's properties.
    ''' </summary>
    Private Function AddSectionTemplate(ByVal SectionKey As String, ByVal Name As String, ByVal PageLayout As IPageLayout) As String
        Dim sKey As String
        Dim pAlternate As IPropertySet

        sKey = MakeKey(SectionKey & "Template", AllTemplateKeys())
        BookCollection.AddTemplate(SectionKey, sKey, Name, PageLayout)
        pAlternate = New PropertySet
        pAlternate.SetProperty("Method", "Add")
        pAlternate.SetProperty("AddMethod", "AddToEnd")
        pAlternate.SetProperty("AddPageNumber", 1)
        pAlternate.SetProperty("SubstituteMethod", "SubstituteAlternating")
        pAlternate.SetProperty("SubstitutePageList", 1)
        BookCollection.GetSectionProperties(SectionKey).SetProperty(sKey, pAlternate)
        AddSectionTemplate = sKey
    End Function

    ''' <summary>
    ''' Adds a copied section with its templates under new keys; the master template and the alternate
    ''' sets in its properties follow the templates to their new keys.
    ''' </summary>
    Private Function AddCopiedSection(ByVal BookKey As String, ByVal Section As IPropertySet) As String
        Dim sSectionKey As String
        Dim sKey As String
        Dim sOldKey As String
        Dim pOldProps As IPropertySet
        Dim pProps As IPropertySet
        Dim pKeys As String()
        Dim pNames As String()
        Dim pLayouts As IPageLayout()

        pOldProps = Section.GetProperty("Properties")
        pKeys = Section.GetProperty("TemplateKeys")
        pNames = Section.GetProperty("TemplateNames")
        pLayouts = Section.GetProperty("Templates")

        pProps = New PropertySet
        pProps.SetProperty("ContinuePageNumbers", pOldProps.GetProperty("ContinuePageNumbers"))
        pProps.SetProperty("NewPageNumber", pOldProps.GetProperty("NewPageNumber"))
        pProps.SetProperty("MasterTemplate", "")
        pProps.SetProperty("Version", pOldProps.GetProperty("Version"))
        sSectionKey = MakeKey(BookKey & "Section", AllSectionKeys())
        BookCollection.AddSection(BookKey, sSectionKey, MakeName(CStr(Section.GetProperty("Name")), SectionNames(BookKey)), pProps)

        For i As Integer = 0 To UBound(pKeys)
            sOldKey = pKeys(i)
            sKey = MakeKey(sSectionKey & "Template", AllTemplateKeys())
            BookCollection.AddTemplate(sSectionKey, sKey, pNames(i), pLayouts(i))
            pProps.SetProperty(sKey, pOldProps.GetProperty(sOldKey))
            If CStr(pOldProps.GetProperty("MasterTemplate")) = sOldKey Then pProps.SetProperty("MasterTemplate", sKey)
        Next
        AddCopiedSection = sSectionKey
    End Function

    ''' <summary>
    ''' The pages of the template: the last page of its map series frames, else one.
    ''' </summary>
    Private Function CountTemplatePages(ByVal TemplateKey As String) As Integer
        CountTemplatePages = New FENDEVEXMapSeriesManager().LayoutPageCount(BookCollection.GetTemplateLayout(TemplateKey))
    End Function

    Private Function AllSectionKeys() As Collection
        AllSectionKeys = New Collection
        For Each sBookKey As String In BookCollection.GetBookKeys()
            For Each sKey As String In BookCollection.GetSectionKeys(sBookKey)
                AllSectionKeys.Add(sKey)
            Next
        Next
    End Function

    Private Function BookNames() As Collection
        BookNames = New Collection
        For Each sKey As String In BookCollection.GetBookKeys()
            BookNames.Add(BookCollection.GetBookName(sKey))
        Next
    End Function

    Private Function SectionNames(ByVal BookKey As String) As Collection
        SectionNames = New Collection
        For Each sKey As String In BookCollection.GetSectionKeys(BookKey)
            SectionNames.Add(BookCollection.GetSectionName(sKey))
        Next
    End Function

    ''' <summary>
    ''' The prefix and the first number from 1 not in Keys.
    ''' </summary>
    Private Function MakeKey(ByVal Prefix As String, ByVal Keys As Collection) As String
        Dim lNum As Integer

        lNum = 1
        Do While ExistsInCollection(Keys, Prefix & lNum)
            lNum = lNum + 1
        Loop
        MakeKey = Prefix & lNum
    End Function

    ''' <summary>
    ''' The name as it is, or "Copy of Name", "Copy (2) of Name" ... until one is unused.
    ''' </summary>
    Private Function MakeName(ByVal Name As String, ByVal Names As Collection) As String
        Dim lNum As Integer

        If Not ExistsInCollection(Names, Name) Then Return Name
        lNum = 1
        MakeName = "Copy of " & Name
        Do While ExistsInCollection(Names, MakeName)
            lNum = lNum + 1
            MakeName = "Copy (" & lNum & ") of " & Name
        Loop
    End Function

    ''' <summary>
    ''' Name, a space and the first free number counting from 1.
    ''' </summary>
    Private Function MakeNewName(ByVal Name As String, ByVal Names As Collection) As String
        Dim lNum As Integer

        lNum = 1
        Do While ExistsInCollection(Names, Name & " " & lNum)
            lNum = lNum + 1
        Loop
        MakeNewName = Name & " " & lNum
    End Function

    ''' <summary>
    ''' Compares the items, case-insensitively (Option Compare Text).
    ''' </summary>
    Private Function ExistsInCollection(ByVal pCollection As Collection, ByVal pItem As Object) As Boolean
        ExistsInCollection = False
        For Each vItem As Object In pCollection
            If vItem = pItem Then Return True
        Next
    End Function
#End Region

End Class
