Option Compare Text
Option Explicit On
Option Strict Off
''' <summary>
''' The four collections must stay in step. Keys holds the display order by position and has no keys
''' of its own. The other three are looked up by key.
''' </summary>
Module LayoutCollection
'Routines to initialize, get access to and update the layout collection variables.
'Note that these variables are collections for the Layouts, Names, Templates, and
'Keys indexed from 1 to the number of layouts in the collection.

Private Keys As Collection              'The layout Name keys
Private Names As Collection             'The layout display Names
Private Layouts As Collection           'The IPageLayout for each layout
Private Templates As Collection         'The Template names used to create the layout

const c_PersistVersion as short = 1
const c_sModuleFileName as string = "SelteVia:LayoutCollection.bas"

Public Sub InitializeLayoutCollection()
  Keys = New Collection: Names = New Collection
  Layouts = New Collection: Templates = New Collection
End Sub

Public Sub ClearLayoutCollection()
  Keys = Nothing: Names = Nothing
  Layouts = Nothing: Templates = Nothing
End Sub

Public Function GetLayoutCollectionKeys() As Collection
  GetLayoutCollectionKeys = Keys
End Function

Public Function GetLayoutCollectionNames() As Collection
  GetLayoutCollectionNames = Names
End Function

Public Function GetLayoutCollectionLayouts() As Collection
  GetLayoutCollectionLayouts = Layouts
End Function

Public Function GetLayoutCollectionTemplates() As Collection
  GetLayoutCollectionTemplates = Templates
End Function

Public Sub LoadLayoutCollection(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
  'Allows the layout collection to be loaded from storage.

  'Check to see if we have the correct persist version
  Dim PersistVersion As Integer
  Dim lCount As Integer
  Dim sKey As String
  Dim pPageLayout As ESRI.ArcGIS.Carto.IPageLayout
  Dim sName As String
  Dim sTemplate As String

  PersistVersion = CInt(Stream.Read)
  ' A stream with a newer version is skipped without reading further, leaving the collections as
  ' they were.
  If PersistVersion > c_PersistVersion Then GoTo ErrHandler
  lCount = CInt(Stream.Read)
  ' Loading appends to whatever is already there. InitializeLayoutCollection must have run first,
  ' and a key already present raises an error.
  For i As Integer = 1 To lCount
   'Reconstitute the layout collection variables from storage
    sKey = CStr(Stream.Read)
    Keys.Add(sKey)
    sName = CStr(Stream.Read)
    Names.Add(sName, sKey)
    pPageLayout = CType(Stream.Read, ESRI.ArcGIS.Carto.IPageLayout)
    Layouts.Add(pPageLayout, sKey)
    sTemplate = CStr(Stream.Read)
    Templates.Add(sTemplate, sKey)
  Next
  Exit Sub

ErrHandler:
   Exit Sub
End Sub

Public Sub SaveLayoutCollection(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
  'Allows the layout collection to be saved to storage.

  Stream.Write(c_PersistVersion)
  Stream.Write(Layouts.Count)
  ' Each layout is written as key, name, layout, template, which must match the read order in
  ' LoadLayoutCollection. Layouts are saved in display order.
  For i As Integer = 1 To Layouts.Count
   'Persist layout collection variables to storage
    Dim sKey As String
    sKey = CStr(Keys.Item(i))
    Stream.Write(sKey)
    Stream.Write(Names.Item(sKey))
    Stream.Write(Layouts.Item(sKey))
    Stream.Write(Templates.Item(sKey))
  Next

End Sub
 Public Sub AddLayout(ByRef Key As String, ByRef Name As String, ByRef Layout As ESRI.ArcGIS.Carto.IPageLayout, ByRef Template As String)

  Keys.Add(Key)
  Names.Add(Name, Key)
  Layouts.Add(Layout, Key)
  Templates.Add(Template, Key)
 End Sub

Public Sub RemoveLayout(ByRef Key As String)

  Dim i As Object
  Dim KeyOK As Boolean
  ' Keys can only be searched by position. Under Option Compare Text the match ignores case.
  For i = 1 To Keys.Count
    If Key = Keys.Item(i) Then
      KeyOK = True
      Exit For
    End If
  Next

  If KeyOK Then
    Keys.Remove(i)
  Else
    Exit Sub
  End If
  Names.Remove(Key)
  Layouts.Remove(Key)
  Templates.Remove(Key)

End Sub
Public Sub RenameLayout(ByRef Key As String, ByRef Name As String)

  ' A Collection item cannot be replaced in place, so it is removed and added again under the same
  ' key.
  Names.Remove(Key)
  Names.Add(Name, Key)

End Sub
Public Sub UpdateLayout(ByRef Key As String, ByRef Layout As ESRI.ArcGIS.Carto.IPageLayout)

  Layouts.Remove(Key)
  Layouts.Add(Layout, Key)

End Sub
''' <summary>
''' Only Keys is reordered. Move is 1 for up, 2 for down, 3 for top and 4 for bottom, and any other
''' value does nothing.
''' </summary>
Public Sub ChangeLayoutPosition(ByRef Key As String, ByRef Move As Object)

  Dim Before As Object
  Dim sKey As String, i As Object

  Before = 0
  For i = 1 To Keys.Count
    sKey = CStr(Keys.Item(i))
    If sKey = Key Then
      Before = i
      Exit For
    End If
  Next

  If Before = 0 Then Exit Sub
  If (Move = 1 And Before = 1) Or (Move = 2 And Before = Keys.Count) Then Exit Sub

  Select Case Move
     Case 1  'Move up
      Keys.Remove(Before)
      Keys.Add(Key, , Before - 1)
     Case 2  'Move down
      Keys.Remove(Before)
      ' Inserts after the old next neighbour, so A,B,C with A moved down becomes B,A,C.
      Keys.Add(Key, , , Before)
     Case 3  'Move top
      Keys.Remove(Before)
      Keys.Add(Key, , 1)
     Case 4  'Move bottom
      Keys.Remove(Before)
      Keys.Add(Key)
  End Select
End Sub
Public Function CountLayouts() As Object

  CountLayouts = Keys.Count

End Function

End Module
