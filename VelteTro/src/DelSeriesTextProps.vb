' Provides an ArcMap command that removes series text properties from one text element selected on
' the page layout. OnCreate stores the application and creates the series text manager, and
' OnClick depends on both being set. OnClick validates in sequence: layout view is active, exactly
' one element is selected, that element is a text element, and the manager recognises it as series
' text. Any failed check shows a message and returns. After the user confirms, the manager strips
' the properties and the command whose UID is fixed in the code becomes the current tool.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI

<ComClass(DelSeriesTextProps.ClassId, DelSeriesTextProps.InterfaceId, DelSeriesTextProps.EventsId), _
 ProgId("VelteTro.DelSeriesTextProps")> _
Public NotInheritable Class DelSeriesTextProps
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' ComClass takes these constants as the COM identities. ClassId turns into the registered
    ''' CLSID that appears in the category registry key.
    ''' </summary>
    Public Const ClassId As String = "48D75046-E72F-47D6-8437-EEC08654FE2B"
    Public Const InterfaceId As String = "243AE305-37CA-48AC-8641-195816AFA4F8"
    Public Const EventsId As String = "31048BAC-CE82-44A9-9E26-A98C47DDC80A"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' COM registration invokes this, which adds the class to the ArcMap commands category
    ''' alongside its plain COM registration.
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
    ''' The format string's doubled braces emit literal braces, giving a key such as
    ''' HKEY_CLASSES_ROOT\CLSID\{48D75046-E72F-47D6-8437-EEC08654FE2B} for MxCommands.Register.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Unregistration rebuilds the same key and removes the category entry.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub
#End Region
    ''' <summary>
    ''' OnCreate assigns this field. OnClick reads it unguarded, so a null hook at creation would
    ''' make a later click fail inside the Try.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' OnClick first asks this manager whether the element carries series text properties, then has
    ''' it remove them.
    ''' </summary>
    Private m_pSeriesTextManager As FENDEVEXSeriesText.FENDEVEXSeriesTextManager
    Public Sub New()
        MyBase.New()

        ' These strings label the command in ArcMap's customize dialog, menus and tooltips. m_name
        ' has to stay unique.
        MyBase.m_category = "SelriNex Tools" 'localizable text
        MyBase.m_caption = "Remove Series Text Properties From Text Element" 'localizable text 
        MyBase.m_message = "Remove Series Text Properties From Text Element" 'localizable text
        MyBase.m_toolTip = "Remove Series Text Properties From Text Element" 'localizable text
        MyBase.m_name = "SelriNex_RemoveSeriesTextProperties" 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            ' The image is loaded from an embedded resource found relative to this type's
            ' namespace. A load failure is only traced, and construction still finishes.
            Dim bitmapResourceName As String = "DelSeriesText.bmp"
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
        ' When the hook is null, the command keeps no application and no manager.
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            m_pSeriesTextManager = New FENDEVEXSeriesText.FENDEVEXSeriesTextManager
            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                ' The returned license level alone decides the state: a level under 1, such as 0,
                ' disables the command.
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
    ''' ArcMap polls this property, and each call checks the license level again: 1 or more enables
    ''' the command.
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

            'checks

            'must be in layout mode
            'must be a single element selected
            'must have element with series text properties

            Dim pMxDoc As IMxDocument, pActiveView As IActiveView, pPageLayout As IPageLayout
            ' The command works only in layout view, because the text element must be selected
            ' among the layout's graphics.
            pMxDoc = CType(m_application.Document, IMxDocument)
            pActiveView = pMxDoc.ActivatedView
            If TypeOf pActiveView Is IPageLayout Then

                'up cast to ipagelayout
                pPageLayout = CType(pMxDoc.PageLayout, IPageLayout)
            Else
                MsgBox("You must switch from Data View to Layout View and select a text element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            ' This guard ends the command quietly if the document provides no page layout.
            If pPageLayout Is Nothing Then Exit Sub

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pPageLayout, IGraphicsContainer)

            Dim pGraphicsContainerSelect As IGraphicsContainerSelect
            pGraphicsContainerSelect = CType(pGraphicsContainer, IGraphicsContainerSelect)
            ' This rejects both an empty selection and a multiple selection.
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single text element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If
            Dim pElement As IElement
            pElement = pGraphicsContainerSelect.SelectedElement(0)
            ' A selected map frame or any other non-text element stops here, before the cast to
            ' ITextElement.
            If Not TypeOf pElement Is ITextElement Then
                MsgBox("You must select a single text element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select a Text Element")
                Exit Sub
            End If

            Dim pTextElement As ITextElement
            pTextElement = CType(pElement, ITextElement)

            ' A text element without series properties gets a message, so removal is only
            ' attempted when there is something to remove.
            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) = False Then
                MsgBox("Selected text element has no series properties!", MsgBoxStyle.Critical, "Nothing To Remove")
                Exit Sub
            End If

            Dim sMsg As String
            sMsg = ""
            sMsg = sMsg + "Remove all Series Text properties from Text Element?"

            ' The boxed MsgBoxResult is compared with No; any other answer lets the removal go
            ' ahead.
            Dim nResult As Object
            nResult = MsgBox(sMsg, MsgBoxStyle.YesNo, "Remove Series Text Properties?")
            If nResult = MsgBoxResult.No Then Exit Sub

            ' The removal happens right after confirmation, with no further prompt.
            m_pSeriesTextManager.RemoveSeriesTextProperties(pTextElement)

            'refresh the tool
            Dim pUID As ESRI.ArcGIS.esriSystem.IUID
            ' Looks up the command bar item with this fixed UID and makes it the current tool,
            ' which resets the cursor. If Find returns Nothing, the current tool stays as it was.
            pUID = New ESRI.ArcGIS.esriSystem.UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            Dim pCommandItem As ICommandItem
            pCommandItem = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCommandItem Is Nothing Then
                m_application.CurrentTool = pCommandItem ' refresh the cursor
            End If
        Catch ex As Exception
            Dim sMsg As String
            sMsg = "An error has occured while attempting to delete series text properties from the text element." + vbCrLf
            sMsg = sMsg + "The series text properties were not removed from the text element."
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog(sMsg, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub

    ''' <summary>
    ''' The empty getter returns the Boolean default False, so the command never shows as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

#End Region

End Class
