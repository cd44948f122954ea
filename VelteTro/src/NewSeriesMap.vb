' Adds a new map series data frame to the active layout as a toolbar command. OnCreate stores the
' hook and creates a layout-type manager and a map series manager; Enabled allows the command from
' license level 1 upward. OnClick rejects the plain page layout type and data view. It then
' creates a map frame holding a new, named map, tags it through the map series manager and checks
' the tag. Only after that does it size and centre the frame, add and select it, give it focus,
' refresh the view and the contents view, and switch the current tool by UID.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry


Imports FENDEVEXExceptionHandler
Imports DormeNia
Imports FENDEVEXMapSeries

''' <summary>
''' COM-visible command whose registered identity comes from the three GUID constants below.
''' </summary>
<ComClass(NewSeriesMap.ClassId, NewSeriesMap.InterfaceId, NewSeriesMap.EventsId), _
 ProgId("VelteTro.NewSeriesMap")> _
Public NotInheritable Class NewSeriesMap
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "D8F10FE4-136C-4590-9EAC-2793E4907C56"
    Public Const InterfaceId As String = "96D5E482-5924-4E98-8213-A043FBE5D21B"
    Public Const EventsId As String = "C7932386-E5B1-40CB-B74C-739E9B724E8B"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces are format escapes, so a GUID g yields HKEY_CLASSES_ROOT\CLSID\{g}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Set in OnCreate and used by OnClick for the document, the command bars and the current tool.
    ''' </summary>
    Private m_application As IApplication
    Private m_pTOCLayoutsManager As DormeNiaManager
    Private m_pMapSeriesManager As FENDEVEXMapSeriesManager

    Public Sub New()
        MyBase.New()

        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "Map Series Frame"
        MyBase.m_message = "Insert New Map Series Frame"
        MyBase.m_toolTip = "Insert New Map Series Frame"
        MyBase.m_name = "SelriNex_NewMapSeriesFrame"

        ' A missing embedded bitmap is only traced, so the command still loads without an icon.
        Try
            Dim bmpFileName As String = "NewMapSeries.bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bmpFileName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' The cast throws for a hook that is not an IApplication. The command is enabled for an
    ''' IMxApplication hook with a license level of at least 1, a lower threshold than the index
    ''' commands use.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            m_pTOCLayoutsManager = New DormeNiaManager
            m_pMapSeriesManager = New FENDEVEXMapSeriesManager

            If TypeOf hook Is IMxApplication Then
                Dim bOutsideLicense As Boolean = False
                If Common_Functions.LicenseLevel(bOutsideLicense) >= 1 Then
                    MyBase.m_enabled = True
                Else
                    MyBase.m_enabled = False
                End If
            Else
                MyBase.m_enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rechecks the license level on each query with the threshold of 1, independently of
    ''' m_enabled.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bOutsideLicense As Boolean = False
            If Common_Functions.LicenseLevel(bOutsideLicense) >= 1 Then
                Enabled = True
                Exit Property
            Else
                Enabled = False
            End If
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument
            pMxDoc = CType(m_application.Document, IMxDocument)

            ' Only the "PageLayout" type is refused; every other active type passes on to the view
            ' check.
            If m_pTOCLayoutsManager.ActiveType = "PageLayout" Then
                MsgBox("To use this command the Active Layout must be in Map Series Layouts or Book Layouts!", MsgBoxStyle.Exclamation, "Page Layout is Active")
                Exit Sub
            End If

            If Not TypeOf pMxDoc.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame " & _
                    "on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pMxDoc.PageLayout, IGraphicsContainer)

            If pGraphicsContainer Is Nothing Then Exit Sub

            Dim pMapFrame As IMapFrame
            pMapFrame = New MapFrame
            Dim pMap As IMap
            pMap = New Map
            ' The new map's name is derived from the document and the base label.
            pMap.Name = General_Functions.MakeDataFrameName(pMxDoc, "New Map Series Frame")
            pMapFrame.Map = pMap
            Dim pElement As IElement
            pElement = CType(pMapFrame, IElement)

            Dim pPropertySet As IPropertySet
            pPropertySet = New PropertySet
            ' Tagging and checking happen before the frame has geometry or is on the layout. A
            ' failed check raises an error that skips to the Catch, so an untagged frame is never
            ' added.
            pPropertySet = m_pMapSeriesManager.MakeSeriesProperties()
            m_pMapSeriesManager.AddSeriesProperties(pMapFrame, pPropertySet)
            If Not m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                Err.Raise(vbObjectError + 1, "NewSeriesMap.Click", "Error attempting to set series properties.")
            End If

            Dim pEnv As IEnvelope
            pEnv = New Envelope
            ' A 5 by 5 box in page units is centred on the visible area. For a centroid at
            ' 4.25,5.5 it spans 1.75 to 6.75 across and 3 to 8 up.
            pEnv.PutCoords(0, 0, 5, 5)
            Dim pArea As IArea
            pArea = CType(pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds, IArea)
            pEnv.CenterAt(pArea.Centroid)
            pElement.Geometry = pEnv
            pGraphicsContainer.AddElement(CType(pMapFrame, IElement), 0)

            Dim pGCS As IGraphicsContainerSelect
            pGCS = CType(pGraphicsContainer, IGraphicsContainerSelect)
            ' Clearing the selection first leaves only the new frame selected.
            pGCS.UnselectAllElements()
            pGCS.SelectElement(CType(pMapFrame, IElement))

            Dim pActiveView As IActiveView
            pActiveView = pMxDoc.ActiveView
            ' In layout view the new map becomes the focus map. In the other branch the map
            ' becomes the active view, but the Refresh below still acts on the view captured
            ' before the switch.
            If TypeOf pActiveView Is IPageLayout Then
                pActiveView.FocusMap = pMap
            Else
                pMxDoc.ActiveView = CType(pMap, IActiveView)
            End If
            ' A full refresh is used rather than a partial one because a data frame was added and
            ' focus changed; the contents view is refreshed so that the new map is listed.
            pActiveView.Refresh()
            pMxDoc.CurrentContentsView.Refresh(0)
            Dim pUID As IUID
            pUID = New UID
            ' This UID is looked up on the document's command bars; if it is found, that command
            ' becomes the current tool.
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            Dim pCommand As ICommandItem
            pCommand = m_application.Document.CommandBars.Find(pUID, False, False)

            ' Set the current tool in ArcMap to the command
            If Not pCommand Is Nothing Then
                m_application.CurrentTool = pCommand
            End If

        Catch ex As Exception
            ' Every failure above is reported through the shared exception dialog with an OK
            ' button.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to add a new map series frame to the page." & vbCrLf, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property
End Class
