' Provides an ArcMap toolbar command that turns the one selected text element on a page layout
' into a series text element. The shared registration routines place the command in the MxCommands
' category. OnCreate stores the application and creates the geo-text and series-text managers that
' OnClick uses. OnClick requires Layout View and a single selected text element, and warns if the
' element already has geo-text or series text properties. Once the user agrees, it removes those
' properties, attaches fresh series text properties, checks them and switches the current tool,
' sending any failure to the shared exception dialog.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports FENDEVEXExceptionHandler

''' <summary>
''' The three GUID constants below give ComClass its class, interface and events identities.
''' Registration keys are built from the type's GUID, so changing ClassId changes which COM class
''' gets registered.
''' </summary>
<ComClass(CnvToSeriesText.ClassId, CnvToSeriesText.InterfaceId, CnvToSeriesText.EventsId), _
 ProgId("VelteTro.CnvToSeriesText")> _
Public NotInheritable Class CnvToSeriesText
    Inherits BaseCommand

    Public Const ClassId As String = "878F11D8-ABB6-4368-919D-E04DF7D4B5BE"
    Public Const InterfaceId As String = "3687B29A-41B0-4FF0-B326-50E5DA6A44A1"
    Public Const EventsId As String = "FF7413B1-B60E-4956-9D96-0481FA973CFA"

    ''' <summary>
    ''' These are set in OnCreate from the hook, and OnClick uses them directly, so any
    ''' null-reference failure there surfaces through its Catch dialog.
    ''' </summary>
    Private m_application As IApplication
    Private m_pSeriesTextManager As FENDEVEXSeriesText.FENDEVEXSeriesTextManager
    Private m_pGeoTextManager As FENDEVEXGeoText.FENDEVEXGeoTextManager

    'Registers the command with the ArcGIS component categories so it shows up in MXD under the right toolbar.
    <ComVisible(False)> _
    <ComRegisterFunction()> Overloads Public Shared Sub RegisterFunction(ByVal registerType As Type)
        'register this under the "MxCommands" category.
        ArcGISCategoryRegistration(registerType)
    End Sub

    'Unregisters the command with the ArcGIS component categories.
    <ComVisible(False)> _
    <ComUnregisterFunction()> Overloads Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        'unregister this under the "MxCommands" category.
        ArcGISCategoryUnregistration(registerType)
    End Sub

    'Establishes the appropriate attributes for the button for which this is the backing code.
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces emit literal braces, so the class GUID becomes
        ' HKEY_CLASSES_ROOT\CLSID\{878F11D8-ABB6-4368-919D-E04DF7D4B5BE}, which is the key handed
        ' to MxCommands.Register.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(sKey)
    End Sub

    'Disassociates the appropriate attributes to prep for uninstall.
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        ' Builds the same key string as registration, so Unregister targets exactly the entry
        ' Register added.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(sKey)
    End Sub

    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools" 'localizable string
        m_caption = "Convert Text Element To Series Text"  'localizable string
        m_message = "Convert Text Element To Series Text Element" 'localizable string
        m_toolTip = "Convert Text Element To Series Text Element" 'localizable string
        m_name = "SelriNex_ConvertToSeriesTextElement" 'unique id. ActionID
        ' Bitmap(Type, String) loads an embedded resource named relative to this type's namespace.
        ' If it is missing, the error is only traced and the command is still created, just
        ' without an image.
        Try
            Dim strImageResourceName As String = "ConvertSeriesText.bmp"

            m_bitmap = New Bitmap(Me.GetType, strImageResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        ' With no hook nothing is stored and m_enabled is left as the base class set it.
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            m_pSeriesTextManager = New FENDEVEXSeriesText.FENDEVEXSeriesTextManager
            m_pGeoTextManager = New FENDEVEXGeoText.FENDEVEXGeoTextManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                ' Only an ArcMap host is considered, and LicenseLevel must return 1 or more for
                ' the command to start enabled.
                Dim pLic As Boolean
                Dim pLicLev As Integer
                pLicLev = LicenseLevel(pLic)
                If pLicLev >= 1 Then
                    'enabled by default
                    m_enabled = True
                Else
                    m_enabled = False
                End If
            Else
                m_enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' This value is recomputed on every query from the license level alone, so callers of Enabled
    ''' get this result regardless of m_enabled or the host check in OnCreate.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pLic As Boolean
            Dim pLicLev As Integer
            pLicLev = LicenseLevel(pLic)
            If pLicLev >= 1 Then
                Return True
            Else
                Return False
            End If
        End Get

    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pCurrentDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument = m_application.Document

            ' ActivatedView is a page layout only in Layout View. In Data View it is a map, so the
            ' command stops here.
            If Not TypeOf pCurrentDoc.ActivatedView Is ESRI.ArcGIS.Carto.IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a text element " & _
                            "on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As Carto.IGraphicsContainer
            pGraphicsContainer = pCurrentDoc.PageLayout
            ' The layout is read as an IGraphicsContainer and then viewed as
            ' IGraphicsContainerSelect to reach its element selection.
            If pGraphicsContainer Is Nothing Then Exit Sub
            Dim pDE As ESRI.ArcGIS.Carto.IGraphicsContainerSelect
            pDE = pGraphicsContainer

            ' Both zero and several selected elements are rejected, because exactly one is needed
            ' for SelectedElement(0) to be the target.
            If pDE.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single text element on the layout to use this tool!", _
                            MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If

            Dim pElement As Carto.IElement
            pElement = pDE.SelectedElement(0)
            ' A selected map frame or any other non-text graphic fails this test.
            If Not TypeOf pElement Is Carto.ITextElement Then
                MsgBox("You must select a single text element on the layout to use this tool!", _
                            MsgBoxStyle.Exclamation, "Select an Text Element")
                Exit Sub
            End If

            Dim sMsg As String = ""

            Dim pTextElement As Carto.ITextElement
            pTextElement = pElement

            ' These checks only build the warning text. Nothing on the element changes until the
            ' user answers Yes.
            If m_pGeoTextManager.IsGeoTextElement(pTextElement) Then
                sMsg = "Text element has geo-text properties!" & vbNewLine & _
                    "Converting to Geo-Text Element will clear all existing Geo-Text Properties!" & vbNewLine & vbNewLine
            End If

            ' When both checks hold, this is appended after the geo-text warning, so both warnings
            ' are shown.
            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                sMsg = sMsg & "Text element already has series text properties!" & vbNewLine & _
                    "Converting to Series Text Element will clear all existing Series Text Properties!" & vbNewLine & vbNewLine
            End If

            sMsg = sMsg & "Convert selected Text Element to Series Text?"
            Dim pUserRet As Object
            pUserRet = MsgBox(sMsg, MsgBoxStyle.YesNo, "Convert Text Element?")
            ' Only an explicit No cancels. A YesNo box yields Yes or No, so every other path
            ' continues.
            If pUserRet = MsgBoxResult.No Then
                Exit Sub
            End If

            ' Existing geo-text and series text properties are removed before the new set is
            ' attached, so the element ends up carrying only the freshly made series text
            ' properties.
            If m_pGeoTextManager.IsGeoTextElement(pTextElement) Then
                m_pGeoTextManager.RemoveGeoTextProperties(pTextElement)
            End If

            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                m_pSeriesTextManager.RemoveSeriesTextProperties(pTextElement)
            End If

            Dim pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
            ' The property set that is attached comes from MakeSeriesTextProperties.
            pPropSet = m_pSeriesTextManager.MakeSeriesTextProperties

            m_pSeriesTextManager.AddSeriesTextProperties(pTextElement, pPropSet)

            ' Err.Raise throws inside the Try, so if the element still does not report as series
            ' text, control jumps to the Catch dialog instead of continuing to the tool switch.
            If Not m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                Err.Raise( _
                    vbObjectError + 513, _
                    "SeriesTextElementCommand.Click", _
                    "Error attempting to set series text properties." _
                )
            End If

            Dim pCmdUid As IUID
            Dim pCmdItem As ICommandItem

            ' Looks up a command item by a fixed UID on the document's command bars. If it is
            ' found, it becomes the current tool; otherwise the current tool is left unchanged.
            pCmdUid = New UID
            pCmdUid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            pCmdItem = m_application.Document.CommandBars.Find(pCmdUid)
            If Not pCmdItem Is Nothing Then
                m_application.CurrentTool = pCmdItem
            End If
        Catch exc As Exception
            ' Every exception raised in OnClick ends here, including the one thrown by the
            ' verification Err.Raise.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to convert the selected text element to series text." & vbCrLf & _
                "The series text properties were not added to the element.", , , exc)
        End Try

    End Sub

    ''' <summary>
    ''' The getter has no body, so it returns False, the Boolean default, and the button never
    ''' appears checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
