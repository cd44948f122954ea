''' <summary>
''' Map books (FENDEVEXBookLayouts): books of sections of templates, the page order of a section following its
''' properties (as frmSectionProperties edits them), and the books kept in the document. The document is the TOC
''' tests' one: book "Atlas" with section "Sheets" (templates Sheet, 4 pages; Cover, 1 page; Key, 2 pages) and section
''' "Appendix" (Notes), book "Guide" with section "Main" (Plan).
''' </summary>
Public Class BookTests

    ''' <summary>
    ''' The key of section "Sheets" and the keys of its three templates in the fixture's document.
    ''' Keys are built as the book key, then "Section" and a number, then "Template" and a number,
    ''' and the tests below predict new and copied keys from that pattern.
    ''' </summary>
    Private Const Sheets As String = "BookLayout1Section1"
    Private Const Sheet As String = "BookLayout1Section1Template1"
    Private Const Cover As String = "BookLayout1Section1Template2"
    Private Const Key As String = "BookLayout1Section1Template3"

    ''' <summary>The manager's own method past the licence check that its public one runs (New*, AddCopied*).</summary>
    Private Shared Function PastTheGate(books As FENDEVEXBookLayoutManager, name As String, ParamArray args As Object()) As String
        ' Reflection finds the non-public instance method by name and invokes it on the manager,
        ' skipping the public method's licence check. The result is cast to String, so this only
        ' fits methods that return a key.
        Return CStr(GetType(FENDEVEXBookLayoutManager).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(books, args))
    End Function

    ''' <summary>The section's pages with the templates' names: "Sheet 1", "Cover 1", ...</summary>
    Private Shared Function Pages(books As FENDEVEXBookLayoutManager, section As String) As String()
        ' Each page key is split at "$". The part before is a template key, shown by that
        ' template's name, and the part after is the page's number within the template, so a page
        ' of Sheet's key with "2" reads "Sheet 2".
        Return books.SectionPageTemplateKeys(section).Cast(Of String)().Select(Function(p) books.TemplateName(p.Split("$"c)(0)) & " " & p.Split("$"c)(1)).ToArray()
    End Function

    ''' <summary>Edits a copy of the section's properties and stores it, as the Section Properties dialog does.</summary>
    Friend Shared Sub EditSection(books As FENDEVEXBookLayoutManager, section As String, edit As Action(Of IPropertySet))
        ' The dialog's way of editing: the stored set is copied, changed and handed back whole.
        ' Each call therefore starts from the properties as last stored, and edits made by
        ' successive calls add up.
        Dim props = CType(New ObjectCopy().Copy(books.SectionProperties(section)), IPropertySet)
        edit(props)
        books.UpdateSectionProperties(section, props)
    End Sub

    <Fact>
    Public Sub NewBookSectionAndTemplateAreRefusedWithoutALicenceAndAddedPastTheCheck()
        Using f As New Fixture()
            Dim w = f.Window
            ' Each public command stops at the licence check here, so afterwards the tree still
            ' shows only the document's two books and Guide's one section.
            f.Click("BookLayouts", w.mnuNewBookLayout)
            f.Click("BookLayout2", w.mnuNewSection)
            f.Click("BookLayout2Section1", w.mnuSectionNewTemplate)
            Assert.Equal({"BookLayout1=Atlas", "BookLayout2=Guide"}, f.Children("BookLayouts"))
            Assert.Equal({"BookLayout2Section1=Main"}, f.Children("BookLayout2"))

            ' Behind the check, keys take the next number: BookLayout3 after two books, and
            ' sections and templates numbered within their parent.
            Dim book = PastTheGate(f.Books, "NewBook")
            Dim section = PastTheGate(f.Books, "NewSection", book)
            Dim second = PastTheGate(f.Books, "NewSection", book)
            Dim template = PastTheGate(f.Books, "NewTemplate", section)
            Assert.Equal({"BookLayout3", "BookLayout3Section1", "BookLayout3Section2", "BookLayout3Section1Template1"}, {book, section, second, template})
            ' Default names do not follow the key's number: BookLayout3 is named "Book Layout 1".
            Assert.Equal({"Book Layout 1", "Section 1", "Section 2", "Template 1"}, {f.Books.BookName(book), f.Books.SectionName(section), f.Books.SectionName(second), f.Books.TemplateName(template)})
            ' A new template is the document's page, cleared.
            Assert.Empty(CType(f.Books.Template(template), ViewBase).Elements)
            Assert.NotSame(f.App.MxDocument.PageLayout, f.Books.Template(template))
            Dim props = f.Books.SectionProperties(section)
            ' A new section's defaults are to continue page numbers, a new page number of 1 and no
            ' master template. Each template gets its own alternate set, with Method "Add" and
            ' AddMethod "AddToEnd".
            Assert.Equal({True, 1, "", "Add", "AddToEnd"}, {props.GetProperty("ContinuePageNumbers"), props.GetProperty("NewPageNumber"), props.GetProperty("MasterTemplate"),
                                                          CType(props.GetProperty(template), IPropertySet).GetProperty("Method"), CType(props.GetProperty(template), IPropertySet).GetProperty("AddMethod")})
            ' The empty second section starts at page 2 because numbering continues from the first
            ' section's single page.
            Assert.Equal({1, 0, 1, 2}, {f.Books.SectionPageCount(section), f.Books.SectionPageCount(second), f.Books.BookPageCount(book), f.Books.SectionStartingPageNumber(second)})
            Assert.Equal({"Atlas", "Guide", "Book Layout 1"}, f.Books.BookKeys.Cast(Of String)().Select(Function(k) f.Books.BookName(k)))

            ' The TOC is rebuilt before it shows the new template's page. Node text gives the page
            ' within the template, then the page's number in the book in brackets.
            f.Toc.Refresh()
            Assert.Equal({"BookLayout3Section1Template1Page1=Page 1 (1)"}, f.Children(template))
            ' Activating the template makes the template object itself the document's page layout,
            ' not a copy.
            f.Click(template, w.mnuActivateTemplate)
            Assert.Same(f.Books.Template(template), f.App.MxDocument.PageLayout)
        End Using
    End Sub

    ''' <summary>Master pages first; alternates substitute master pages, then add theirs at the end, alternating or from a page.</summary>
    <Fact>
    Public Sub SectionPagesFollowTheSectionProperties()
        Using f As New Fixture()
            Dim b = f.Books
            ' With nothing edited, the pages are each template's pages in template order, all
            ' added to the end.
            Assert.Equal({"Sheet 1", "Sheet 2", "Sheet 3", "Sheet 4", "Cover 1", "Key 1", "Key 2"}, Pages(b, Sheets))

            ' Cover is added at page 3, so it goes in before the third master page.
            EditSection(b, Sheets, Sub(p) p.SetProperty(Cover, TocTests.AlternateSet("Add", "AddAtPage", 3, "SubstituteAlternating", 1)))
            Assert.Equal({"Sheet 1", "Sheet 2", "Cover 1", "Sheet 3", "Sheet 4", "Key 1", "Key 2"}, Pages(b, Sheets))

            EditSection(b, Sheets, Sub(p) p.SetProperty(Cover, TocTests.AlternateSet("Add", "AddAtPage", 1, "SubstituteAlternating", 1)))
            ' AddAlternating puts a Key page after each master page and cycles Key 1, Key 2 once
            ' Key runs out. The four Sheet pages take Key 1, 2, 1, 2, and Cover, added at page 1,
            ' leads.
            EditSection(b, Sheets, Sub(p) p.SetProperty(Key, TocTests.AlternateSet("Add", "AddAlternating", 1, "SubstituteAlternating", 1)))
            Assert.Equal({"Cover 1", "Sheet 1", "Key 1", "Sheet 2", "Key 2", "Sheet 3", "Key 1", "Sheet 4", "Key 2"}, Pages(b, Sheets))

            ' Substitutes take master pages before any pages are added.
            EditSection(b, Sheets, Sub(p) p.SetProperty(Cover, TocTests.AlternateSet("Substitute", "AddToEnd", 1, "SubstituteAlternating", 1)))
            EditSection(b, Sheets, Sub(p) p.SetProperty(Key, TocTests.AlternateSet("Add", "AddAtPage", 1, "SubstitutePages", 3)))
            ' Cover substitutes for every other master page, replacing Sheet 2 and Sheet 4. Key's
            ' two pages are then added before the result.
            Assert.Equal({"Key 1", "Key 2", "Sheet 1", "Cover 1", "Sheet 3", "Cover 1"}, Pages(b, Sheets))
            EditSection(b, Sheets, Sub(p) p.SetProperty(Key, TocTests.AlternateSet("Substitute", "AddAtPage", 1, "SubstitutePages", 3)))
            ' With Method "Substitute", Key no longer adds its pages at page 1 but substitutes at
            ' master page 3, so Sheet 3 becomes Key 1.
            Assert.Equal({"Sheet 1", "Cover 1", "Key 1", "Cover 1"}, Pages(b, Sheets))

            EditSection(b, Sheets, Sub(p)
                                       p.SetProperty("MasterTemplate", Key)
                                       p.SetProperty(Cover, TocTests.AlternateSet("Add", "AddToEnd", 1, "SubstituteAlternating", 1))
                                       p.SetProperty(Sheet, TocTests.AlternateSet("Add", "AddToEnd", 1, "SubstituteAlternating", 1))
                                   End Sub)
            ' Key's pages come first as master. The added templates follow in template order
            ' (Sheet, then Cover), even though Cover was set first.
            Assert.Equal({"Key 1", "Key 2", "Sheet 1", "Sheet 2", "Sheet 3", "Sheet 4", "Cover 1"}, Pages(b, Sheets))

            ' Page numbers continue from section to section, or start again where a section says so.
            Assert.Equal({1, 8, 7, 8}, {b.SectionStartingPageNumber(Sheets), b.SectionStartingPageNumber("BookLayout1Section2"), b.SectionPageCount(Sheets), b.BookPageCount("BookLayout1")})
            ' Sheets now has 7 pages (2 Key, 4 Sheet, 1 Cover), so Appendix starts at 8 and the
            ' book has 8 pages. From here on, both sections restart their numbering.
            EditSection(b, "BookLayout1Section2", Sub(p)
                                                      p.SetProperty("ContinuePageNumbers", False)
                                                      p.SetProperty("NewPageNumber", 20)
                                                  End Sub)
            EditSection(b, Sheets, Sub(p)
                                       p.SetProperty("ContinuePageNumbers", False)
                                       p.SetProperty("NewPageNumber", 5)
                                   End Sub)
            ' Restarting numbers changes where sections start, not how many pages the book has, so
            ' the count stays 8.
            Assert.Equal({5, 20, 8}, {b.SectionStartingPageNumber(Sheets), b.SectionStartingPageNumber("BookLayout1Section2"), b.BookPageCount("BookLayout1")})
            f.Toc.Refresh()
            Assert.Equal("Page 1 (20)", f.Node("BookLayout1Section2Template1Page1").Text)
            ' Key 2 is the second page of Sheets, which now starts at 5, so it is numbered 6.
            Assert.Equal("Page 2 (6)", f.Node("BookLayout1Section1Template3Page2").Text)
        End Using
    End Sub

    ''' <summary>Removing a template takes its alternate set with it, and the master falls back to the first template;
    ''' keys stay with their items through moves and removals, and freed keys are used again.</summary>
    <Fact>
    Public Sub KeysAndNamesStayWithTheirItemsThroughMoveAndRemove()
        Using f As New Fixture()
            Dim b = f.Books
            EditSection(b, Sheets, Sub(p) p.SetProperty("MasterTemplate", Cover))
            ' Sheet is already first and Key already last, so these two moves change nothing,
            ' while Appendix moving up goes before Sheets.
            b.MoveTemplate(Sheet, FENDEVEXBookLayoutManager.FENDEVEX_Move.MoveUp)
            b.MoveTemplate(Key, FENDEVEXBookLayoutManager.FENDEVEX_Move.MoveDown)
            b.MoveSection("BookLayout1Section2", FENDEVEXBookLayoutManager.FENDEVEX_Move.MoveUp)
            Assert.Equal({Sheet, Cover, Key}, b.TemplateKeys(Sheets).Cast(Of String)())
            Assert.Equal({"BookLayout1Section2", Sheets}, b.SectionKeys("BookLayout1").Cast(Of String)())

            b.RemoveTemplate(Cover)
            Dim props = b.SectionProperties(Sheets)
            Assert.Equal("", props.GetProperty("MasterTemplate"))
            ' Cover's alternate set is gone from the section's properties, so reading it throws.
            Assert.ThrowsAny(Of Exception)(Function() props.GetProperty(Cover))
            Assert.Equal({"Sheet", "Key"}, b.TemplateNames(Sheets).Cast(Of String)())
            ' A removed or unknown key gives empty strings here rather than an error.
            Assert.Equal({"", "", ""}, {b.TemplateName(Cover), b.ParentSectionKey(Cover), b.ParentBookKey("BookLayout9Section1")})
            Assert.Equal({Sheets, "BookLayout1"}, {b.ParentSectionKey(Key), b.ParentBookKey(Sheets)})
            Assert.Equal({"Sheet 1", "Sheet 2", "Sheet 3", "Sheet 4", "Key 1", "Key 2"}, Pages(b, Sheets))

            ' The freed number is used again: the new template gets Cover's old key.
            Assert.Equal(Cover, PastTheGate(b, "NewTemplate", Sheets))
            b.RemoveBook("BookLayout1")
            Assert.Equal({"BookLayout2"}, b.BookKeys.Cast(Of String)())
            Assert.Empty(b.SectionKeys("BookLayout1"))
            ' After a book is removed, its section list comes back empty, but its section's
            ' template list comes back Nothing.
            Assert.Null(b.TemplateKeys(Sheets))
            Assert.Equal({"BookLayout2Section1Template1"}, b.AllTemplateKeys.Cast(Of String)())
            ' The first book's key is free again and is reused.
            Assert.Equal("BookLayout1", PastTheGate(b, "NewBook"))
        End Using
    End Sub

    ''' <summary>A copied section pastes under new keys, its master and alternate sets following its templates; a copied
    ''' book with all its sections. A name in use becomes "Copy of ...".</summary>
    <Fact>
    Public Sub CopiedSectionsAndBooksPasteUnderNewKeysWithTheirProperties()
        Using f As New Fixture()
            Dim b = f.Books
            EditSection(b, Sheets, Sub(p)
                                       p.SetProperty("MasterTemplate", Key)
                                       p.SetProperty(Cover, TocTests.AlternateSet("Add", "AddAtPage", 2, "SubstituteAlternating", 1))
                                   End Sub)
            Dim section = PastTheGate(b, "AddCopiedSection", "BookLayout1", b.CopySection(Sheets))
            ' The copy is pasted into its own book, so it takes the next section number (3), and
            ' its name, already used there, gains "Copy of".
            Assert.Equal("BookLayout1Section3", section)
            Assert.Equal("Copy of Sheets", b.SectionName(section))
            Dim keys = b.TemplateKeys(section).Cast(Of String)().ToArray()
            Assert.Equal({section & "Template1", section & "Template2", section & "Template3"}, keys)
            ' The master follows its template's position: Key was the third template, so the
            ' copy's master is its Template3.
            Assert.Equal(keys(2), b.SectionProperties(section).GetProperty("MasterTemplate"))
            Assert.Equal(Pages(b, Sheets), Pages(b, section))
            ' The copy's templates are separate objects that keep their elements, such as the
            ' Sheet text.
            Assert.NotSame(b.Template(Sheet), b.Template(keys(0)))
            Assert.Equal({"Sheet"}, LayoutTests.Texts(b.Template(keys(0))))

            ' Guide has no section named Sheets, so the name is kept.
            section = PastTheGate(b, "AddCopiedSection", "BookLayout2", b.CopySection(Sheets))
            Assert.Equal({"BookLayout2Section2", "Sheets"}, {section, b.SectionName(section)})
            Dim book = PastTheGate(b, "AddCopiedBook", b.CopyBook("BookLayout1"))
            Assert.Equal({"BookLayout3", "Copy of Atlas"}, {book, b.BookName(book)})
            ' The copied book carries all three sections, including the copy pasted into Atlas
            ' above.
            Assert.Equal({"Sheets", "Appendix", "Copy of Sheets"}, b.SectionKeys(book).Cast(Of String)().Select(Function(k) b.SectionName(k)))
            Assert.Equal(b.BookPageCount("BookLayout1"), b.BookPageCount(book))
        End Using
    End Sub

    ''' <summary>Books, their order, names, section properties and templates come back with the document, and a section
    ''' template active when it was saved is the active layout again.</summary>
    <Fact>
    Public Sub BooksRoundTripWithTheDocument()
        Using f As New Fixture()
            Dim b = f.Books
            b.RenameBook("BookLayout2", "Field Guide")
            b.MoveBook("BookLayout2", FENDEVEXBookLayoutManager.FENDEVEX_Move.MoveTop)
            EditSection(b, Sheets, Sub(p) p.SetProperty(Cover, TocTests.AlternateSet("Add", "AddAtPage", 2, "SubstituteAlternating", 1)))
            ' With Key active, the inserted text goes into the Key template.
            f.Click(Key, f.Window.mnuActivateTemplate)
            f.App.InsertText("Key to the sheets")
            Dim saved = System.IO.Path.Combine(f.Folder, "saved.mxd")
            f.App.SaveDocument(saved)
            ' Pages are taken after all the edits, so the reopened document must match the edited
            ' order.
            Dim before = Pages(b, Sheets)

            ' The same manager is emptied with the new document; it is not replaced, so b stays
            ' usable.
            f.App.NewDocument()
            Assert.Empty(b.BookKeys)
            Assert.Empty(f.Node("BookLayouts").Nodes)

            f.App.OpenDocument(saved)
            ' Book order, including the move to top, is restored from the saved document.
            Assert.Equal({"BookLayout2", "BookLayout1"}, b.BookKeys.Cast(Of String)())
            Assert.Equal({"Field Guide", "Atlas"}, b.BookKeys.Cast(Of String)().Select(Function(k) b.BookName(k)))
            Assert.Equal({"Sheets", "Appendix"}, b.SectionKeys("BookLayout1").Cast(Of String)().Select(Function(k) b.SectionName(k)))
            Assert.Equal(before, Pages(b, Sheets))
            ' Sorted so the test does not depend on the order of the elements.
            Assert.Equal({"Key", "Key to the sheets"}, LayoutTests.Texts(b.Template(Key)).OrderBy(Function(t) t))
            ' The key and type of the template that was active at save are restored, and the TOC
            ' marks that template's node as active.
            Assert.Equal({Key, "SectionTemplate"}, {f.Toc.ActiveKey, f.Toc.ActiveType})
            Assert.Equal("Key (Active)", f.Node(Key).Text)
        End Using
    End Sub

End Class
