' Defines an ArcMap toolbar command skeleton. It adds itself to the ArcMap commands component
' category when the assembly is COM-registered, and removes itself when unregistered. The
' constructor sets the caption, category, tooltip and bitmap that the framework displays. OnCreate
' then keeps the application hook and sets the first enabled state from the host type and the
' shared LicenseLevel function. The framework afterwards polls Enabled, which calls LicenseLevel
' again on each poll, and calls OnClick when the button is pressed.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI

Imports FENDEVEXExceptionHandler

''' <summary>
''' ComClass receives the three GUID constants below, so the COM identity comes from fixed values;
''' the ProgId is the name under which COM can create the command.
''' </summary>
<ComClass(CommandTemplate.ClassId, CommandTemplate.InterfaceId, CommandTemplate.EventsId), _
 ProgId("VelteTro.CommandTemplate")> _
Public NotInheritable Class CommandTemplate
    Inherits BaseCommand

    'Class ID, Interface ID, and Events ID
    Public Const ClassId As String = "7C66664F-38C2-4C9A-85B4-A78E43EC0BDB"
    Public Const InterfaceId As String = "8A64C720-552C-4AB3-A9E7-453EC0643EF9"
    Public Const EventsId As String = "814851A1-0097-4C00-AB76-585A8CCCC7E7"
    Private m_application As IApplication

#Region "COM Registration Function(s)"
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute(), _
     System.Runtime.InteropServices.ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call
    End Sub

    <ComUnregisterFunctionAttribute(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces are literal braces, so a type GUID such as
        ' 7c66664f-38c2-4c9a-85b4-a78e43ec0bdb gives
        ' HKEY_CLASSES_ROOT\CLSID\{7c66664f-38c2-4c9a-85b4-a78e43ec0bdb}, and that key is passed
        ' to MxCommands.Register.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region
#End Region

    Public Sub New()
        MyBase.m_category = "SelriNex Tools" 'localizable text
        MyBase.m_caption = "Command Caption..."  'localizable text
        MyBase.m_message = "Show Command Template"  'localizable text
        MyBase.m_toolTip = "SelriNex Command Template"  'localizable text
        MyBase.m_name = "SelriNex_CommandTemplate" 'unique id, non-localizable (e.g. "MyCategory_MyCommand")

        ' If the embedded bitmap cannot be loaded, only a trace line is written; the command still
        ' loads, without an image.
        Try
            Dim bitmapResourceName As String = "FENDEVEXCommandTemplate.bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            ' The hook is stored for later use by the command. A Nothing hook skips this whole
            ' block and leaves m_enabled at its base value.
            m_application = CType(hook, IApplication)

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim pPopup As Boolean
                pPopup = False
                ' pPopup is passed ByRef and LicenseLevel may set it True, but nothing reads it
                ' afterwards; only a level below FENDEVEXBasic disables the command.
                If LicenseLevel(pPopup) < FENDEVEXLicense.FENDEVEXBasic Then
                    MyBase.m_enabled = False
                Else
                    MyBase.m_enabled = True
                End If
            Else
                MyBase.m_enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' This runs on every framework poll, so LicenseLevel is called repeatedly. The result depends
    ''' only on the license level and does not read the m_enabled value that OnCreate set.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pPopup As Boolean
            pPopup = False

            If LicenseLevel(pPopup) < FENDEVEXLicense.FENDEVEXBasic Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try

        Catch ex As Exception
            HandledExceptionManager.ShowDialog("What Happened" & vbCrLf & "Consequences", , , ex)
        End Try
    End Sub

    ''' <summary>
    ''' The empty Get returns the Boolean default False, so the button is never shown as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
