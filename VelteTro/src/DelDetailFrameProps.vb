' Implements an ArcMap command that removes detail frame properties from one selected group
' element on the page layout. Testing and stripping are handed to a FENDEVEXDetailFrameManager
' created in OnCreate. The constructor sets the caption and bitmap, and the shared registration
' code adds the class to the ArcMap commands category. OnCreate and every Enabled poll take the
' enabled state from LicenseLevel. OnClick narrows its input step by step: layout view, exactly
' one selected element, a group element, and a group the manager recognises. It then confirms,
' removes the properties and switches the current tool.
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
Imports FENDEVEXDetailFrame

Imports FENDEVEXExceptionHandler

<ProgId("VelteTro.DelDetailFrameProps"), _
 ComClass(DelDetailFrameProps.ClassId, DelDetailFrameProps.InterfaceId, DelDetailFrameProps.EventsId)> _
Public NotInheritable Class DelDetailFrameProps
    Inherits BaseCommand

    'Class ID, Interface ID, and Events ID
    Public Const ClassId As String = "881CAD7B-F5CF-4CC0-AF59-4D5F7510CF36"
    Public Const InterfaceId As String = "C0935C6E-3C18-4758-948D-1CC990BFBF80"
    Public Const EventsId As String = "0397C9B9-0E9B-486A-994C-1CA109EC5A36"

    Private m_application As IApplication
    ''' <summary>
    ''' Assigned in OnCreate next to m_application. OnClick calls IsDetailFrameElement and then
    ''' RemoveDetailFrameProperties on it, both with the same selected group element.
    ''' </summary>
    Private m_pDetailFrameManager As FENDEVEXDetailFrameManager

#Region "COM Registration Function(s)"
    <ComVisible(False), ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call
    End Sub

    <ComVisible(False), ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' For a GUID such as 881cad7b-f5cf-4cc0-af59-4d5f7510cf36, the key becomes
        ' HKEY_CLASSES_ROOT\CLSID\{881cad7b-f5cf-4cc0-af59-4d5f7510cf36}; the doubled braces emit
        ' literal braces.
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
        MyBase.m_caption = "Remove Detail Frame Properties From Element"  'localizable text
        MyBase.m_message = "Remove Detail Frame Properties From Element"  'localizable text
        MyBase.m_toolTip = "Remove Detail Frame Properties From Element"  'localizable text
        MyBase.m_name = "SelriNex_RemoveDetailFrameProperties" 'unique id, non-localizable (e.g. "MyCategory_MyCommand")

        Try
            'Identify image to use for button
            Dim bitmapResourceName As String = "DelDetailFrame.bmp"
            ' If the embedded bitmap cannot be loaded, the trace line is the only effect and
            ' construction continues.
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            ' Created only when a hook is supplied, so OnClick relies on OnCreate having run
            ' first.
            m_pDetailFrameManager = New FENDEVEXDetailFrameManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim pPopup As Boolean
                pPopup = False
                ' Only a level below FENDEVEXBasic disables the command; pPopup may come back
                ' True, but nothing reads it.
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

            ' Runs on each framework poll and depends only on the license level; m_enabled, set in
            ' OnCreate for non-ArcMap hosts, is not read here.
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
            Dim DetailFrameElement As IElement
            Dim GroupElement As IGroupElement

            pMxDoc = CType(m_application.Document, IMxDocument)

            ' Selection is read from the page layout's graphics container, so the command refuses
            ' to continue unless the layout is the active view.
            If Not TypeOf pMxDoc.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a detail frame on the layout to use this tool!", vbExclamation, "Layout View Only")
                Exit Sub
            End If

            pGraphicsContainer = CType(pMxDoc.PageLayout, IGraphicsContainer)

            If pGraphicsContainer Is Nothing Then
                Exit Sub
            Else
                pGraphicsSelect = CType(pGraphicsContainer, IGraphicsContainerSelect)

                ' Rejects both an empty selection and a selection of two or more elements; nothing
                ' is changed in either case.
                If pGraphicsSelect.ElementSelectionCount <> 1 Then
                    MsgBox("You must select a single Detail Frame element on the layout to use this tool!", vbExclamation, "Select an Element")
                    Exit Sub
                End If

                DetailFrameElement = pGraphicsSelect.SelectedElement(0)

                ' The manager is called only with the IGroupElement reference, so any element that
                ' does not implement IGroupElement stops here with a message.
                If TypeOf DetailFrameElement Is IGroupElement Then
                    GroupElement = CType(DetailFrameElement, IGroupElement)
                Else
                    MsgBox("The selected element is not a Detail Frame element!", vbExclamation, "Select a Detail Frame Element")
                    Exit Sub
                End If

                'check for detail frame properties
                If Not m_pDetailFrameManager.IsDetailFrameElement(GroupElement) Then
                    ' Reached for a group element that the manager does not recognise as a detail
                    ' frame; the properties are left untouched and no prompt appears.
                    MsgBox("Selected element has no Detail Frame properties!", vbCritical, "Nothing To Remove")
                    Exit Sub
                End If

                strMsg = ""
                strMsg = strMsg & "Remove all Detail Frame properties from Element?"
                Dim rsp
                rsp = MsgBox(strMsg, MsgBoxStyle.YesNo, "Remove Detail Frame Properties?")
                ' Only an explicit No cancels; Yes continues to RemoveDetailFrameProperties on the
                ' same group element that was just tested.
                If rsp = MsgBoxResult.No Then Exit Sub

                'Remove detail frame properties
                m_pDetailFrameManager.RemoveDetailFrameProperties(GroupElement)

            End If

            ' Reached only after a removal, since every earlier check leaves the Sub. The command
            ' bars are searched for the item with this UID, and if one is found it becomes the
            ' current tool.
            Dim pUID As IUID = New UIDClass
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            pITool = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pITool Is Nothing Then
                m_application.CurrentTool = pITool
            End If

        Catch ex As Exception
            ' Exceptions from any step, including the manager calls and the tool lookup, are shown
            ' here together with the exception.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to delete Detail Frame properties from the selected element." & vbCrLf & "The Detail Frame properties were not removed from the element.", , , ex)
        End Try
    End Sub

    ''' <summary>
    ''' The empty Get returns the Boolean default False, so the command is never shown as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
