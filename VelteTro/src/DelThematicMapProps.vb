' Provides an ArcMap command that removes thematic series properties from one data frame selected
' on the page layout. In OnCreate the command stores the application and creates the thematic
' series manager, and OnClick uses both. OnClick checks, in order, for layout view, a single
' selected element, that the element is a map frame, and that the manager treats the frame as
' thematic. The first failed check shows a message and returns. Once the user confirms, the
' manager removes the thematic properties and the command whose UID is fixed in the code becomes
' the current tool.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI
Imports FENDEVEXMapSeries
Imports FENDEVEXGeoText
Imports ElveVex


<ComClass(DelThematicMapProps.ClassId, DelThematicMapProps.InterfaceId, DelThematicMapProps.EventsId), _
 ProgId("VelteTro.DelThematicMapProps")> _
Public NotInheritable Class DelThematicMapProps
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' These are the COM identities passed to ComClass. ClassId is the CLSID used in the category
    ''' registry key.
    ''' </summary>
    Public Const ClassId As String = "74DF54BA-6285-4335-8207-516E80858059"
    Public Const InterfaceId As String = "CE03A378-4873-41E7-9832-C3557897E64D"
    Public Const EventsId As String = "04753DEC-1BFF-4D55-BA02-A4343C92065D"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' COM registration calls this, so the class also goes into the ArcMap commands category.
    ''' </summary>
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

    ''' <summary>
    ''' The doubled braces become literal braces, so the key reads
    ''' HKEY_CLASSES_ROOT\CLSID\{74DF54BA-6285-4335-8207-516E80858059} when it is passed to
    ''' MxCommands.Register.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' This builds the identical key and takes the class out of the category.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub
#End Region
    ''' <summary>
    ''' OnCreate fills this field. OnClick dereferences it with no null check.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' The type comes through the FENDEVEXMapSeries or FENDEVEXGeoText import. OnClick uses it for
    ''' both the thematic check and the removal.
    ''' </summary>
    Private m_pThematicSeriesManager As FENDEVEXThematicSeriesManager
    Public Sub New()
        MyBase.New()

        ' ArcMap shows these strings for the command, and m_name must not clash with any other
        ' command's name.
        MyBase.m_category = "SelriNex Tools" 'localizable text
        MyBase.m_caption = "Remove Thematic Series Properties From Data Frame"   'localizable text 
        MyBase.m_message = "Remove Thematic Series Properties From Data Frame"  'localizable text
        MyBase.m_toolTip = "Remove Thematic Series Properties From Data Frame" 'localizable text
        MyBase.m_name = "SelriNex_RemoveThematicSeriesProperties" 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        Try

            ' This command uses the same embedded image name as the map series removal command. If
            ' the resource cannot be loaded, the failure is traced and the command has no image.
            Dim bitmapResourceName As String = "DelMapSeries.bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType, bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

#Region "Overridden Class Methods"

    ''' <summary>
    ''' Occurs when this command is created
    ''' </summary>
    ''' <param name="hook">Instance of the application</param>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' A null hook skips all setup, leaving the application and manager fields Nothing.
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)

            m_pThematicSeriesManager = New FENDEVEXThematicSeriesManager
            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then

                ' Only the returned license level matters here: a level of 0 disables the command,
                ' and 1 or more enables it.
                Dim pOutof As Boolean = False
                If LicenseLevel(pOutof) < 1 Then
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
    ''' Each query re-reads the license level and returns False when it is below 1.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pOutof As Boolean = False
            If LicenseLevel(pOutof) < 1 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            ' A data frame can be selected as an element only in layout view, so data view is
            ' refused with a message.
            Dim pMxDoc As IMxDocument, pActiveView As IActiveView, pPageLayout As IPageLayout
            pMxDoc = CType(m_application.Document, IMxDocument)
            pActiveView = pMxDoc.ActivatedView
            If TypeOf pActiveView Is IPageLayout Then

                'up cast to ipagelayout
                pPageLayout = CType(pMxDoc.PageLayout, IPageLayout)
            Else
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            ' The command returns without a message if no page layout is available.
            If pPageLayout Is Nothing Then Exit Sub

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pPageLayout, IGraphicsContainer)

            Dim pGraphicsContainerSelect As IGraphicsContainerSelect
            pGraphicsContainerSelect = CType(pGraphicsContainer, IGraphicsContainerSelect)
            ' Exactly one selected element is required; zero or several elements show the same
            ' message.
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If
            Dim pElement As IElement
            pElement = pGraphicsContainerSelect.SelectedElement(0)
            ' Elements that are not map frames are turned away here, which keeps the cast below
            ' from failing.
            If Not TypeOf pElement Is IMapFrame Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Data Frame")
                Exit Sub
            End If

            Dim pMapFrame As IMapFrame
            pMapFrame = CType(pElement, IMapFrame)

            ' A frame without thematic series properties gets a message, and the removal call is
            ' never made.
            If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) = False Then
                MsgBox("Selected data frame has no Thematic Series properties!", MsgBoxStyle.Critical, "Nothing To Remove")
                Exit Sub
            End If

            Dim sMsg As String
            sMsg = ""
            sMsg = sMsg + "Remove all Thematic Series properties from Data Frame?"

            ' MsgBox's MsgBoxResult is held as Object; only an answer of No cancels.
            Dim nResult As Object
            nResult = MsgBox(sMsg, MsgBoxStyle.YesNo, "Remove Series Properties?")
            If nResult = MsgBoxResult.No Then Exit Sub

            ' After confirmation the manager removes the thematic properties immediately.
            m_pThematicSeriesManager.RemoveSeriesProperties(pMapFrame)

            'refresh the tool
            Dim pUID As ESRI.ArcGIS.esriSystem.IUID
            ' This fixed UID locates a command bar item, which becomes the current tool to refresh
            ' the cursor. If Find returns Nothing, the tool is left alone.
            pUID = New ESRI.ArcGIS.esriSystem.UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            Dim pCommandItem As ICommandItem
            pCommandItem = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCommandItem Is Nothing Then
                m_application.CurrentTool = pCommandItem ' refresh the cursor
            End If
        Catch ex As Exception
            Dim sMsg As String
            sMsg = "An error has occured while attempting to delete thematic series properties from data frame." + vbCrLf
            sMsg = sMsg + "The thematic series properties were not removed from the data frame."
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog(sMsg, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' With no Return in the getter, it yields False, so the command never displays as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

#End Region

End Class
