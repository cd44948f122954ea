Option Compare Text

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework

<ComClass(FENDEVEXPageLayoutManager.ClassId, FENDEVEXPageLayoutManager.InterfaceId, FENDEVEXPageLayoutManager.EventsId), _
ProgId("SelteVia.FENDEVEXPageLayoutManager")> _
Public Class FENDEVEXPageLayoutManager

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "C9C11358-2148-4537-BEE9-5682DA54D724"
    Public Const InterfaceId As String = "8A2F1CB9-F19B-4F9C-B3F0-93D55501F44F"
    Public Const EventsId As String = "F7115E64-6550-4393-A2E9-5ED870464EC8"
#End Region

    ' Global Variables
    Private m_application As IApplication

    ' Class Level Enumeration for Moving Layouts
    Enum FENDEVEX_Move
        MoveUp = 1
        MoveDown = 2
        MoveTop = 3
        MoveBottom = 4
    End Enum

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
    End Sub
#End Region

#Region "Public COM Interface"
    ' Layout Collection Properties
    Public ReadOnly Property Count() As Object
        Get
            Return LayoutCollection.CountLayouts()
        End Get
    End Property
    Public ReadOnly Property Keys() As Collection
        Get
            Return LayoutCollection.GetLayoutCollectionKeys()
        End Get
    End Property
    Public ReadOnly Property Names() As Collection
        Get
            Return LayoutCollection.GetLayoutCollectionNames()
        End Get
    End Property
    Public ReadOnly Property Layouts() As Collection
        Get
            Return LayoutCollection.GetLayoutCollectionLayouts()
        End Get
    End Property
    ''' <summary>
    ''' An unknown key yields an empty string rather than an error.
    ''' </summary>
    Public ReadOnly Property Name(ByVal Key As String) As String
        Get
            Dim pLayouts As Collection
            Dim pNames As Collection

            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                Name = ""
            Else
                pNames = LayoutCollection.GetLayoutCollectionNames()
                ' The names collection is looked up by the same key used in the key collection, so
                ' the two must stay keyed alike.
                Name = CStr(pNames.Item(Key))
            End If

        End Get
    End Property
    ''' <summary>
    ''' An unknown key yields Nothing rather than an error.
    ''' </summary>
    Public ReadOnly Property Layout(ByVal Key As String) As IPageLayout
        Get
            Dim pLayouts As Collection
            Dim pNames As Collection

            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                Layout = Nothing
            Else
                pLayouts = LayoutCollection.GetLayoutCollectionLayouts()
                Layout = CType(pLayouts.Item(Key), IPageLayout)
            End If

        End Get
    End Property

    ' Layout Collection Methods
    Public Sub Activate(ByRef Key As String)
        Dim pAppRef As Object
        Dim pApp As IApplication
        Dim pPageLayout As IPageLayout
        Dim pLayouts As Collection
        Dim pDoc As IMxDocument
        Dim pTemplates As Collection
        Dim pTemplate As String

        ' Get ArcMap App
        Dim pAppReftype As Type
        ' AppRef returns the running application, so this class can work without a reference
        ' passed in from the extension.
        pAppReftype = CreateObject("esriFramework.AppRef").GetType()
        pAppRef = Activator.CreateInstance(pAppReftype)
        pApp = CType(pAppRef, IApplication)

        ' Return if Key doesn't exist or not currently in Map Collection
        If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
            Exit Sub
        End If

        pDoc = CType(pApp.Document, IMxDocument)
        pLayouts = LayoutCollection.GetLayoutCollectionLayouts()
        pPageLayout = CType(pLayouts.Item(Key), IPageLayout)

        pTemplates = LayoutCollection.GetLayoutCollectionTemplates()
        pTemplate = CStr(pTemplates.Item(Key))

        ' The stored layout object itself becomes the document's page layout, so later edits in
        ' the layout view act on that stored entry.
        pDoc.PageLayout = pPageLayout

    End Sub
    Public Sub Update(ByRef Key As String)
        Dim pAppRef As Object
        Dim pApp As IApplication
        Dim pDoc As IMxDocument
        Dim pCollection As Collection
        Dim pName As String
        Dim pObjectCopy As IObjectCopy
        Dim pPageLayout As IPageLayout

        ' Get ArcMap App
        Dim pAppReftype As Type
        pAppReftype = CreateObject("esriFramework.AppRef").GetType()
        pAppRef = Activator.CreateInstance(pAppReftype)
        pApp = CType(pAppRef, IApplication)

        ' Return if Key doesn't exist or not currently in Map Collection
        pDoc = CType(pApp.Document, IMxDocument)
        pCollection = LayoutCollection.GetLayoutCollectionKeys()
        If ExistsInCollection(pCollection, Key) Then
            pObjectCopy = New ObjectCopyClass
            ' A copy is stored, so changes made to the document's layout after this call do not
            ' reach the saved entry.
            pPageLayout = CType(pObjectCopy.Copy(pDoc.PageLayout), IPageLayout)
            LayoutCollection.UpdateLayout(Key, pPageLayout)
        End If

    End Sub
    Public Sub Add(ByRef PageLayout As IPageLayout, ByRef Name As String)
        Dim pAppRef As Object
        Dim pApp As IApplication
        Dim pCollection As Collection
        Dim pKey As String
        Dim pKeyCollection As Collection
        Dim pNewName As String
        Dim pNameCollection As Collection
        Dim pTemplate As String
        Dim pTemplates As ITemplates

        ' Callers below the Basic level, that is Viewer, cannot add layouts, and the call returns
        ' without any error.
        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then
            Exit Sub
        End If

        ' Get ArcMap App
        pCollection = LayoutCollection.GetLayoutCollectionKeys()
        Dim pAppReftype As Type
        pAppReftype = CreateObject("esriFramework.AppRef").GetType()
        pAppRef = Activator.CreateInstance(pAppReftype)
        pApp = CType(pAppRef, IApplication)

        ' Create Key
        pKey = MakeKey()

        ' Verify name
        pNameCollection = LayoutCollection.GetLayoutCollectionNames()
        ' A duplicate name is replaced by a "Copy of" form, so stored names stay distinct.
        If ExistsInCollection(pNameCollection, Name) Then
            pNewName = MakeName(Name)
        Else
            pNewName = Name
        End If

        ' Use empty string as default template
        pTemplates = pApp.Templates
        pTemplate = ""
        ' The entry at index 1 is used as the template only when exactly three templates are
        ' loaded. Otherwise the layout is stored with an empty template.
        If pTemplates.Count = 3 Then
            pTemplate = pTemplates.Item(1)
        End If

        ' Add New PageLayout into LayoutCollection
        LayoutCollection.AddLayout(pKey, pNewName, PageLayout, pTemplate)

    End Sub
    Public Function Copy(ByRef Key As String) As IPageLayout
        Dim pAppRef As Object
        Dim pApp As IApplication
        Dim pObjectCopy As IObjectCopy
        Dim pPageLayout As IPageLayout
        Dim pPageLayouts As Collection

        ' Return if Key doesn't exist or not currently in Map Collection
        If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
            ' Unlike the other key-based members, Copy raises an error for an unknown key instead
            ' of returning quietly.
            Err.Raise(vbObjectError + 513, "FENDEVEXPageLayoutManager.Copy", "Key does not exist in Layout Collection")
        End If

        ' Get ArcMap App
        Dim pAppReftype As Type
        pAppReftype = CreateObject("esriFramework.AppRef").GetType()

        pAppRef = Activator.CreateInstance(pAppReftype)
        pApp = CType(pAppRef, IApplication)

        ' Copy PageLayout
        pPageLayouts = LayoutCollection.GetLayoutCollectionLayouts()
        pObjectCopy = New ObjectCopyClass
        ' The stored layout is copied. The collection entry is left unchanged.
        pPageLayout = CType(pObjectCopy.Copy((pPageLayouts.Item(Key))), IPageLayout)

        Return pPageLayout

    End Function
    Public Sub AddNew()
        Dim pAppRef As Object
        Dim pApp As IApplication
        Dim pArcMapApp As IMxApplication
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pKey As String
        Dim pKeyCollection As Collection
        Dim pLayout As IPageLayout
        Dim pLayouts As Collection
        Dim pMxDoc As IMxDocument
        Dim pNewName As String
        Dim pNameCollection As Collection
        Dim pObjectCopy As IObjectCopy
        Dim pPageLayout As IPageLayout
        Dim pPageLayouts As Collection
        Dim pStrTemplate As String
        Dim pTemplates As ITemplates
        Dim pView As IActiveView

        If LicenseLevel(False) < FENDEVEXLicense.FENDEVEXBasic Then
            Exit Sub
        End If

        ' Get ArcMap App
        Dim pAppReftype As Type
        pAppReftype = CreateObject("esriFramework.AppRef").GetType()

        pAppRef = Activator.CreateInstance(pAppReftype)
        pApp = CType(pAppRef, IApplication)

        ' Create Key
        pKey = MakeKey()

        ' Verify name
        pNewName = "Page Layout 1"
        pNameCollection = LayoutCollection.GetLayoutCollectionNames()
        ' If "Page Layout 1" is taken, the first free "Page Layout N" is used, for example "Page
        ' Layout 2".
        If ExistsInCollection(pNameCollection, pNewName) Then
            pNewName = MakeNewName("Page Layout")
        End If

        ' Add Duplicate of Current Map
        pMxDoc = CType(pApp.Document, IMxDocument)
        pPageLayouts = LayoutCollection.GetLayoutCollectionLayouts()
        pObjectCopy = New ObjectCopyClass
        pPageLayout = CType(pObjectCopy.Copy(pMxDoc.PageLayout), IPageLayout)

        pView = CType(pPageLayout, IActiveView)
        pArcMapApp = CType(pApp, IMxApplication)
        ' The copy is matched to the application's current printer and zoomed to the whole page
        ' before its elements are removed.
        pView.PrinterChanged(pArcMapApp.Printer)
        pPageLayout.ZoomToWhole()

        ' Delete Any Elements - comment out this section to add elements into Page Layout when creating from New
        pGraphicsContainer = CType(pPageLayout, IGraphicsContainer)
        ' Only the page setup carried over from the current layout remains, so the new layout
        ' starts blank.
        pGraphicsContainer.DeleteAllElements()

        ' Use empty string as default template
        pTemplates = pApp.Templates
        pStrTemplate = ""
        If pTemplates.Count = 3 Then
            pStrTemplate = pTemplates.Item(1)
        End If

        ' Add New PageLayout into LayoutCollection
        LayoutCollection.AddLayout(pKey, pNewName, pPageLayout, pStrTemplate)

    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Returns the first unused "PageLayoutN". With PageLayout1 and PageLayout3 present it returns
    ''' PageLayout2, so a key freed by Remove is used again.
    ''' </summary>
    Private Function MakeKey() As String
        Dim pCollection As Collection
        Dim pCounter As Object
        Dim pNewKey As Object

        pCounter = 1
        pNewKey = "PageLayout" & CStr(pCounter)
        pCollection = LayoutCollection.GetLayoutCollectionKeys()

        While ExistsInCollection(pCollection, pNewKey)
            pCounter = pCounter + 1
            pNewKey = "PageLayout" & CStr(pCounter)
        End While

        Return CStr(pNewKey)

    End Function
    ''' <summary>
    ''' For "Map" this returns "Copy of Map", then "Copy (2) of Map", "Copy (3) of Map" and so on
    ''' until a name is unused.
    ''' </summary>
    Private Function MakeName(ByRef Name As String) As String
        Dim pCollection As Collection
        Dim pCounter As Object
        Dim pNewName As Object

        pCounter = 1
        pNewName = "Copy of " & Name
        pCollection = LayoutCollection.GetLayoutCollectionNames()

        While ExistsInCollection(pCollection, pNewName)
            pCounter = pCounter + 1
            pNewName = "Copy (" & pCounter & ") of " & Name
        End While

        Return CStr(pNewName)

    End Function
    ''' <summary>
    ''' For "Page Layout" this returns "Page Layout 1", "Page Layout 2" and so on, giving the first
    ''' unused number.
    ''' </summary>
    Private Function MakeNewName(ByRef Name As String) As String
        Dim pCollection As Collection
        Dim pCounter As Object
        Dim pNewName As Object

        pCounter = 1
        pNewName = Name & " " & pCounter
        pCollection = LayoutCollection.GetLayoutCollectionNames()

        While ExistsInCollection(pCollection, pNewName)
            pCounter = pCounter + 1
            pNewName = Name & " " & pCounter
        End While

        Return CStr(pNewName)

    End Function
    ''' <summary>
    ''' An unknown key is ignored without any error.
    ''' </summary>
    Public Sub Remove(ByRef Key As String)
        ' Return if Key doesn't exist or not currently in LayoutCollection
        If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
            Exit Sub   ' Error Handling - Return if key is not in the collection
        End If

        ' Remove Layout From Layout Collection
        LayoutCollection.RemoveLayout(Key)

    End Sub
    ''' <summary>
    ''' The collection is scanned by 1-based position and its item values are compared. An empty
    ''' collection returns False.
    ''' </summary>
    Private Function ExistsInCollection(ByRef pCollection As Collection, ByRef pItem As Object) As Boolean
        ' Returns True if the given Item exists in the given Collection; False otherwise.
        Dim i As Object               ' Iterator
        Dim vItem As Object           ' Item in pCollection

        ExistsInCollection = False
        For i = 1 To pCollection.Count
            vItem = pCollection.Item(i)
            ' Under Option Compare Text this comparison ignores case, so "page layout 1" matches
            ' "Page Layout 1" for both keys and names.
            If (vItem = pItem) Then
                ExistsInCollection = True
                Exit Function
            End If
        Next i
    End Function
    ''' <summary>
    ''' The new name is passed on unchanged, so unlike Add, Rename can give two layouts the same
    ''' name.
    ''' </summary>
    Public Sub Rename(ByRef Key As String, ByRef Name As String)
        ' Return if Key doesn't exist or not currently in Map Collection
        If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
            Exit Sub   ' Error Handling - Return if key is not in the collection
        End If

        ' Change Map Name
        LayoutCollection.RenameLayout(Key, Name)

    End Sub
    Public Sub MoveLayout(ByRef Key As String, ByRef Movement As FENDEVEX_Move)
        ' Return if Key doesn't exist or not currently in Map Collection
        If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
            Exit Sub   ' Error Handling - Return if key is not in the collection
        End If

        ' Move location of LayoutCollection.Item(Key)
        Call LayoutCollection.ChangeLayoutPosition(Key, Movement)

    End Sub
    ''' <summary>
    ''' This runs only on an empty collection, so the fixed key PageLayout1 cannot clash with an
    ''' existing key.
    ''' </summary>
    Public Sub AddDefault()
        Dim pAppRef As Object
        Dim pApp As IApplication
        Dim pMxDoc As IMxDocument
        Dim pNewKey As String
        Dim pNewName As String
        Dim pPageLayout As IPageLayout
        Dim pTemplate As String
        Dim pTemplates As ITemplates

        ' Only add the default layout when the collection is empty
        If LayoutCollection.CountLayouts() = 0 Then
            ' Get ArcMap App
            Dim pAppReftype As Type
            pAppReftype = CreateObject("esriFramework.AppRef").GetType()

            pAppRef = Activator.CreateInstance(pAppReftype)
            pApp = CType(pAppRef, IApplication)

            ' Default Layout
            pTemplates = pApp.Templates
            pTemplate = ""
            If pTemplates.Count = 3 Then
                pTemplate = CStr(pTemplates.Item(1))
            End If

            pMxDoc = CType(pApp.Document, IMxDocument)
            ' The document's current layout object is stored directly, not a copy.
            pPageLayout = pMxDoc.PageLayout
            pNewKey = "PageLayout1"
            pNewName = "Page Layout 1"
            Call LayoutCollection.AddLayout(pNewKey, pNewName, pPageLayout, pTemplate)
        End If

    End Sub
#End Region

End Class
