Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.OutputUI
Imports EvnoLor
Imports FENDEVEXExceptionHandler

''' <summary>
''' ArcMap command that strips series index properties from the single group element selected on the
''' layout. It proceeds only if the layout view is active, the element is recognised as a series
''' index element and the user agrees.
''' </summary>
<ComClass(DelSeriesIndexProps.ClassId, DelSeriesIndexProps.InterfaceId, DelSeriesIndexProps.EventsId)> _
<ProgId("VelteTro.DelSeriesIndexProps")> _
Public NotInheritable Class DelSeriesIndexProps
    Inherits BaseCommand

    ''' <summary>
    ''' GUIDs that ComClass uses as the COM class, interface and event identities.
    ''' </summary>
    Public Const ClassId As String = "7EFBD533-A5EC-4E8F-A72A-C130800A7679"
    Public Const InterfaceId As String = "9ED0CA27-5E69-462D-A895-B5F14E2C2457"
    Public Const EventsId As String = "C92E7D41-ADF8-4E3F-B95D-73E0FE569BFE"

    Private m_application As IApplication
    ''' <summary>
    ''' Built in OnCreate. OnClick uses it to test the group element and then to remove its series
    ''' index properties.
    ''' </summary>
    Private m_pSeriesIndexManager As EvnoLorManager


#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Produces the braced CLSID path, e.g.
        ' HKEY_CLASSES_ROOT\CLSID\{7EFBD533-A5EC-4E8F-A72A-C130800A7679}, that MxCommands files
        ' under the ArcMap commands category.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Reverses the registration by removing that key from the category.
        MxCommands.Unregister(regKey)

    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools"
        m_caption = "Remove Series Index Properties From Element"
        m_message = "Remove Series Index Properties From Element"
        m_toolTip = "Remove Series Index Properties From Element"
        m_name = "SelriNex_RemoveSeriesIndexProperties"
        Try
            Dim bitmapResourceName As String = "DelSeriesIndex.bmp"
            ' Embedded bitmap looked up beside this type. If the load fails, the exception is
            ' traced and the command is built without an icon.
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bitmapResourceName)

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        ' No hook means the application and manager fields are never set.
        If hook Is Nothing Then Exit Sub
        m_application = hook
        m_pSeriesIndexManager = New EvnoLorManager


        ' A non-ArcMap host, or a license level below 1, leaves the command disabled.
        If TypeOf hook Is IMxApplication Then
            Dim bSeverityLevel As Boolean
            If LicenseLevel(bSeverityLevel) < 1 Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Asks LicenseLevel afresh each time; m_enabled set in OnCreate is not consulted here.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bSeverityLevel As Boolean
            If LicenseLevel(bSeverityLevel) < 1 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Guard checks run in order: layout view, page layout present, exactly one selection, group
    ''' element, recognised as a series index element, then user confirmation. Any failed check
    ''' exits without changes.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            Dim pMxDocument As IMxDocument
            Dim commandItem As ICommandItem

            Dim sMsg As String

            Dim pGraphicsContainer As IGraphicsContainer
            Dim pGraphicsContainerSelect As IGraphicsContainerSelect

            Dim pSelectedElement As IElement
            Dim pGroupElement As IGroupElement

            pMxDocument = m_application.Document


            '''''Check to see if data view is active'''''
            If Not TypeOf pMxDocument.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a Series Index frame on the layout to use this tool!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Layout View Only")
                Exit Sub
            End If

            pGraphicsContainer = pMxDocument.PageLayout
            If pGraphicsContainer Is Nothing Then Exit Sub
            pGraphicsContainerSelect = pGraphicsContainer

            ' The count must be exactly 1, so an empty selection and a multiple one are both
            ' rejected.
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single series index element on the layout to use this tool!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Select an Element")
                Exit Sub
            End If

            pSelectedElement = pGraphicsContainerSelect.SelectedElement(0)

            If Not TypeOf pSelectedElement Is IGroupElement Then
                MsgBox("The selected element is not a series index element!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Select a Series Index Element")
                Exit Sub
            End If


            pGroupElement = pSelectedElement
            ' An unrecognised group element is refused, so RemoveSeriesIndexProperties is only
            ' called on elements that have the properties.
            If m_pSeriesIndexManager.IsSeriesIndexElement(pGroupElement) = False Then
                MsgBox("Selected element has no series index properties!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Nothing To Remove")
                Exit Sub
            End If

            sMsg = ""
            sMsg = sMsg & "Remove all Series Index properties from Element?"

            Dim response As Object
            ' Proceeds for any response except No.
            response = MsgBox(sMsg, MsgBoxStyle.YesNo, "Remove Series Index Properties?")

            ''''''check to see if user chose to continue'''''
            If response = MsgBoxResult.No Then
                Exit Sub
            End If

            m_pSeriesIndexManager.RemoveSeriesIndexProperties(pGroupElement)

            'reset the current tool
            Dim pUid As IUID
            ' Finds the command with this fixed UID on the command bars. If it exists, it becomes
            ' the current tool after removal.
            pUid = New UIDClass
            pUid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            commandItem = m_application.Document.CommandBars.Find(pUid, False, False)
            If Not commandItem Is Nothing Then
                m_application.CurrentTool = commandItem
            End If

        Catch ex As Exception
            ' Any exception above ends here, with a dialog saying the series index properties were
            ' not removed.
            Call HandledExceptionManager.ShowDialog("An error has occured while attempting to delete series index properties from the selected element." & vbCrLf & "The series index properties were not removed from the element.", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
