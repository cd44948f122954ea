Option Compare Text
Option Explicit On
Option Strict Off
''' <summary>
''' Books hold sections and sections hold templates (page layouts). Each level keeps its keys in display
''' order in a collection of its own; names, section properties, layouts and parents are looked up by key.
''' </summary>
Module BookCollection

Private Books As Collection             'The book keys in display order
Private BookNames As Collection         'The book display names
Private BookSections As Collection      'For each book, the collection of its section keys in order
Private SectionNames As Collection      'The section display names
Private SectionProps As Collection      'The IPropertySet of each section (frmSectionProperties)
Private SectionBooks As Collection      'The book key of each section
Private SectionTemplates As Collection  'For each section, the collection of its template keys in order
Private TemplateNames As Collection     'The template display names
Private TemplateLayouts As Collection   'The IPageLayout of each template
Private TemplateSections As Collection  'The section key of each template

Const c_PersistVersion As Short = 1

Public Sub InitializeBookCollection()
  Books = New Collection : BookNames = New Collection : BookSections = New Collection
  SectionNames = New Collection : SectionProps = New Collection : SectionBooks = New Collection
  SectionTemplates = New Collection : TemplateNames = New Collection
  TemplateLayouts = New Collection : TemplateSections = New Collection
End Sub

Public Sub ClearBookCollection()
  Books = Nothing : BookNames = Nothing : BookSections = Nothing
  SectionNames = Nothing : SectionProps = Nothing : SectionBooks = Nothing
  SectionTemplates = Nothing : TemplateNames = Nothing
  TemplateLayouts = Nothing : TemplateSections = Nothing
End Sub

Public Function GetBookKeys() As Collection
  GetBookKeys = Books
End Function

Public Function IsBook(ByVal Key As String) As Boolean
  IsBook = BookNames.Contains(Key)
End Function

Public Function IsSection(ByVal Key As String) As Boolean
  IsSection = SectionNames.Contains(Key)
End Function

Public Function IsTemplate(ByVal Key As String) As Boolean
  IsTemplate = TemplateNames.Contains(Key)
End Function

Public Function GetBookName(ByVal Key As String) As String
  GetBookName = CStr(BookNames.Item(Key))
End Function

Public Function GetSectionKeys(ByVal BookKey As String) As Collection
  GetSectionKeys = BookSections.Item(BookKey)
End Function

Public Function GetSectionName(ByVal Key As String) As String
  GetSectionName = CStr(SectionNames.Item(Key))
End Function

Public Function GetSectionProperties(ByVal Key As String) As ESRI.ArcGIS.esriSystem.IPropertySet
  GetSectionProperties = SectionProps.Item(Key)
End Function

Public Function GetSectionBook(ByVal Key As String) As String
  GetSectionBook = CStr(SectionBooks.Item(Key))
End Function

Public Function GetTemplateKeys(ByVal SectionKey As String) As Collection
  GetTemplateKeys = SectionTemplates.Item(SectionKey)
End Function

Public Function GetTemplateName(ByVal Key As String) As String
  GetTemplateName = CStr(TemplateNames.Item(Key))
End Function

Public Function GetTemplateLayout(ByVal Key As String) As ESRI.ArcGIS.Carto.IPageLayout
  GetTemplateLayout = TemplateLayouts.Item(Key)
End Function

Public Function GetTemplateSection(ByVal Key As String) As String
  GetTemplateSection = CStr(TemplateSections.Item(Key))
End Function

