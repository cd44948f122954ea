' Provides an ArcMap toolbar command that turns the one selected data frame on a page layout into
' a thematic series frame. It registers in the MxCommands category the same way as the text
' command. OnCreate stores the application and creates the managers that OnClick relies on.
' OnClick requires Layout View and exactly one selected map frame, and warns when the frame
' already has thematic series properties. After the user confirms, it attaches properties made by
' the thematic series manager, checks that the frame now reports as a series frame, and switches
' the current tool, sending errors to the shared exception dialog.
Imports System.Drawing
Imports FENDEVEXExceptionHandler

<ComClass(CnvToThematicMap.ClassId, CnvToThematicMap.InterfaceId, CnvToThematicMap.EventsId), _
 System.Runtime.InteropServices.ProgId("VelteTro.CnvToThematicMap")> _
Public NotInheritable Class CnvToThematicMap
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseCommand

    ''' <summary>
    ''' These GUIDs are the ComClass class, interface and events identities. Registration keys come
    ''' from the type's GUID, so changing ClassId registers a different COM class.
    ''' </summary>
    Public Const ClassId As String = "4A4962A9-1A06-46FA-97E6-A03B4200DC09"
    Public Const InterfaceId As String = "DD3D4D3B-4DCE-4B4A-92ED-3DF7EDA37ED0"
    Public Const EventsId As String = "91373B90-B3B1-407C-BE35-9746BFB1DCC3"

    ''' <summary>
    ''' These are set in OnCreate when a hook is given. OnClick uses m_application and
    ''' m_pThematicSeriesManager directly.
    ''' </summary>
    Private m_application As ESRI.ArcGIS.Framework.IApplication
    Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
    Private m_pThematicSeriesManager As ElveVex.FENDEVEXThematicSeriesManager

    'Registers the command with the ArcGIS component categories so it shows up in MXD under the right toolbar.
    <System.Runtime.InteropServices.ComVisible(False)> _
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Overloads Public Shared Sub RegisterFunction(ByVal registerType As Type)
        'register this under the "MxCommands" category.
        ArcGISCategoryRegistration(registerType)
    End Sub

    'Unregisters the command with the ArcGIS component categories.
    <System.Runtime.InteropServices.ComVisible(False)> _
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Overloads Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        'unregister this under the "MxCommands" category.
        ArcGISCategoryUnregistration(registerType)
    End Sub

    'Establishes the appropriate attributes for the button for which this is the backing code.
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces produce literal braces, giving a key such as
        ' HKEY_CLASSES_ROOT\CLSID\{4A4962A9-1A06-46FA-97E6-A03B4200DC09}.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(sKey)
    End Sub

    'Disassociates the appropriate attributes to prep for uninstall.
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        ' Builds the same key as registration, so the matching entry is removed.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(sKey)
    End Sub

    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools" 'localizable string
        m_caption = "Convert Data Frame To Thematic Series Frame"  'localizable string
        m_message = "Convert Data Frame To Thematic Series Frame" 'localizable string
        m_toolTip = "Convert Data Frame To Thematic Series Frame" 'localizable string
        m_name = "SelriNex_ConvertToThematicSeriesFrame" 'unique id. ActionID
        ' The image is an embedded resource found relative to this type's namespace. A missing
        ' image is only traced, and the command is still created.
        Try
            Dim strImageResourceName As String = "ConvertMapSeries.bmp"

            m_bitmap = New Bitmap(Me.GetType, strImageResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        ' Without a hook, no state is stored and m_enabled stays at the base class value.
        If Not hook Is Nothing Then
            m_application = CType(hook, ESRI.ArcGIS.Framework.IApplication)
            m_pTOCLayoutsManager = New DormeNia.DormeNiaManager
            m_pThematicSeriesManager = New ElveVex.FENDEVEXThematicSeriesManager


            'Disable if it is not ArcMap
            If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
                ' The command starts enabled only in ArcMap and only when LicenseLevel returns 1
                ' or more.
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
    ''' This value is recomputed on each query from the license level alone, independent of
    ''' m_enabled and the host check in OnCreate.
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

            ' The view is a page layout only in Layout View, so Data View stops here with a
            ' message.
            If Not TypeOf pCurrentDoc.ActivatedView Is ESRI.ArcGIS.Carto.IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame " & _
                            "on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer
            pGraphicsContainer = pCurrentDoc.PageLayout
            ' The layout is cast to IGraphicsContainerSelect so its selected elements can be read.
            If pGraphicsContainer Is Nothing Then Exit Sub
            Dim pDE As ESRI.ArcGIS.Carto.IGraphicsContainerSelect
            pDE = pGraphicsContainer

            ' Exactly one selected element is required. None and several both lead to the same
            ' message.
            If pDE.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", _
                            MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If

            Dim pElement As ESRI.ArcGIS.Carto.IElement
            pElement = pDE.SelectedElement(0)
            ' Only elements implementing IMapFrame pass. A text element or other graphic is
            ' rejected.
            If Not TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", _
                            MsgBoxStyle.Exclamation, "Select an Data Frame")
                Exit Sub
            End If


            Dim sMsg As String = ""

            Dim pDF As ESRI.ArcGIS.Carto.IMapFrame
            pDF = pElement

            ' This check only decides whether the warning is prepended to the question.
            If m_pThematicSeriesManager.IsThematicSeriesFrame(pDF) Then
                sMsg = "Data frame already has thematic series properties!" & vbNewLine & _
                    "Converting to Thematic Series Frame will clear all existing Themes!" & vbNewLine & vbNewLine
            End If

            sMsg = sMsg & "Convert selected Data Frame to Map Series Frame?"
            Dim pUserRet As Object
            pUserRet = MsgBox(sMsg, MsgBoxStyle.YesNo, "Convert Data Frame?")
            ' Only a No answer cancels. Yes proceeds to the conversion.
            If pUserRet = MsgBoxResult.No Then
                Exit Sub
            End If


            Dim pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
            ' The attached property set is the one returned by MakeSeriesProperties.
            pPropSet = m_pThematicSeriesManager.MakeSeriesProperties

            m_pThematicSeriesManager.AddSeriesProperties(pDF, pPropSet)

            ' Err.Raise throws inside the Try, so a frame that still does not report as a thematic
            ' series frame sends control to the Catch dialog and skips the tool switch.
            If Not m_pThematicSeriesManager.IsThematicSeriesFrame(pDF) Then
                Err.Raise( _
                    vbObjectError + 513, _
                    "ThematicSeriesFrameCommand.Click", _
                    "Error attempting to set series properties." _
                )
            End If

            Dim pCmdUid As ESRI.ArcGIS.esriSystem.IUID
            Dim pCmdItem As ESRI.ArcGIS.Framework.ICommandItem

            ' Finds a command item by a fixed UID and makes it the current tool when it exists.
            ' Otherwise the current tool stays as it was.
            pCmdUid = New ESRI.ArcGIS.esriSystem.UID
            pCmdUid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            pCmdItem = m_application.Document.CommandBars.Find(pCmdUid)
            If Not pCmdItem Is Nothing Then
                m_application.CurrentTool = pCmdItem
            End If
        Catch exc As Exception
            ' All exceptions in OnClick arrive here, including the one raised by the verification
            ' step.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to convert the selected data frame to a " & _
            "thematic series frame." & vbCrLf & _
            "The thematic series properties were not added to the element.", , , exc)
        End Try

    End Sub
    ''' <summary>
    ''' With an empty getter this returns False, the Boolean default, so the button is never shown
    ''' as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property


End Class
