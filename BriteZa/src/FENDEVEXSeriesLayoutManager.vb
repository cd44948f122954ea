' Manages a set of named page layouts for ArcMap through a COM-visible class, and hands all
' storage to the shared LayoutCollection module, which each member queries again on every call.
' Each entry is addressed by a generated key such as SeriesLayout1 and holds a display name, a
' page layout and a template string. Every member that takes a key first checks it with
' ExistsInCollection, and for an unknown key it returns an empty value or does nothing; Copy
' raises an error instead. Layouts pass between the document and the collection as ObjectCopy
' copies in Update, Copy and AddNew, while Add and Activate pass the object itself. Option Compare
' Text makes the key and name matching here case-insensitive.
Option Compare Text
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
''' <summary>
''' ComClass exposes the public members to COM under the three GUIDs below and the ProgId, so COM
''' clients can create the manager by that name.
''' </summary>
<ComClass(FENDEVEXSeriesLayoutManager.ClassId, FENDEVEXSeriesLayoutManager.InterfaceId, _
                                FENDEVEXSeriesLayoutManager.EventsId), ProgId("BriteZa.FENDEVEXSeriesLayoutManager")> _
Public Class FENDEVEXSeriesLayoutManager

    ''' <summary>
    ''' MoveTemplate passes these values unchanged to LayoutCollection.ChangeLayoutPosition.
    ''' </summary>
    Public Enum FENDEVEX_Move
        MoveUp = 1
        MoveDown = 2
        MoveTop = 3
        MoveBottom = 4
    End Enum

#Region "COM GUIDs"
    ''' <summary>
    ''' These are fixed identities for the class, its interface and its event interface; changing
    ''' any of them makes earlier registrations and compiled clients point to a different COM type.
    ''' </summary>
    Public Const ClassId As String = "1D32F4D4-E8C5-4502-B42F-D11FB961CB7D"
    Public Const InterfaceId As String = "01B979F0-F355-4C1A-ABE3-2743E06CE91C"
    Public Const EventsId As String = "810BA5F9-2B0D-499F-A68C-4561FC5FD5C4"
#End Region

    Private m_application As IApplication

    ''' <summary>
    ''' Registration adds nothing here, unlike clsExtension, which also places itself in an ArcGIS
    ''' component category.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
    End Sub

