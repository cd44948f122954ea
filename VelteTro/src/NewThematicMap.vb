' Adds a layout command that inserts a new data frame holding an empty map, tagged with
' thematic-series properties from an ElveVex.FENDEVEXThematicSeriesManager. OnCreate stores the
' hook and the manager that OnClick needs. OnClick requires layout view, builds the frame,
' attaches and verifies the properties, and sizes and centres it on the visible page. It then adds
' and selects the frame, makes its map the focus and refreshes the view and contents. Last, it
' changes the current tool, and any exception goes to the shared error dialog.
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.ArcCatalog
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Output
Imports System.Diagnostics
Imports ESRI.ArcGIS.OutputUI
Imports ESRI.ArcGIS.AxControls
Imports ESRI.ArcGIS.Display
Imports FENDEVEXExceptionHandler

<ComClass(NewThematicMap.ClassId, NewThematicMap.InterfaceId, NewThematicMap.EventsId)> _
<ProgId("VelteTro.NewThematicMap")> _
Public NotInheritable Class NewThematicMap
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' ComClass above takes it as the type's GUID, from which registration builds its key.
    ''' </summary>
    Public Const ClassId As String = "5A632121-FE16-4258-8220-2BAB37FF24FB"
    Public Const InterfaceId As String = "6C8E3210-8696-41AD-9ACD-CE5E9E811488"
    Public Const EventsId As String = "CD493780-040A-44D4-9AFF-E5217339D511"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call

    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call

    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)

    End Sub

#End Region
#End Region
    Private m_application As IApplication
    ''' <summary>
    ''' Created in OnCreate; OnClick uses it to build, attach and verify the series property set on
    ''' each new frame.
    ''' </summary>
    Private m_pThematicSeriesManager As ElveVex.FENDEVEXThematicSeriesManager

    Public Sub New()
        MyBase.New()

        ' Create the bitmap for the tool and enter information about the tool:
        '   "category", "caption", "tooltip", and "message" are set in the base class (MyBase)

        ' Category
        m_category = "SelriNex Tools"

        ' Caption
        m_caption = "Thematic Series Frame"

        ' Message
        m_message = "Insert New Map Series Frame"

        ' ToolTip
        m_toolTip = "Insert New Map Series Frame"

        ' Name
        m_name = "SelriNex_NewThematicSeriesFrame"

        Try
            ' Retrieve the bitmap resource
            Dim rname As String = "NewMapSeries.bmp"
            m_bitmap = New Bitmap(Me.GetType, rname)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            m_pThematicSeriesManager = New ElveVex.FENDEVEXThematicSeriesManager
            'Disable if it is not Advanced license
            If TypeOf hook Is IMxApplication Then
                Dim pDummy As Boolean = False
                ' A license level below 1 disables the command even for an ArcMap hook; nothing
                ' reads pDummy after the call.
                If LicenseLevel(pDummy) < 1 Then
                    m_enabled = False
                Else
                    m_enabled = True
                End If
            Else
                m_enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Evaluated on each query from the license level only, independent of m_enabled.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pDummy As Boolean = False
            If LicenseLevel(pDummy) < 1 Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument

            pMxDoc = CType(m_application.Document, IMxDocument)
            'Must be executed in the layout view
            If TypeOf (pMxDoc.ActivatedView) Is IPageLayout = False Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", _
                       MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pMxDoc.PageLayout, IGraphicsContainer)
            If pGraphicsContainer Is Nothing Then
                Exit Sub
            End If

            Dim pMapFrame As IMapFrame
            pMapFrame = New MapFrame
            Dim pMap As IMap
            pMap = New Map
            ' The map's name comes from the document, so the new frame appears under that name in
            ' the table of contents.
            pMap.Name = MakeDataFrameName(pMxDoc, "New Thematic Series Frame")
            pMapFrame.Map = pMap
            Dim pElement As IElement
            pElement = pMapFrame

            'Add SelriNex prop set
            Dim pPropSet As IPropertySet
            pPropSet = New PropertySet
            pPropSet = m_pThematicSeriesManager.MakeSeriesProperties
            ' The properties are attached before the frame has geometry or is on the page, so a
            ' failure here touches nothing in the document.
            m_pThematicSeriesManager.AddSeriesProperties(pMapFrame, pPropSet)

            'Verify
            If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) = False Then
                ' This raise becomes an exception caught by the Catch below, ending the click
                ' before AddElement runs.
                Err.Raise(vbObjectError + 1, "NewThematicMap.Click", "Error attempting to set series properties.")
            End If

            Dim pEnv As IEnvelope
            pEnv = New Envelope
            ' A 5 by 5 envelope in layout units; CenterAt keeps that size, so a visible-area
            ' centroid of (4.25, 5.5) gives corners (1.75, 3) and (6.75, 8).
            pEnv.PutCoords(0, 0, 5, 5)

            Dim pArea As IArea
            pArea = pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds
            pEnv.CenterAt(pArea.Centroid)
            pElement.Geometry = pEnv

            ' The frame is added with its final geometry; the 0 is the z-order argument.
            pGraphicsContainer.AddElement(pMapFrame, 0)

            Dim pSelGrap As IGraphicsContainerSelect
            pSelGrap = CType(pGraphicsContainer, IGraphicsContainerSelect)
            pSelGrap.UnselectAllElements()
            pSelGrap.SelectElement(pMapFrame)

            Dim pActive As IActiveView
            pActive = pMxDoc.ActiveView
            ' In the layout, focusing the new map makes later map actions apply to this frame
            ' rather than to the previously focused one.
            If TypeOf (pActive) Is IPageLayout Then
                pActive.FocusMap = pMap
            Else
                pMxDoc.ActiveView = pMap
            End If
            ' A full refresh, unlike a partial graphics redraw, also repaints after the focus
            ' change, and the contents view is refreshed so the new map is listed.
            pActive.Refresh()
            pMxDoc.CurrentContentsView.Refresh(0)

            'Switch back to selection tool
            Dim pUID As IUID = New UIDClass()
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            Dim pCmdItem As ICommandItem
            ' Searches the command bars for the UID above; when nothing is found, the current tool
            ' is left unchanged.
            pCmdItem = m_application.Document.CommandBars.Find(pUID, False, False)
            ' set this current command as the new current tool
            If Not (pCmdItem Is Nothing) Then
                m_application.CurrentTool = pCmdItem
            End If
        Catch ex As Exception
            ' Shows the error with the exception attached, including the verification failure
            ' raised above.
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog( _
               "An error has occured while attempting to add a new thematic series frame to the page." & vbCrLf, _
               , , ex, , , )
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
