' Adds an ArcMap command that marks the single data frame selected on a layout as a series locator
' frame, refusing when the layouts manager reports "PageLayout" as the active type. OnCreate
' stores the application and builds the layouts, map-series, locator and key managers. OnClick
' validates the view and selection, collects one warning per existing series property kind, and
' after a Yes answer removes map-series and key properties, attaches new locator properties,
' confirms them and switches the current tool. Registration places the class in ArcMap's commands
' category.
Imports System.Runtime.InteropServices
Imports FENDEVEXExceptionHandler.HandledExceptionManager
<ComVisible(True), _
 ComClass(CnvToLocatorMap.ClassId, CnvToLocatorMap.InterfaceId, CnvToLocatorMap.EventsId), _
 ProgId("VelteTro.CnvToLocatorMap")> _
Public NotInheritable Class CnvToLocatorMap
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseCommand

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    ''' <summary>
    ''' Literal braces come from the doubled braces in the format, so the key for this class is
    ''' HKEY_CLASSES_ROOT\CLSID\{1a70db2e-23b9-467f-ad80-900d3b9e5fec}, with Guid.ToString giving
    ''' lowercase hex.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As System.Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Must build the identical key that registration wrote, otherwise the category entry is not
    ''' removed.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As System.Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(regKey)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' The COM class id that registration uses; ComClass above takes it.
    ''' </summary>
    Public Const ClassId As String = "1A70DB2E-23B9-467F-AD80-900D3B9E5FEC"
    ''' <summary>
    ''' Together with ClassId these GUIDs are the COM identity ComClass gives the class and its
    ''' interfaces; changing one requires registering again.
    ''' </summary>
    Public Const InterfaceId As String = "43DC3A68-2102-49FB-A4F6-817AA134233F"
    Public Const EventsId As String = "C37B6FCB-E7EA-428D-9542-711050EBEC1E"

    ''' <summary>
    ''' Stored by OnCreate and read by OnClick for the document and tools; it stays unset if
    ''' OnCreate received no hook.
    ''' </summary>
    Private m_application As ESRI.ArcGIS.Framework.IApplication

    ''' <summary>
    ''' Created in OnCreate; OnClick asks the layouts manager for ActiveType and asks each series
    ''' manager to test for, clear or add its own properties on the frame.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
    Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
    Private m_pSeriesLocatorManager As FENDEVEXLocator.FENDEVEXSeriesLocatorManager
    Private m_pSeriesKeyManager As FENDEVEXKey.FENDEVEXSeriesKeyManager

    Public Sub New()
        MyBase.New()

        ' Properties
        m_category = "SelriNex Tools"  'localizable text 
        m_caption = "Convert Data Frame To Series Locator Frame"  'localizable text 
        m_message = "Convert Data Frame To Series Locator Frame"  'localizable text 
        m_toolTip = "Convert Data Frame To Series Locator Frame"  'localizable text 
        m_name = "SelriNex_ConvertToSeriesLocatorFrame"  'unique id, non-localizable 

        'Load Bitmap resource
        Try
            ' Loads the icon from an embedded resource relative to this type's namespace; a
            ' failure is traced and the command is still created without an icon.
            Dim bmpPath As String = "ConvertMapLocator.bmp"
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bmpPath)
        Catch ex As System.Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' Leaving here keeps m_application and the managers unset; a hook that does not implement
        ' IApplication makes the CType below throw instead.
        If hook Is Nothing Then
            Exit Sub
        End If

        m_application = CType(hook, ESRI.ArcGIS.Framework.IApplication)

        m_pTOCLayoutsManager = New DormeNia.DormeNiaManager()
        m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager()
        m_pSeriesLocatorManager = New FENDEVEXLocator.FENDEVEXSeriesLocatorManager()
        m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager()

        ' The lowest threshold of the three conversion commands: an ArcMap hook at Core level or
        ' above enables it.
        If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
            Dim bValid As Boolean = False
            If LicenseLevel(bValid) < CmdLicenseLevel.Core Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rechecks Core level whenever queried and ignores m_enabled, so the OnCreate result is not
    ''' what this property returns.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bValid As Boolean = False
            If LicenseLevel(bValid) < CmdLicenseLevel.Core Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Every precondition failure exits with a message before the frame changes; any exception, the
    ''' verification Err.Raise included, is handled by the single Catch.
    ''' </summary>
    Public Overrides Sub OnClick()

        Dim pElement As ESRI.ArcGIS.Carto.IElement
        Dim pProps As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer

        Try

            Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
            pMxDoc = CType(m_application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)

            'ensure the active layout is not a page layout and that it is in page layout view
            If m_pTOCLayoutsManager.ActiveType = "PageLayout" Then
                ' Only the exact value "PageLayout" is refused; any other ActiveType, such as
                ' "SectionTemplate", passes on to the view check.
                MsgBox("To use this command the Active Layout must be in Map Series Layouts or Book Layouts!", MsgBoxStyle.Exclamation, "Page Layout is Active")
                Exit Sub
            End If
            ' The selection is taken from the page layout's graphics container, so data view must
            ' be left first.
            If Not TypeOf pMxDoc.ActivatedView Is ESRI.ArcGIS.Carto.IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            'get the graphics container
            pGraphicsContainer = CType(pMxDoc.PageLayout, ESRI.ArcGIS.Carto.IGraphicsContainer)
            If pGraphicsContainer Is Nothing Then Exit Sub

            'get the graphics container select
            Dim pGraphicsContainerSelect As ESRI.ArcGIS.Carto.IGraphicsContainerSelect
            pGraphicsContainerSelect = CType(pGraphicsContainer, ESRI.ArcGIS.Carto.IGraphicsContainerSelect)
            'ensure a single element selected
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                ' Rejects no selection and multiple selections alike, so SelectedElement(0) below
                ' is the only selected element.
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If

            'get the selected element
            pElement = pGraphicsContainerSelect.SelectedElement(0)
            'ensure it is a map frame
            If Not TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                ' Any element that is not a map frame stops here, before the cast to IMapFrame.
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Data Frame")
                Exit Sub
            End If

            Dim strMessage As String
            ' Warnings are appended in order locator, map series, key; a frame that is both a
            ' map-series frame and a key frame gets two warning paragraphs before the question.
            strMessage = ""
            Dim pMapFrame As ESRI.ArcGIS.Carto.IMapFrame
            pMapFrame = CType(pElement, ESRI.ArcGIS.Carto.IMapFrame)

            'check for Locator Properties
            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                strMessage = "Data frame already has series locator properties!" & vbNewLine & _
                      "Converting to Series Locator Frame will clear all existing Series Properties!" & vbNewLine & vbNewLine
            End If

            'check for Map Series Properties
            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                strMessage = strMessage & "Data frame has map series properties!" & vbNewLine & _
                     "Converting to Map Series Locator Frame will clear all existing Map Series Properties!" & vbNewLine & vbNewLine
            End If

            'check for Series Key Map Properties
            If m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                strMessage = strMessage & "Data frame has series key map properties!" & vbNewLine & _
                     "Converting to Series Locator Frame will clear all existing Series Key Properties!" & vbNewLine & vbNewLine
            End If

            strMessage = strMessage & "Convert selected Data Frame to Series Locator Frame?"
            ' Only No cancels; both removals and the add follow, so declining leaves the frame
            ' unchanged.
            Dim nResponse = MsgBox(strMessage, MsgBoxStyle.YesNo, "Convert Data Frame?")
            If nResponse = MsgBoxResult.No Then Exit Sub

            'clear any existing Map Series properties
            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then m_pMapSeriesManager.RemoveSeriesProperties(pMapFrame)
            'clear any existing Series Key Map properties
            If m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then m_pSeriesKeyManager.RemoveKeyProperties(pMapFrame)

            'create the new property set
            pProps = New ESRI.ArcGIS.esriSystem.PropertySetClass
            'make the series locator properties
            pProps = m_pSeriesLocatorManager.MakeLocatorProperties()
            'add series locator properties to the data frame
            m_pSeriesLocatorManager.AddLocatorProperties(pMapFrame, pProps)

            ' Checks the frame after AddLocatorProperties; if it is still not a locator frame,
            ' Err.Raise throws into the Catch, which reports that the properties were not added.
            If Not m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                Err.Raise(vbObjectError + 513, "SeriesLocatorFrameCommand.Click", "Error attempting to set locator properties.")
            End If

            'set focus back on the Selection tool
            Dim pID As ESRI.ArcGIS.esriSystem.IUID
            ' Finds the command item for the UID below in the document's command bars and makes it
            ' current only if found.
            pID = New ESRI.ArcGIS.esriSystem.UIDClass
            pID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}" 'Selection Tool
            Dim pICmdItem As ESRI.ArcGIS.Framework.ICommandItem
            pICmdItem = m_application.Document.CommandBars.Find(pID, False, False)
            If Not pICmdItem Is Nothing Then
                m_application.CurrentTool = pICmdItem
            End If

        Catch ex As System.Exception
            ' Collect details and report unexpected exceptions
            ShowDialog("An error has occured while attempting " & _
                "to convert the selected data frame to a series locator frame." & vbNewLine & _
                "The series locator properties were not added to the element.", "", "", ex, _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, UserErrorDefaultButton.Default)
            ' Only reports the error; removals that already ran in this click are not reversed.
            Exit Sub
        End Try

    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Fixed at False, so the command never shows a checked state.
            Return False
        End Get
    End Property

End Class