#Region "SeriesLayout Properties"
    ''' <summary>
    ''' No type is declared, so the count comes back as Object.
    ''' </summary>
    Public ReadOnly Property Count()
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

    Public ReadOnly Property Templates() As Collection
        Get
            Return LayoutCollection.GetLayoutCollectionLayouts()
        End Get
    End Property
#End Region

#Region "SeriesLayout Item Property"
    ''' <summary>
    ''' Returns an empty string for an unknown key. A string index into a VB Collection is a key
    ''' lookup, so the names collection must be keyed by layout key for the read below to succeed.
    ''' </summary>
    Public ReadOnly Property Name(ByVal Key As String) As String
        Get
            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                Name = ""
                Exit Property
            End If
            Dim allNames As Collection
            allNames = LayoutCollection.GetLayoutCollectionNames()
            Name = CStr(allNames(Key))
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for an unknown key; otherwise returns what the collection holds, with no
    ''' copy made here, unlike Copy.
    ''' </summary>
    Public ReadOnly Property Template(ByVal Key As String) As IPageLayout
        Get
            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                Template = Nothing
                Exit Property
            End If
            Dim allTemplates As Collection
            allTemplates = LayoutCollection.GetLayoutCollectionLayouts()
            Template = CType(allTemplates(Key), IPageLayout)
        End Get
    End Property

    ''' <summary>
    ''' An unknown key gives 0; otherwise the value from GetTemplateDefaultPage is passed through
    ''' untyped.
    ''' </summary>
    Public ReadOnly Property TemplateDefaultPage(ByVal Key As String)
        Get
            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                TemplateDefaultPage = 0
                Exit Property
            End If
            Dim allDefaults As Object
            allDefaults = LayoutCollection.GetTemplateDefaultPage(Key)
            TemplateDefaultPage = allDefaults
        End Get
    End Property

    Public ReadOnly Property TemplatePageCount(ByVal Key As String)
        Get
            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                TemplatePageCount = 0
                Exit Property
            End If
            TemplatePageCount = LayoutCollection.CountTemplatePages(Key)
        End Get
    End Property

    ''' <summary>
    ''' Passes 0 as the page limit, where PartialTemplatePageNames passes the caller's
    ''' MaxPageNumber.
    ''' </summary>
    Public ReadOnly Property TemplatePageNames(ByVal Key As String) As Collection
        Get
            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                TemplatePageNames = Nothing
                Exit Property
            End If

            Return LayoutCollection.GetTemplatePageNames(Key, 0)
        End Get
    End Property

    Public ReadOnly Property PartialTemplatePageNames(ByVal Key As String, ByVal MaxPageNumber As Integer) As Collection
        Get
            If Not ExistsInCollection(LayoutCollection.GetLayoutCollectionKeys(), Key) Then
                PartialTemplatePageNames = Nothing
                Exit Property
            End If
            PartialTemplatePageNames = LayoutCollection.GetTemplatePageNames(Key, MaxPageNumber)
        End Get
    End Property

#End Region

#Region "SeriesLayout functions"
    ''' <summary>
    ''' Makes the stored layout for Key the document's page layout. The key is checked before the
    ''' document is touched, so an unknown key leaves the document as it was.
    ''' </summary>
    Public Sub Activate(ByRef Key As String)
        Dim objAppRef As Object
        objAppRef = CreateObject("esriFramework.AppRef")
        Dim pApp As IApplication
        Dim pMXDoc As IMxDocument
        Dim pPageLayout As IPageLayout
        Dim templateName As String
        pApp = CType(objAppRef, IApplication)

        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Exit Sub
        End If

        REM set document page layout
        pMXDoc = CType(pApp.Document, IMxDocument)
        Dim allLayouts As Collection
        allLayouts = LayoutCollection.GetLayoutCollectionLayouts()
        pPageLayout = CType(allLayouts(Key), IPageLayout)
        Dim allTemplates As Collection
        allTemplates = LayoutCollection.GetLayoutCollectionTemplates()
        templateName = CStr(allTemplates(Key))
        pMXDoc.PageLayout = pPageLayout

    End Sub

    ''' <summary>
    ''' Replaces the stored layout for Key with a copy of the document's current page layout. The
    ''' ObjectCopy snapshot keeps later edits in the document from reaching the stored entry.
    ''' </summary>
    Public Sub Update(ByRef Key As String)
        Dim objAppRef As Object
        objAppRef = CreateObject("esriFramework.AppRef")
        Dim pApp As IApplication
        Dim pMXDoc As IMxDocument
        Dim pObjCopy As IObjectCopy
        Dim pPageLayout As IPageLayout
        pApp = CType(objAppRef, IApplication)
        pMXDoc = CType(pApp.Document, IMxDocument)

        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Exit Sub
        End If

        pObjCopy = New ObjectCopyClass
        pPageLayout = CType(pObjCopy.Copy(pMXDoc.PageLayout), IPageLayout)
        LayoutCollection.UpdateLayout(Key, pPageLayout)

    End Sub

    ''' <summary>
    ''' Needs at least FENDEVEXBasic; below that the call returns without adding or raising. The
    ''' layout is stored as passed, without a copy. A name already in use becomes "Copy of ..."
    ''' through MakeName.
    ''' </summary>
    Public Sub Add(ByRef PageLayout As IPageLayout, ByRef Name As String)       '''Add
        Const fendevexLic As Boolean = False
        If LicenseLevel(fendevexLic) < FENDEVEXLicense.FENDEVEXBasic Then Exit Sub

        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()

        Dim objAppRef As Object
        objAppRef = CreateObject("esriFramework.AppRef")
        Dim pApp As IApplication
        pApp = CType(objAppRef, IApplication)
        Dim newKey As String
        ' The key and the name are both chosen against the collection as it stands at this moment.
        newKey = MakeKey()
        Dim newName As String
        Dim allNames As Collection
        allNames = LayoutCollection.GetLayoutCollectionNames()
        ' The clash test ignores case: adding "series layout 1" while "Series Layout 1" exists
        ' stores "Copy of series layout 1".
        If ExistsInCollection(allNames, Name) Then
            newName = MakeName(Name)
        Else
            newName = Name
        End If
        Dim pTemplateEnumName As ITemplates
        pTemplateEnumName = pApp.Templates
        Dim newTemplate As String
        newTemplate = ""
        ' A template name is taken, from Item(1), only when the application reports exactly three
        ' templates; with any other count the entry stores an empty template string.
        If pTemplateEnumName.Count = 3 Then
            newTemplate = pTemplateEnumName.Item(1)
        End If

        LayoutCollection.AddLayout(newKey, newName, PageLayout, newTemplate)

    End Sub

    ''' <summary>
    ''' Returns an ObjectCopy copy of the stored layout, so the caller's changes do not touch the
    ''' collection entry. An unknown key raises error vbObjectError + 513 rather than returning
    ''' Nothing.
    ''' </summary>
    Public Function Copy(ByRef Key As String) As IPageLayout    '''Copy
        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLayoutManager.Copy", "Key does not exist in Layout Collection")
        End If

        Dim objAppRef As Object
        objAppRef = CreateObject("esriFramework.AppRef")
        Dim pApp As IApplication
        pApp = CType(objAppRef, IApplication)

        Dim allLayouts As Collection
        allLayouts = LayoutCollection.GetLayoutCollectionLayouts()
        Dim pPageLayout As IPageLayout
        Dim pObjCopy As IObjectCopy
        pObjCopy = New ObjectCopyClass
        pPageLayout = CType(pObjCopy.Copy(allLayouts(Key)), IPageLayout)

        Copy = pPageLayout
    End Function

    ''' <summary>
    ''' Creates an empty layout that keeps the current document's page setup. It copies the document
    ''' layout, points the copy at the application's printer, zooms to the whole page and then
    ''' removes all graphic elements. The elements are deleted from the copy only, so the document's
    ''' own layout keeps its content.
    ''' </summary>
    Public Sub AddNew()     '''Add_New
        Const fendevexLic As Boolean = False
        If LicenseLevel(fendevexLic) < FENDEVEXLicense.FENDEVEXBasic Then Exit Sub

        Dim objAppRef As Object
        objAppRef = CreateObject("esriFramework.AppRef")
        Dim pApp As IApplication
        pApp = CType(objAppRef, IApplication)

        REM Get Key
        Dim newKey As String
        newKey = MakeKey()
        REM Get Name
        Dim newName As String
        newName = "Series Layout 1"
        Dim allNames As Collection
        allNames = LayoutCollection.GetLayoutCollectionNames()
        ' If "Series Layout 1" is taken, MakeNewName counts up from 1; with 1 and 2 taken the
        ' result is "Series Layout 3".
        If ExistsInCollection(allNames, newName) Then
            newName = MakeNewName("Series Layout")
        End If
        REM Get Template
        Dim pDoc As IMxDocument
        pDoc = CType(pApp.Document, IMxDocument)

        Dim allLayouts As Collection
        allLayouts = LayoutCollection.GetLayoutCollectionLayouts()
        Dim pPageLayout As IPageLayout
        Dim pObjCopy As IObjectCopy
        pObjCopy = New ObjectCopyClass
        pPageLayout = CType(pObjCopy.Copy(pDoc.PageLayout), IPageLayout)
        Dim pActiveView As IActiveView
        pActiveView = CType(pPageLayout, IActiveView)
        ' The copy is given the application's printer before ZoomToWhole, so the zoom works on the
        ' page as that printer sets it.
        pActiveView.PrinterChanged(CType(pApp, IMxApplication).Printer)
        pPageLayout.ZoomToWhole()
        Dim pGC As IGraphicsContainer
        pGC = CType(pPageLayout, IGraphicsContainer)
        pGC.DeleteAllElements()
        Dim pTemplateEnumName As ITemplates
        pTemplateEnumName = pApp.Templates
        Dim newTemplate As String
        newTemplate = ""
        If pTemplateEnumName.Count = 3 Then
            newTemplate = pTemplateEnumName.Item(1)
        End If

        LayoutCollection.AddLayout(newKey, newName, pPageLayout, newTemplate)

    End Sub

    ''' <summary>
    ''' Returns the lowest free key of the form SeriesLayoutN, counting N from 1. With SeriesLayout1
    ''' and SeriesLayout3 in use it returns SeriesLayout2, so keys of removed entries are reused.
    ''' </summary>
    Private Function MakeKey() As String
        Dim sCandidate As Object
        Dim newNum As Object
        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        newNum = 1
        sCandidate = "SeriesLayout" & CStr(newNum)
        Do While ExistsInCollection(allKeys, sCandidate)
            newNum = newNum + 1
            sCandidate = "SeriesLayout" & CStr(newNum)
        Loop
        MakeKey = CStr(sCandidate)
    End Function

    ''' <summary>
    ''' Tries "Copy of Name", then "Copy (2) of Name", "Copy (3) of Name" and so on. The counter
    ''' goes up before its first use, so "Copy (1)" never appears.
    ''' </summary>
    Private Function MakeName(ByRef Name As String) As String
        Dim sCandidate As Object
        Dim newNum As Object
        Dim allNames As Collection
        allNames = LayoutCollection.GetLayoutCollectionNames()
        newNum = 1
        sCandidate = "Copy of " & Name
        Do While ExistsInCollection(allNames, sCandidate)
            newNum = newNum + 1
            sCandidate = "Copy (" & newNum & ") of " & Name
        Loop
        MakeName = CStr(sCandidate)
    End Function

    ''' <summary>
    ''' Appends a space and the lowest free number from 1, for example "Series Layout 1" and then
    ''' "Series Layout 2".
    ''' </summary>
    Private Function MakeNewName(ByRef Name As String) As String
        Dim sCandidate As Object
        Dim newNum As Object
        Dim allNames As Collection
        allNames = LayoutCollection.GetLayoutCollectionNames()
        newNum = 1
        sCandidate = Name + " " & newNum
        Do While ExistsInCollection(allNames, sCandidate)
            newNum = newNum + 1
            sCandidate = Name + " " & newNum
        Loop
        MakeNewName = CStr(sCandidate)
    End Function


    ''' <summary>
    ''' An unknown key is ignored without error, as in Rename, MoveTemplate and
    ''' SetTemplateDefaultPage below.
    ''' </summary>
    Public Sub Remove(ByRef Key As String)      REM Remove
        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Exit Sub
        End If
        LayoutCollection.RemoveLayout(Key)
    End Sub