Public Sub LoadBookCollection(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
  'Allows the book collection to be loaded from storage.
  Dim PersistVersion As Integer
  Dim lBooks As Integer, lSections As Integer, lTemplates As Integer
  Dim sBookKey As String, sSectionKey As String, sTemplateKey As String

  PersistVersion = CInt(Stream.Read)
  If PersistVersion > c_PersistVersion Then Exit Sub
  lBooks = CInt(Stream.Read)
  For i As Integer = 1 To lBooks
    sBookKey = CStr(Stream.Read)
    AddBook(sBookKey, CStr(Stream.Read))
    lSections = CInt(Stream.Read)
    For j As Integer = 1 To lSections
      sSectionKey = CStr(Stream.Read)
      AddSection(sBookKey, sSectionKey, CStr(Stream.Read), Stream.Read)
      lTemplates = CInt(Stream.Read)
      For k As Integer = 1 To lTemplates
        sTemplateKey = CStr(Stream.Read)
        AddTemplate(sSectionKey, sTemplateKey, CStr(Stream.Read), Stream.Read)
      Next
    Next
  Next
End Sub

Public Sub SaveBookCollection(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
  'Allows the book collection to be saved to storage: each book with its sections, each section with
  'its properties and templates, all in display order.
  Stream.Write(c_PersistVersion)
  Stream.Write(Books.Count)
  For Each sBookKey As String In Books
    Stream.Write(sBookKey)
    Stream.Write(BookNames.Item(sBookKey))
    Stream.Write(GetSectionKeys(sBookKey).Count)
    For Each sSectionKey As String In GetSectionKeys(sBookKey)
      Stream.Write(sSectionKey)
      Stream.Write(SectionNames.Item(sSectionKey))
      Stream.Write(SectionProps.Item(sSectionKey))
      Stream.Write(GetTemplateKeys(sSectionKey).Count)
      For Each sTemplateKey As String In GetTemplateKeys(sSectionKey)
        Stream.Write(sTemplateKey)
        Stream.Write(TemplateNames.Item(sTemplateKey))
        Stream.Write(TemplateLayouts.Item(sTemplateKey))
      Next
    Next
  Next
End Sub

Public Sub AddBook(ByVal Key As String, ByVal Name As String)
  Books.Add(Key)
  BookNames.Add(Name, Key)
  BookSections.Add(New Collection, Key)
End Sub

Public Sub AddSection(ByVal BookKey As String, ByVal Key As String, ByVal Name As String, ByVal Properties As ESRI.ArcGIS.esriSystem.IPropertySet)
  GetSectionKeys(BookKey).Add(Key)
  SectionNames.Add(Name, Key)
  SectionProps.Add(Properties, Key)
  SectionBooks.Add(BookKey, Key)
  SectionTemplates.Add(New Collection, Key)
End Sub

Public Sub AddTemplate(ByVal SectionKey As String, ByVal Key As String, ByVal Name As String, ByVal Layout As ESRI.ArcGIS.Carto.IPageLayout)
  GetTemplateKeys(SectionKey).Add(Key)
  TemplateNames.Add(Name, Key)
  TemplateLayouts.Add(Layout, Key)
  TemplateSections.Add(SectionKey, Key)
End Sub

Public Sub RemoveBook(ByVal Key As String)
  Do While GetSectionKeys(Key).Count > 0
    RemoveSection(GetSectionKeys(Key).Item(1))
  Loop
  RemoveKey(Books, Key)
  BookNames.Remove(Key)
  BookSections.Remove(Key)
End Sub

Public Sub RemoveSection(ByVal Key As String)
  Do While GetTemplateKeys(Key).Count > 0
    RemoveTemplate(GetTemplateKeys(Key).Item(1))
  Loop
  RemoveKey(GetSectionKeys(GetSectionBook(Key)), Key)
  SectionNames.Remove(Key)
  SectionProps.Remove(Key)
  SectionBooks.Remove(Key)
  SectionTemplates.Remove(Key)
End Sub

Public Sub RemoveTemplate(ByVal Key As String)
  RemoveKey(GetTemplateKeys(GetTemplateSection(Key)), Key)
  TemplateNames.Remove(Key)
  TemplateLayouts.Remove(Key)
  TemplateSections.Remove(Key)
End Sub

Public Sub RenameBook(ByVal Key As String, ByVal Name As String)
  BookNames.Remove(Key)
  BookNames.Add(Name, Key)
End Sub

Public Sub RenameSection(ByVal Key As String, ByVal Name As String)
  SectionNames.Remove(Key)
  SectionNames.Add(Name, Key)
End Sub

Public Sub RenameTemplate(ByVal Key As String, ByVal Name As String)
  TemplateNames.Remove(Key)
  TemplateNames.Add(Name, Key)
End Sub

Public Sub UpdateSectionProperties(ByVal Key As String, ByVal Properties As ESRI.ArcGIS.esriSystem.IPropertySet)
  SectionProps.Remove(Key)
  SectionProps.Add(Properties, Key)
End Sub

Public Sub UpdateTemplate(ByVal Key As String, ByVal Layout As ESRI.ArcGIS.Carto.IPageLayout)
  TemplateLayouts.Remove(Key)
  TemplateLayouts.Add(Layout, Key)
End Sub

''' <summary>
''' Moves a key within its own list: 1 up, 2 down, 3 to the top, 4 to the bottom. The first key does not
''' move up, nor the last down.
''' </summary>
Public Sub ChangePosition(ByVal Keys As Collection, ByVal Key As String, ByVal Move As Integer)
  Dim lPos As Integer

  For i As Integer = 1 To Keys.Count
    If Keys.Item(i) = Key Then lPos = i
  Next
  If lPos = 0 Then Exit Sub

  Select Case Move
    Case 1  'Move up
      If lPos = 1 Then Exit Sub
      Keys.Remove(lPos)
      Keys.Add(Key, , lPos - 1)
    Case 2  'Move down
      If lPos = Keys.Count Then Exit Sub
      Keys.Remove(lPos)
      Keys.Add(Key, , , lPos)
    Case 3  'Move top
      Keys.Remove(lPos)
      If Keys.Count = 0 Then Keys.Add(Key) Else Keys.Add(Key, , 1)
    Case 4  'Move bottom
      Keys.Remove(lPos)
      Keys.Add(Key)
  End Select
End Sub

Private Sub RemoveKey(ByVal Keys As Collection, ByVal Key As String)
  For i As Integer = 1 To Keys.Count
    If Keys.Item(i) = Key Then
      Keys.Remove(i)
      Exit Sub
    End If
  Next
End Sub

End Module
