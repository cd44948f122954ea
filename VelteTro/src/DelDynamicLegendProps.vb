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
''' COM-visible ArcMap command that removes Dynamic Legend properties from one selected group
''' element on the page layout. COM registration goes through the functions in the region below.
''' </summary>
<ComClass(DelDynamicLegendProps.ClassId, DelDynamicLegendProps.InterfaceId, DelDynamicLegendProps.EventsId), _
 ProgId("VelteTro.DelDynamicLegendProps")> _
Public NotInheritable Class DelDynamicLegendProps
    Inherits BaseCommand

#Region "COM and Common Registration Routines"
    ''' <summary>
    ''' COM and saved toolbar customizations find the command by these GUIDs. Changing any of them
    ''' makes it a different component that has to be registered again.
    ''' </summary>
    Public Const ClassId As String = "F5736E77-36D3-4BBD-A196-5A18A8C35B67"
    Public Const InterfaceId As String = "13762C13-7C42-4464-8013-D2548AFC2A38"
    Public Const EventsId As String = "9377B19D-2100-4671-BB49-AC65292E397A"
    ''' Add COM Registration function(s) for custom component categories
    ''' require by this class. Use ArcGISCategoryRegistration().
    '''
    ' - example COM Category Registration function
    <ComVisible(False), ComRegisterFunction()> _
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
        ' HKEY_CLASSES_ROOT\CLSID\{F5736E77-36D3-4BBD-A196-5A18A8C35B67}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region

    Private m_application As IApplication
    Private m_pDynamicLegendManager As FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager

    Public Sub New()
        MyBase.New()
        m_category = "SelriNex Tools"
        m_caption = "Remove Dynamic Legend Properties From Element"
        m_message = "Remove Dynamic Legend Properties From Element"
        m_toolTip = m_message
        m_name = "SelriNex_RemoveDynamicLegendProperties"
        Try
            Dim bitmapResourceName As String = "DelDynamicLegend.bmp"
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
            m_pDynamicLegendManager = New FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager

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
    ''' The checks run in order: layout view, exactly one selected element, group element, Dynamic
    ''' Legend properties present, then user confirmation. Each failed check returns before anything
    ''' is changed.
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
                MsgBox("You must select a single Dynamic Legend element on the layout to use this tool!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Select an Element")
                Return
            End If
            ' Index 0 is valid only because the count was just confirmed to be 1.
            Dim pElement As IElement = pGraphicsContainerSelect.SelectedElement(0)

            'Next, make sure that the selected element is a group element with Dynamic Legend properties attached
            If Not TypeOf pElement Is IGroupElement Then
                MsgBox("The selected element is not a Dynamic Legend element!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Select a Dynamic Legend Element")
                Return
            End If

            ' This implicit cast works only because the TypeOf check above passed. Without that
            ' check it would throw into the error dialog.
            Dim pGroupElement As IGroupElement = pElement
            If Not m_pDynamicLegendManager.IsDynamicLegendElement(pGroupElement) Then
                MsgBox("Selected element has no Dynamic Legend properties!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Nothing To Remove")
                Return
            End If

            'Now, ask the user if they are sure they want to remove the Dynamic Legend properties.
            Dim strMessage As String = ""
            strMessage = strMessage + "Remove all Dynamic Legend properties from Element?"
            Dim vResponse As Object
            vResponse = MsgBox(strMessage, MsgBoxStyle.YesNo, "Remove Dynamic Legend Properties?")
            ' YesNo offers only Yes and No, so any answer other than No goes on to remove the
            ' properties.
            If vResponse = MsgBoxResult.No Then Return

            'If the users says to delete the props, then do it!
            m_pDynamicLegendManager.RemoveDynamicLegendProperties(pGroupElement)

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
            HandledExceptionManager.ShowDialog("An error has occured while attempting to delete Dynamic Legend properties from the selected element." & vbNewLine & _
                                              "The Dynamic Legend properties were not removed from the element.", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Nothing converts to False for a Boolean, so the command is never shown as checked.
            Return Nothing
        End Get
    End Property
End Class
