' Adds an ArcMap command that marks the single data frame selected on a book layout as a series
' key frame. OnCreate keeps the application and creates four managers: one for layouts, whose
' ActiveType OnClick compares with "SectionTemplate", and three that test for, remove or add
' map-series, locator and key properties. OnClick then checks the view and selection, gathers
' warnings from the three series checks, and after a Yes answer removes map-series and locator
' properties, attaches a new key property set, verifies it and switches the current tool.
' Registration lists the class among ArcMap commands.
Imports System.Runtime.InteropServices
Imports FENDEVEXExceptionHandler.HandledExceptionManager
<ComVisible(True), _
 ComClass(CnvToKeyMap.ClassId, CnvToKeyMap.InterfaceId, CnvToKeyMap.EventsId), _
 ProgId("VelteTro.CnvToKeyMap")> _
Public NotInheritable Class CnvToKeyMap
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
    ''' The doubled braces escape to literal braces, so this class yields
    ''' HKEY_CLASSES_ROOT\CLSID\{97c6eee6-e4b4-499e-8a64-b12061422bed}, Guid.ToString writing
    ''' lowercase hex.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As System.Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Rebuilds the same key that registration used; the two formats must match for the entry to be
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
    Public Const ClassId As String = "97C6EEE6-E4B4-499E-8A64-B12061422BED"
    ''' <summary>
    ''' Interface and events GUIDs that ComClass applies; altering any of them changes the class's
    ''' COM identity and needs a fresh registration.
    ''' </summary>
    Public Const InterfaceId As String = "AA959D76-C6D3-4E80-B513-51539351BDAB"
    Public Const EventsId As String = "300F6C1C-0DE7-49C0-8BE3-3C34A4DF3314"

    ''' <summary>
    ''' Assigned in OnCreate and used by OnClick for the document, command bars and current tool, so
    ''' OnClick needs OnCreate to have received a hook.
    ''' </summary>
    Private m_application As ESRI.ArcGIS.Framework.IApplication

    ''' <summary>
    ''' All four managers are created together in OnCreate; OnClick uses the layouts manager only
    ''' for ActiveType and the others only for their own property kind on the frame.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
    Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
    Private m_pSeriesLocatorManager As FENDEVEXLocator.FENDEVEXSeriesLocatorManager
    Private m_pSeriesKeyManager As FENDEVEXKey.FENDEVEXSeriesKeyManager


    Public Sub New()
        MyBase.New()

        ' Properties
        m_category = "SelriNex Tools"  'localizable text 
        m_caption = "Convert Data Frame To Series Key Frame"   'localizable text 
        m_message = "Convert Data Frame To Series Key Frame"   'localizable text 
        m_toolTip = "Convert Data Frame To Series Key Frame"  'localizable text 
        m_name = "SelriNex_ConvertToSeriesKeyFrame"  'unique id, non-localizable 

        'Load Bitmap resource
        Try
            ' The bitmap comes from an embedded resource resolved against this type's namespace;
            ' if loading fails the message is traced and the command is still constructed, just
            ' with no icon.
            Dim bmpPath As String = "ConvertMapKey.bmp"
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bmpPath)
        Catch ex As System.Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' With a null hook the method returns before any field is set, leaving m_application and every
    ''' manager unset; a hook that is not an IApplication makes the CType below throw.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then
            Exit Sub
        End If
        m_application = CType(hook, ESRI.ArcGIS.Framework.IApplication)

        m_pTOCLayoutsManager = New DormeNia.DormeNiaManager()
        m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager()
        m_pSeriesLocatorManager = New FENDEVEXLocator.FENDEVEXSeriesLocatorManager()
        m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager()

        ' Requires both an ArcMap hook and at least Standard license level; any other hook
        ' disables the command.
        If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
            Dim bValid As Boolean = False
            If LicenseLevel(bValid) < CmdLicenseLevel.Standard Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Standard threshold as OnCreate but computes it afresh on each query instead of
    ''' returning m_enabled.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bValid As Boolean = False
            If LicenseLevel(bValid) < CmdLicenseLevel.Standard Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Works as a chain of guards that exit with a message before any change, followed by the
    ''' conversion; any exception, including the Err.Raise after verification, goes to the one
    ''' Catch.
    ''' </summary>
    Public Overrides Sub OnClick()

        Dim pElement As ESRI.ArcGIS.Carto.IElement
        Dim pProps As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer

        Try

            Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
            pMxDoc = CType(m_application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)

            'ensure the active layout is a book layout and that it is in page layout view
            If Not m_pTOCLayoutsManager.ActiveType = "SectionTemplate" Then
                ' Only an ActiveType exactly equal to "SectionTemplate" passes; this layout check
                ' runs before the view check, so its message takes precedence.
                MsgBox("To use this command the Active Layout must be in a Book Layout!", MsgBoxStyle.Exclamation, "Must Be In Book Layouts")
                Exit Sub
            End If
            ' Selection comes from the page layout's graphics container, so a data view is
            ' rejected.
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
                ' An empty or multiple selection is rejected, leaving SelectedElement(0) below as
                ' the one selected element.
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If

            'get the selected element
            pElement = pGraphicsContainerSelect.SelectedElement(0)
            'ensure it is a map frame
            If Not TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                ' Text, graphics and other elements that are not map frames stop here, before the
                ' IMapFrame cast below.
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Data Frame")
                Exit Sub
            End If

            Dim strMessage As String
            ' Warnings accumulate in check order, key, then locator, then map series; a frame with
            ' locator and map-series properties gives two paragraphs before the closing question.
            strMessage = ""
            Dim pMapFrame As ESRI.ArcGIS.Carto.IMapFrame
            pMapFrame = CType(pElement, ESRI.ArcGIS.Carto.IMapFrame)

            'check for current Series Key Properties 
            If m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                strMessage = "Data frame already has series key map properties!" & vbNewLine & _
                      "Converting to Series Locator Frame will clear all existing Series Key Properties!" & vbNewLine & vbNewLine
            End If

            'check for Series Locator Properties
            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                strMessage = strMessage & "Data frame has map series locator properties!" & vbNewLine & _
                     "Converting to Map Series Frame will clear all existing Series Locator Properties!" & vbNewLine & vbNewLine
            End If

            'check for Map Series Properties
            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                strMessage = strMessage & "Data frame has map series properties!" & vbNewLine & _
                     "Converting to Map Series Locator Frame will clear all existing Map Series Properties!" & vbNewLine & vbNewLine
            End If
            'the user should be made aware that this will clear series properties

            strMessage = strMessage & "Convert selected Data Frame to Series Key Map Frame?"
            ' Only No cancels; since every change follows this line, declining leaves the frame as
            ' it was.
            Dim nResponse = MsgBox(strMessage, MsgBoxStyle.YesNo, "Convert Data Frame?")
            If nResponse = MsgBoxResult.No Then Exit Sub

            'clear any existing Map Series properties
            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then m_pMapSeriesManager.RemoveSeriesProperties(pMapFrame)
            'clear any existing Locator properties
            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then m_pSeriesLocatorManager.RemoveLocatorProperties(pMapFrame)

            'create the new property set
            pProps = New ESRI.ArcGIS.esriSystem.PropertySetClass
            'make the series key properties
            pProps = m_pSeriesKeyManager.MakeKeyProperties()
            'add series key properties to the data frame
            m_pSeriesKeyManager.AddKeyProperties(pMapFrame, pProps)

            ' Reads the frame back after AddKeyProperties; when it is still not a key frame,
            ' Err.Raise throws into the Catch below, which reports the failure.
            If Not m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                Err.Raise(vbObjectError + 513, "SeriesKeyFrameCommand.Click", "Error attempting to set key properties.")
            End If

            'set focus back on the Selection Tool
            Dim pID As ESRI.ArcGIS.esriSystem.IUID
            ' Searches the document's command bars for the UID set below and makes the match
            ' current; a Nothing result leaves the current tool unchanged.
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
                "to convert the selected data frame to a series key frame." & vbNewLine & _
                "The series key properties were not added to the element.", "", "", ex, _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, UserErrorDefaultButton.Default)
            ' The handler only reports; properties already removed or added earlier in this click
            ' are not restored.
            Exit Sub
        End Try

    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Returning False on every call keeps the command a simple button rather than a
            ' toggle.
            Return False
        End Get
    End Property

End Class
