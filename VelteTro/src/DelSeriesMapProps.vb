' Provides an ArcMap command that strips map series properties from one data frame selected on the
' page layout. ArcMap builds the command, then calls OnCreate with the application. OnCreate keeps
' the application reference and creates the map series manager, and OnClick relies on both, so
' OnClick needs OnCreate to have run first. OnClick checks, in order, for layout view, exactly one
' selected element, that the element is a map frame, and that the manager finds series properties
' on it. It stops with a message at the first failed check. After the user confirms, the manager
' removes the properties and the current tool is reset.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI


<ComClass(DelSeriesMapProps.ClassId, DelSeriesMapProps.InterfaceId, DelSeriesMapProps.EventsId), _
 ProgId("VelteTro.DelSeriesMapProps")> _
Public NotInheritable Class DelSeriesMapProps
    Inherits BaseCommand


#Region "COM GUIDs"
    ''' <summary>
    ''' ComClass uses these three constants as the class's COM identities. ClassId becomes the type
    ''' GUID that registration writes into the registry key.
    ''' </summary>
    Public Const ClassId As String = "B775FD03-49EA-46F9-AEEF-90B128C0D1FE"
    Public Const InterfaceId As String = "1154E9A8-A542-412A-86A8-6C6FEB6F807B"
    Public Const EventsId As String = "80924ECD-A3A1-4E37-B823-BD1D9D7953A0"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' COM registration calls this, so the class is also added to the ArcMap commands category and
    ''' not only registered as a COM class.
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
    ''' The doubled braces in the format string produce literal braces, so the key ends in
    ''' \CLSID\{B775FD03-49EA-46F9-AEEF-90B128C0D1FE}. MxCommands.Register then files that key under
    ''' the ArcMap commands category.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' This mirrors registration: it builds the same key and removes the category entry.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub
#End Region
    ''' <summary>
    ''' OnCreate sets this field. OnClick uses it without a null check.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' OnCreate creates this manager. OnClick first asks it whether the frame carries series
    ''' properties, then has it remove them.
    ''' </summary>
    Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
    Public Sub New()
        MyBase.New()

        ' Category, caption, message and tooltip are the text ArcMap shows for the command. m_name
        ' must stay unique among commands.
        MyBase.m_category = "SelriNex Tools" 'localizable text
        MyBase.m_caption = "Remove Series Properties From Data Frame"   'localizable text 
        MyBase.m_message = "Remove Series Properties From Data Frame"  'localizable text
        MyBase.m_toolTip = "Remove Series Properties From Data Frame" 'localizable text
        MyBase.m_name = "SelriNex_RemoveMapSeriesProperties" 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        Try

            ' The Bitmap constructor looks up the image as an embedded resource under this type's
            ' namespace. If the lookup fails, the error is only traced and the command is left
            ' without an image.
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
        ' When the hook is null, both fields stay Nothing and m_enabled keeps its base value.
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)

            m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then

                ' Only the returned level decides the state: 0 disables the command, and 1 or
                ' higher enables it.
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
    ''' The getter recomputes the value from the license level alone on every query: below 1 gives
    ''' False, otherwise True.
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
            ' The tool works only in layout view, because data frames exist as selectable elements
            ' only on the page layout.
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

            ' This guard stops the command if the document returns no page layout.
            If pPageLayout Is Nothing Then Exit Sub

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pPageLayout, IGraphicsContainer)

            Dim pGraphicsContainerSelect As IGraphicsContainerSelect
            pGraphicsContainerSelect = CType(pGraphicsContainer, IGraphicsContainerSelect)
            ' A count of zero or of two or more is rejected, so exactly one element reaches the
            ' type check.
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If
            Dim pElement As IElement
            pElement = pGraphicsContainerSelect.SelectedElement(0)
            ' Any other selected element, such as text or a legend, is rejected before the cast
            ' below.
            If Not TypeOf pElement Is IMapFrame Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Data Frame")
                Exit Sub
            End If

            Dim pMapFrame As IMapFrame
            pMapFrame = CType(pElement, IMapFrame)

            ' Checking first means a frame without series properties produces a clear message
            ' instead of a removal call.
            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) = False Then
                MsgBox("Selected data frame has no Map Series properties!", MsgBoxStyle.Critical, "Nothing To Remove")
                Exit Sub
            End If

            Dim sMsg As String
            sMsg = ""
            sMsg = sMsg + "Remove all Map Series properties from Data Frame?"

            ' MsgBox returns a MsgBoxResult, which is stored as Object. Only No aborts; Yes goes
            ' on to removal.
            Dim nResult As Object
            nResult = MsgBox(sMsg, MsgBoxStyle.YesNo, "Remove Series Properties?")
            If nResult = MsgBoxResult.No Then Exit Sub

            ' From here on the properties are gone, and the user has no prompt to undo.
            m_pMapSeriesManager.RemoveSeriesProperties(pMapFrame)

            'refresh the tool
            Dim pUID As ESRI.ArcGIS.esriSystem.IUID
            ' This fixed UID identifies the command bar item to activate. Find returns Nothing
            ' when no such item exists, and the current tool is then left unchanged.
            pUID = New ESRI.ArcGIS.esriSystem.UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            Dim pCommandItem As ICommandItem
            pCommandItem = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCommandItem Is Nothing Then
                m_application.CurrentTool = pCommandItem ' refresh the cursor
            End If
        Catch ex As Exception
            Dim sMsg As String
            sMsg = "An error has occured while attempting to delete map series properties from data frame." + vbCrLf
            sMsg = sMsg + "The map series properties were not removed from the data frame."
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog(sMsg, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' The getter has no Return, so it yields False, the Boolean default, and the command is never
    ''' shown as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

#End Region

End Class
