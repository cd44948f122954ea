Imports System.Runtime.InteropServices
Imports System.Drawing
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.CATIDs
Imports Microsoft.VisualBasic.Compatibility
Imports FENDEVEXExceptionHandler

''' <summary>
''' COM-visible ArcMap command that removes series key map properties from one selected map frame on
''' the page layout. COM registration goes through the functions in the region below.
''' </summary>
<ComClass(DelKeyMapProps.ClassId, DelKeyMapProps.InterfaceId, DelKeyMapProps.EventsId), _
 ProgId("VelteTro.DelKeyMapProps")> _
Public NotInheritable Class DelKeyMapProps
    Inherits BaseCommand

#Region "COM and Common Registration Routines"
    ''' <summary>
    ''' COM and saved toolbar customizations find the command by these GUIDs. Changing any of them
    ''' makes it a different component that has to be registered again.
    ''' </summary>
    Public Const ClassId As String = "B66DD5D7-269A-488D-A0B3-4A84AB1D2600"
    Public Const InterfaceId As String = "E1E28046-36CA-4214-88DC-F781E708017F"
    Public Const EventsId As String = "B483DB8E-010D-48D8-875E-0E45280D7B45"
    ''' Add COM Registration function(s) for custom component categories
    ''' require by this class. Use ArcGISCategoryRegistration().
    '''
    ' - example COM Category Registration function
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar scripts
        ArcGISCategoryRegistration(registerType)
    End Sub

    ''' Add COM Unregistration function(s) for custom component categories
    ''' require by this class. Use ArcGISCategoryUnregistration().
    '''
    ' - example COM Unregistration function
    <ComVisible(False), ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar scripts
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Doubled braces in the format string produce literal braces, so ClassId gives
        ' HKEY_CLASSES_ROOT\CLSID\{B66DD5D7-269A-488D-A0B3-4A84AB1D2600}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region

    Private m_application As IApplication
    Private m_pSeriesKeyManager As FENDEVEXKey.FENDEVEXSeriesKeyManager

    Public Sub New()
        MyBase.New()
        m_category = "SelriNex Tools"
        m_caption = "Remove Key Map Properties From Data Frame"
        m_message = "Remove Key Map Properties From Data Frame"
        m_toolTip = m_message
        m_name = "SelriNex_RemoveSeriesKeyProperties"
        Try
            Dim bitmapResourceName As String = "DelMapKey.bmp"
            ' The bitmap is read as an embedded resource beside this type. If it is missing, the
            ' error is only traced and the command is still created without an icon.
            m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overloads Overrides Sub OnCreate(ByVal hook As Object)
        If hook IsNot Nothing Then
            ' Both fields are set only when a hook is supplied, and OnClick relies on both of
            ' them.
            m_application = CType(hook, IApplication)
            m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim bValidActivation As Boolean = False
                ' Enabled only inside ArcMap and only at ArcView license level or above.
                If LicenseLevel(bValidActivation) < enumLicenseLevels.enumESRIArcView Then
                    m_enabled = False
                Else
                    m_enabled = True
                End If
            Else
                m_enabled = False
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            'If first time run, license has not been checked (bGranted = False), so check the license
            Dim bValidActivation As Boolean = False
            ' This is evaluated on every query and does not read m_enabled, so only the license
            ' level decides here.
            If LicenseLevel(bValidActivation) < enumLicenseLevels.enumESRIArcView Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The checks run in order: layout view, exactly one selected element, map frame, key map
    ''' properties present, then user confirmation. Each failed check returns before anything is
    ''' changed.
    ''' </summary>
    Public Overloads Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument = m_application.Document

            'Pre-require the activated view to be a layout view
            If Not TypeOf pMxDoc.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Layout View Only")
                Return
            End If

            Dim pGraphicsContainer As IGraphicsContainer = pMxDoc.PageLayout
            If pGraphicsContainer Is Nothing Then Return
            Dim pGraphicsContainerSelect As IGraphicsContainerSelect = pGraphicsContainer

            'First, make sure that exactly one element is selected 
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Select an Element")
                Return
            End If
            ' Index 0 is valid only because the count was just confirmed to be 1.
            Dim pElement As IElement = pGraphicsContainerSelect.SelectedElement(0)

            'Next, make sure that the selected element is a data frame with key map properties attached
            If Not TypeOf pElement Is IMapFrame Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Select an Data Frame")
                Return
            End If

            ' This implicit cast works only because the TypeOf check above passed. Without that
            ' check it would throw into the error dialog.
            Dim pDataFrame As IMapFrame = pElement
            If Not m_pSeriesKeyManager.IsSeriesKeyFrame(pDataFrame) Then
                MsgBox("Selected data frame has no key map properties!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Nothing To Remove")
                Return
            End If

            'Now, ask the user if they are sure they want to remove the key map properties.
            Dim strMessage As String = ""
            strMessage = strMessage + "Remove all Series Key properties from Data Frame?"
            Dim vResponse As Object
            vResponse = MsgBox(strMessage, MsgBoxStyle.YesNo, "Remove Key Map Properties?")
            ' YesNo offers only Yes and No, so any answer other than No goes on to remove the
            ' properties.
            If vResponse = MsgBoxResult.No Then Return

            'If the users says to delete the props, then do it!
            m_pSeriesKeyManager.RemoveKeyProperties(pDataFrame)

            'Set the current tool to around the select elements tool
            Dim pUID As ESRI.ArcGIS.esriSystem.IUID = New ESRI.ArcGIS.esriSystem.UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            ' If no command bar item matches the UID, the current tool stays as it was. The
            ' properties have already been removed by this point.
            Dim pCmdItem As ICommandItem = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCmdItem Is Nothing Then m_application.CurrentTool = pCmdItem
        Catch ex As Exception
            ' Any exception from the steps above, including the manager calls, ends here instead
            ' of reaching ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to delete series key properties from data frame." & vbNewLine & _
                                              "The series key properties were not removed from the data frame.", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Nothing converts to False for a Boolean, so the command is never shown as checked.
            Return Nothing
        End Get
    End Property
End Class
