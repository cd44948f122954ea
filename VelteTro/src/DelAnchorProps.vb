' Implements an ArcMap command that removes anchor properties from a single element selected on
' the page layout. The test and the removal are both delegated to a FENDEVEXAnchorManager that
' OnCreate creates. OnClick reads both m_application and m_pAnchorManager, so it depends on
' OnCreate having run with a hook. It checks the active view, the selection count and the anchor
' state in that order. It then asks for confirmation, removes the properties and switches the
' current tool. Enabling follows LicenseLevel both in OnCreate and on each Enabled poll.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports VelteTro.Common_Functions
Imports FENDEVEXAnchor

Imports FENDEVEXExceptionHandler

<ComClass(DelAnchorProps.ClassId, DelAnchorProps.InterfaceId, DelAnchorProps.EventsId), _
 ProgId("VelteTro.DelAnchorProps")> _
Public NotInheritable Class DelAnchorProps
    Inherits BaseCommand

    'Class ID, Interface ID, and Events ID
    Public Const ClassId As String = "E452C742-DC69-4B71-BF43-2D86A0E0423E"
    Public Const InterfaceId As String = "717C7FE4-0CFA-4B19-BA23-F1F5A788D433"
    Public Const EventsId As String = "75FBDFFF-5777-460A-A56F-8B530043944F"

    Private m_application As IApplication
    ''' <summary>
    ''' Set only in OnCreate when a hook is supplied. If it were still Nothing, the calls in OnClick
    ''' would throw inside the Try and end in the error dialog.
    ''' </summary>
    Private m_pAnchorManager As FENDEVEXAnchorManager

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' For a GUID such as e452c742-dc69-4b71-bf43-2d86a0e0423e, this gives
        ' HKEY_CLASSES_ROOT\CLSID\{e452c742-dc69-4b71-bf43-2d86a0e0423e}; the doubled braces in
        ' the format string emit literal braces.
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
        MyBase.m_caption = "Remove Anchor Properties From Element"  'localizable text
        MyBase.m_message = "Remove Anchor Properties From Element"  'localizable text
        MyBase.m_toolTip = "Remove Anchor Properties From Element"  'localizable text
        MyBase.m_name = "SelriNex_RemoveAnchorProperties" 'unique id, non-localizable (e.g. "MyCategory_MyCommand")

        Try
            'Identify image to use for button
            Dim bitmapResourceName As String = "DelAnchor.bmp"
            ' A missing resource is traced and ignored, and the button is left without an image.
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            ' Each command instance creates its own manager; this class keeps it in a private
            ' field and shares it with nothing else.
            m_pAnchorManager = New FENDEVEXAnchorManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim pPopup As Boolean
                pPopup = False
                ' Only a level below FENDEVEXBasic disables the command; the pPopup value
                ' LicenseLevel hands back is not read.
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

    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pPopup As Boolean
            pPopup = False

            ' Recomputed on every poll from the license level alone; the non-ArcMap disabling done
            ' in OnCreate is not consulted here.
            If LicenseLevel(pPopup) < FENDEVEXLicense.FENDEVEXBasic Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pITool As ICommandItem
            Dim strMsg As String
            Dim pMxDoc As IMxDocument
            Dim pGraphicsContainer As IGraphicsContainer
            Dim pGraphicsSelect As IGraphicsContainerSelect
            Dim AnchorElement As IElement

            pMxDoc = CType(m_application.Document, IMxDocument)

            ' The checks below read the page layout's graphics container, so the command proceeds
            ' only while the layout is the active view.
            If Not TypeOf pMxDoc.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select an element on the layout to use this tool!", vbExclamation, "Layout View Only")
                Exit Sub
            End If

            pGraphicsContainer = CType(pMxDoc.PageLayout, IGraphicsContainer)

            If pGraphicsContainer Is Nothing Then
                Exit Sub
            Else
                pGraphicsSelect = CType(pGraphicsContainer, IGraphicsContainerSelect)

                ' Zero selected elements and several selected elements are both rejected; with two
                ' selected, the message appears and nothing changes.
                If pGraphicsSelect.ElementSelectionCount <> 1 Then
                    MsgBox("You must select a single element on the layout to use this tool!", vbExclamation, "Select an element")
                    Exit Sub
                End If

                'check for anchor properties
                AnchorElement = pGraphicsSelect.SelectedElement(0)
                ' The manager decides what counts as an anchor element; an element it rejects
                ' stops here, before any prompt.
                If Not m_pAnchorManager.IsAnchorElement(AnchorElement) Then
                    MsgBox("Selected element has no anchor properties!", vbCritical, "Nothing To Remove")
                    Exit Sub
                End If

                strMsg = "Remove all anchor properties from Element?"
                Dim rsp
                rsp = MsgBox(strMsg, MsgBoxStyle.YesNo, "Remove Anchor Properties?")
                ' Only an explicit No cancels; Yes falls through to the removal.
                If rsp = MsgBoxResult.No Then Exit Sub

                m_pAnchorManager.RemoveAnchorProperties(AnchorElement)
            End If

            ' Reached only after a removal, because every earlier check exits the Sub. The command
            ' bars are searched for the item with this UID, and if one is found it becomes the
            ' current tool.
            Dim pUID As IUID = New UIDClass
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            pITool = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pITool Is Nothing Then
                m_application.CurrentTool = pITool
            End If

        Catch ex As Exception
            ' Exceptions from any step, including the manager calls and the tool lookup, end here
            ' and are shown with the exception attached.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to remove anchor properties from the selected element" & vbCrLf & "The anchor properties may have not been removed from the element.", , , ex)
        End Try
    End Sub

    ''' <summary>
    ''' The empty Get returns False, so the button never appears checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