#End Region

#Region "ExistsInCollection"
    ''' <summary>
    ''' Scans the 1-based collection in order and compares item values, not keys; an empty
    ''' collection gives False. The operands are Object, so the comparison is late-bound and follows
    ''' Option Compare Text, which means "seriesLayout1" matches "SeriesLayout1".
    ''' </summary>
    Private Shadows Function ExistsInCollection(ByRef pCollection As Collection, ByRef pItem As Object) As Boolean
        ExistsInCollection = False
        Dim i As Object
        Dim aItem As Object
        For i = 1 To pCollection.Count
            aItem = pCollection.Item(i)
            If aItem = pItem Then
                ExistsInCollection = True
                Exit For
            End If
        Next i
    End Function
#End Region

    ''' <summary>
    ''' The new name is stored as given, without the duplicate check that Add applies.
    ''' </summary>
    Public Sub Rename(ByRef Key As String, ByRef Name As String)            REM Rename
        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Exit Sub
        End If
        LayoutCollection.RenameLayout(Key, Name)
    End Sub

    Public Sub MoveTemplate(ByRef Key As String, ByRef Movement As FENDEVEX_Move)
        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Exit Sub
        End If

        LayoutCollection.ChangeLayoutPosition(Key, Movement)
    End Sub

    ''' <summary>
    ''' PageNumber is forwarded here without any range check.
    ''' </summary>
    Public Sub SetTemplateDefaultPage(ByRef Key As String, ByRef PageNumber As Integer)
        Dim allKeys As Collection
        allKeys = LayoutCollection.GetLayoutCollectionKeys()
        If Not ExistsInCollection(allKeys, Key) Then
            Exit Sub
        End If

        LayoutCollection.ChangeTemplateDefaultPage(Key, PageNumber)
    End Sub
End Class
