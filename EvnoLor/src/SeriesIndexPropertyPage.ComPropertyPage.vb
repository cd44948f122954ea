' Implements the ArcGIS property-page contract for a form that edits the series index settings
' stored on a group element. The host calls Applies to test whether any selected object is a group
' element carrying series index properties. It then calls SetObjects, which captures that element
' and a private copy of its property set, and then Activate, which prepares the controls and
' returns the window handle. Edits are made to the copy and mark the page dirty. Apply writes a
' fresh copy back to the element, decides between drawing and draft mode, and runs refresh
' commands; Deactivate drops every held reference and disposes the form.
Imports System.Runtime.InteropServices
Imports stdole
Imports FENDEVEXMapSeries
Imports FENDEVEXBookLayouts
Imports LorlaVan
Imports DormeNia
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports FENDEVEXExceptionHandler

Partial Public Class SeriesIndexPropertyPage
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ''' <summary>
    ''' Changed only through SetPageDirty, and read by IsPageDirty, Apply and Cancel.
    ''' </summary>
    Protected m_dirtyFlag As Boolean = False
    Protected m_pageSite As IComPropertyPageSite
    Protected m_pageTitle As String
    Protected m_bInitializing As Boolean = True

    ''' <summary>
    ''' Working copy taken in SetObjects, so edits made on the page do not reach the element until
    ''' Apply writes them back.
    ''' </summary>
    Private m_SeriesIndexProperties As IPropertySet
    Private m_SeriesIndexElement As IGroupElement
    Private m_pMapSeriesFrames As Collection
    Private m_pMapSeriesFrame As IMapFrame
    Private m_pDatabaseTable As ITable
    Private m_pSavedListings As IPropertySet
    Private m_pPageGroups As IPropertySet
    Private m_pMapSeriesManager As FENDEVEXMapSeriesManager
    Private m_pBookLayoutManager As FENDEVEXBookLayoutManager
    Private m_pTOCLayoutsManager As DormeNiaManager
    Private m_pExpressionBuilder As FENDEVEXExpressionEvaluator
    Private m_pSectionKeys As Collection
    Private m_pTemplateKeys As Collection
    Private m_pColumnsProperties As IPropertySet
    Private m_pColumnDisplayOrder As IPropertySet
    Private m_pColumnSortOrder As IPropertySet

    ''' <summary>
    ''' Temporary symbols held while the page is open; Deactivate clears them along with the other
    ''' references.
    ''' </summary>
    Private m_pTmpColumnFontSymbol As ITextSymbol
    Private m_pTmpBackgroundSymbol As ISymbol
    Private m_pTmpAlternateBackgroundSymbol As ISymbol
    Private m_pTmpBreakFontSymbol As ITextSymbol
    Private m_pTmpTitleFontSymbol As ITextSymbol
    Private m_pTmpTitleBackgroundSymbol As ISymbol
    Private m_bLinkToMapSeries As Boolean
    Private m_sMapSeriesSectionKey As String
    Private m_sMapSeriesTemplateKey As String
    Private m_sMapSeriesFrameName As String
    Private m_sIndexDatabaseFile As String
    Private m_pColumnNames As IPropertySet
    Private m_bSortColumns As Boolean
    Private m_bDisplayLeftToRight As Boolean
    Private m_bSortAscending As Boolean
    Private m_bRepeatColumns As Boolean
    Private m_dRepeatSpacing As Double
    Private m_lDefaultPage As Int32
    Private m_bCombineListings As Boolean
    Private m_bCombineWithNewLine As Boolean
    Private m_sCombineDelimeter As String
    Private m_bCombineFirstAndLast As Boolean
    Private m_bClearRepeatingText As Boolean
    Private m_bAddStartingBreak As Boolean
    Private m_bAutoRefreshListings As Boolean
    Private m_bHaveSavedListings As Boolean
    Private m_pPageFirstListings As IPropertySet
    Private m_pPageLastListings As IPropertySet
    Private m_bSamplePage As Boolean
    Private m_bValidDatabaseFile As Boolean
    Private m_bValidMapSeriesFrame As Boolean
    Private m_bValidColumnDefinitions As Boolean
    Private m_bValidSizing As Boolean
    Private m_bNeedsFullUpdate As Boolean
    Private m_sLastColumnName As String


#Region "Category Registration"
    ''' <summary>
    ''' COM registration hooks run when the assembly is registered or unregistered for COM; they
    ''' place the class in, or remove it from, the ArcGIS element property page category.
    ''' </summary>
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ArcGISCategoryRegistration(registerType)
    End Sub
    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        'Get the GUID as a string using the registered type
        Dim strGUID As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' The doubled braces in the format string yield literal braces, giving a key of the form
        ' HKEY_CLASSES_ROOT\CLSID\{guid}, which the category registration expects.
        ElementPropertyPages.Register(strGUID)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        'Get the GUID as a string using the registered type
        Dim strGUID As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Mirrors registration, using the same key format, so the page is removed from the element
        ' property page category.
        ElementPropertyPages.Unregister(strGUID)
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Turns on themed rendering for Windows Forms controls in this process.
        System.Windows.Forms.Application.EnableVisualStyles()

        m_pageTitle = "Series Index"

    End Sub

    ''' <summary>
    ''' Notifies the site only when the value actually changes, so repeated calls with the same
    ''' value do not raise PageChanged again; a missing site, before PageSite is set, is tolerated.
    ''' </summary>
    Private Sub SetPageDirty(ByVal dirty As Boolean)
        If (Me.m_dirtyFlag <> dirty) Then
            Me.m_dirtyFlag = dirty
            If m_pageSite IsNot Nothing Then m_pageSite.PageChanged()
        End If
    End Sub

    ''' <summary>
    ''' Setup runs first and the dirty flag is cleared afterwards, so the page always starts clean
    ''' whatever the setup touched; the returned handle is what the host uses to show this form.
    ''' </summary>
    Public Function Activate() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Activate
        SetupForActivation()
        SetPageDirty(False)
        Return Me.Handle.ToInt32
    End Function


    ''' <summary>
    ''' Returns True at the first group element that carries series index properties and ignores
    ''' every other object. For a set of {text element, series index group element} the result is
    ''' True; a null or empty set gives False.
    ''' </summary>
    Public Function Applies(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.Applies
        Dim bApplies As Boolean = False
        Dim obj As Object
        Dim pGroupElement As IGroupElement

        If objects Is Nothing Then Return False
        If objects.Count = 0 Then Return False

        ' Rewinds the set's cursor so the scan always starts at the first object.
        objects.Reset()
        obj = objects.Next
        Do While Not obj Is Nothing
            If TypeOf obj Is IGroupElement Then
                pGroupElement = obj
                If General_Functions.HasSeriesIndexProperties(pGroupElement) Then
                    bApplies = True
                    Exit Do
                End If
            End If
            obj = objects.Next
        Loop
        Return bApplies
    End Function


    Public Sub Apply() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Apply
        Try
            ' A clean page does nothing, so pressing Apply without edits leaves the element
            ' untouched.
            If m_dirtyFlag = True Then
                Dim pRefreshCommand As ICommandItem
                Dim o_pApp As Object
                Dim g_pApp As IApplication
                Dim pFrameElement As IFrameElement
                Dim pCopier As IObjectCopy
                Dim pCopiedProperties As IPropertySet
                Dim objCopy As Object

                'Set the Series Index properties to the new values in the selected Series Index element
                pCopier = New ObjectCopy
                ' Writes a copy rather than the working set itself, so the element and the page
                ' never share one property set instance.
                pCopiedProperties = pCopier.Copy(m_SeriesIndexProperties)
                objCopy = General_Functions.SetSeriesIndexProperties(m_SeriesIndexElement, pCopiedProperties)

                Dim SeriesIndexManager As New EvnoLorManager
                SeriesIndexManager.SetIndexElement(m_SeriesIndexElement)
                ' If the index can be drawn, the element's own draft flag decides whether the
                ' manager switches to draft. If it cannot, both the manager and the element are
                ' forced into draft mode and the user is told.
                If SeriesIndexManager.CanDrawIndex(m_SeriesIndexElement) Then
                    pFrameElement = CType(m_SeriesIndexElement, IFrameElement)
                    If pFrameElement.DraftMode = True Then
                        SeriesIndexManager.DraftMode()
                    End If
                Else
                    SeriesIndexManager.DraftMode()
                    pFrameElement = CType(m_SeriesIndexElement, IFrameElement)
                    pFrameElement.DraftMode = True
                    MsgBox("Series index can not be drawn with current properties.", MsgBoxStyle.Information, "Properties Incomplete")
                End If

                '++++++++++++++++++++++Refresh Layouts+++++++++++++++++++++++
                Dim pApp_obj As System.Type = CreateObject("esriFramework.AppRef").GetType()
                o_pApp = Activator.CreateInstance(pApp_obj)
                g_pApp = CType(o_pApp, IApplication)

                'Refresh FENDEVEX Layouts Extension Menu Commands
                Dim pUID As IUID = New UID
                ' Commands are looked up by UID. If the command is not present, Find returns
                ' Nothing and that refresh is skipped.
                pUID.Value = "VelteTro.RefreshLayout" 'This is the UID for Refresh Layout
                pRefreshCommand = g_pApp.Document.CommandBars.Find(pUID, False, False)
                If (pRefreshCommand Is Nothing) = False Then pRefreshCommand.Execute()

                pUID.Value = "VelteTro.RefreshTOC" 'This is the UID for Refresh TOC
                pRefreshCommand = g_pApp.Document.CommandBars.Find(pUID, False, False)
                If (pRefreshCommand Is Nothing) = False Then pRefreshCommand.Execute()

                ' Cleared only after every step succeeds; an exception skips this line, so the
                ' page stays dirty and the error dialog is shown.
                SetPageDirty(False)
            End If
        Catch ex As Exception
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to apply series index properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub


    ''' <summary>
    ''' The working copy is never written back here, so clearing the dirty flag discards the edits
    ''' and the element keeps its stored properties.
    ''' </summary>
    Public Sub Cancel() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Cancel
        If m_dirtyFlag = True Then
            SetPageDirty(False)
        End If
    End Sub

    ''' <summary>
    ''' Releases every COM and collection reference the page holds, then disposes the form.
    ''' </summary>
    Public Sub Deactivate() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Deactivate
        m_SeriesIndexProperties = Nothing
        m_SeriesIndexElement = Nothing
        m_pMapSeriesFrames = Nothing
        m_pMapSeriesFrame = Nothing
        m_pDatabaseTable = Nothing
        m_pSavedListings = Nothing
        m_pPageGroups = Nothing
        m_pMapSeriesManager = Nothing
        m_pBookLayoutManager = Nothing
        m_pTOCLayoutsManager = Nothing
        m_pExpressionBuilder = Nothing
        m_pSectionKeys = Nothing
        m_pTemplateKeys = Nothing
        m_pMapSeriesFrames = Nothing
        m_pColumnsProperties = Nothing
        m_pColumnDisplayOrder = Nothing
        m_pColumnSortOrder = Nothing

        m_pTmpColumnFontSymbol = Nothing
        m_pTmpBackgroundSymbol = Nothing
        m_pTmpAlternateBackgroundSymbol = Nothing
        m_pTmpBreakFontSymbol = Nothing
        m_pTmpTitleFontSymbol = Nothing
        m_pTmpTitleBackgroundSymbol = Nothing

        Dispose(True)
    End Sub

    ''' <summary>
    ''' The "1" suffix keeps these interface members apart from the form's inherited Height, Hide,
    ''' Show and Width members.
    ''' </summary>
    Public ReadOnly Property Height1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Height
        Get
            Height1 = Me.Height
        End Get
    End Property

    Public ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpContextID
        Get
            ' Returns 0, the default Integer value, for every control ID.
            HelpContextID = Nothing
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpFile
        Get
            HelpFile = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Does nothing.
    ''' </summary>
    Public Sub Hide1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Hide

    End Sub

    Public ReadOnly Property IsPageDirty() As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.IsPageDirty
        Get
            IsPageDirty = Me.m_dirtyFlag
        End Get
    End Property

    Public WriteOnly Property PageSite() As ESRI.ArcGIS.Framework.IComPropertyPageSite Implements ESRI.ArcGIS.Framework.IComPropertyPage.PageSite
        Set(ByVal Value As ESRI.ArcGIS.Framework.IComPropertyPageSite)
            m_pageSite = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reports priority 0; the setter ignores its value.
    ''' </summary>
    Public Property Priority() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Priority
        Get
            Priority = 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Does not stop at the first match, so when several series index group elements are selected
    ''' the fields end up holding the last one. A null or empty set returns early and leaves any
    ''' earlier element and properties in place.
    ''' </summary>
    Public Sub SetObjects(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) Implements ESRI.ArcGIS.Framework.IComPropertyPage.SetObjects
        Dim obj As Object
        Dim pGroupElement As IGroupElement


        If objects Is Nothing Then Exit Sub
        If objects.Count = 0 Then Exit Sub

        objects.Reset()
        obj = objects.Next
        Do While Not obj Is Nothing
            If TypeOf obj Is IGroupElement Then
                pGroupElement = obj
                If General_Functions.HasSeriesIndexProperties(pGroupElement) Then
                    Dim pPropertySet As IPropertySet
                    Dim pCopier As IObjectCopy

                    m_SeriesIndexElement = obj
                    pPropertySet = General_Functions.GetSeriesIndexProperties(pGroupElement)
                    pCopier = New ObjectCopy
                    ' Deep copy, so the page edits its own set; Cancel depends on this, because it
                    ' discards edits simply by not writing them back.
                    m_SeriesIndexProperties = pCopier.Copy(pPropertySet)
                End If
            End If
            obj = objects.Next
        Loop
    End Sub

    ''' <summary>
    ''' Does nothing.
    ''' </summary>
    Public Sub Show1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Show

    End Sub


    ''' <summary>
    ''' Always reports the title set in the constructor; the setter ignores its value.
    ''' </summary>
    Public Property Title() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.Title
        Get
            Title = m_pageTitle
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Reports the form's current width to the host.
    ''' </summary>
    Public ReadOnly Property Width1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Width
        Get
            Width1 = Me.Width
        End Get
    End Property
End Class
