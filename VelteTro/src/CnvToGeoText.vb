' Adds an ArcMap command that turns the one text element selected on a page layout into a geo-text
' element. OnCreate keeps the application hook and creates the geo-text and series-text managers
' that OnClick depends on. OnClick checks the view and the selection, warns about any properties
' already on the element, and after a Yes answer strips them, attaches a fresh geo-text set,
' verifies it and switches the current tool. The shared registration routines list the class among
' ArcMap commands.
Imports System.Runtime.InteropServices
Imports FENDEVEXExceptionHandler.HandledExceptionManager
<ComVisible(True), _
 ComClass(CnvToGeoText.ClassId, CnvToGeoText.InterfaceId, CnvToGeoText.EventsId), ProgId("VelteTro.CnvToGeoText")> _
Public NotInheritable Class CnvToGeoText
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseCommand

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    ''' <summary>
    ''' The doubled braces in the format string produce literal braces, so the key ends in the class
    ''' GUID inside braces, for example \CLSID\{981c1721-85a7-46a3-8ee6-e1bca5d66ec6}, since
    ''' Guid.ToString writes lowercase hex.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As System.Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Builds exactly the same key as registration, so the two formats must stay identical for
    ''' unregistering to find the entry.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As System.Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(regKey)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' The COM class id that registration uses; ComClass above takes it.
    ''' </summary>
    Public Const ClassId As String = "981C1721-85A7-46A3-8EE6-E1BCA5D66EC6"
    ''' <summary>
    ''' ComClass assigns these to the generated COM interfaces; changing any of the three gives the
    ''' class a new COM identity that must be registered again.
    ''' </summary>
    Public Const InterfaceId As String = "AE5E20E8-D6A4-4891-B953-CDE20ED940A0"
    Public Const EventsId As String = "A6BA7B81-9993-4615-86BC-8CFC813490EB"

    ''' <summary>
    ''' Set only by OnCreate; OnClick reads the document, command bars and current tool through it.
    ''' </summary>
    Private m_application As ESRI.ArcGIS.Framework.IApplication

    Private m_pGeoTextManager As FENDEVEXGeoText.FENDEVEXGeoTextManager
    Private m_pSeriesTextManager As FENDEVEXSeriesText.FENDEVEXSeriesTextManager

    Public Sub New()
        MyBase.New()

        ' Properties
        m_category = "SelriNex Tools"
        m_caption = "Convert Text Element To Geo-Text"
        m_message = "Convert Text Element To Geo-Text Element"
        m_toolTip = "Convert Text Element To Geo-Text Element"
        m_name = "SelriNex_ConvertToGeoTextElement"
        'Load Bitmap resource
        Try
            ' Bitmap(Type, String) reads an embedded resource scoped to this type's namespace; a
            ' missing resource is only traced, so construction still succeeds without an icon.
            Dim bmpPath As String = "ConvertGeoText.bmp"
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bmpPath)
        Catch ex As System.Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' An early return leaves m_application and both managers unset, and the CType below throws if
    ''' the hook is not an IApplication.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then
            Exit Sub
        End If
        m_application = CType(hook, ESRI.ArcGIS.Framework.IApplication)

        m_pGeoTextManager = New FENDEVEXGeoText.FENDEVEXGeoTextManager
        m_pSeriesTextManager = New FENDEVEXSeriesText.FENDEVEXSeriesTextManager

        ' Only an ArcMap hook at Advanced license level or above sets the flag to enabled.
        If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
            Dim bValid As Boolean = False
            If LicenseLevel(bValid) < CmdLicenseLevel.Advanced Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Evaluates the license on every query against Core and does not read m_enabled, so this
    ''' getter, not OnCreate, supplies the value returned here.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bValid As Boolean = False
            If LicenseLevel(bValid) < CmdLicenseLevel.Core Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Each failed precondition shows a message and exits before the element is touched; every
    ''' exception, including the one raised after a failed verification, reaches the single Catch
    ''' below.
    ''' </summary>
    Public Overrides Sub OnClick()

        Dim pElement As ESRI.ArcGIS.Carto.IElement
        Dim pProps As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer

        Try
            Dim pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
            pMxDoc = CType(m_application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)

            'get the map document and ensure that it is in page layout view
            If Not TypeOf pMxDoc.ActivatedView Is ESRI.ArcGIS.Carto.IPageLayout Then
                ' The selection is read from the page layout's graphics container, so any other
                ' active view stops here.
                MsgBox("You must switch from Data View to Layout View and select a text element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            'get the graphics container
            pGraphicsContainer = CType(pMxDoc.PageLayout, ESRI.ArcGIS.Carto.IGraphicsContainer)
            If pGraphicsContainer Is Nothing Then Exit Sub

            'get the graphics container select
            Dim pGraphicsContainerSelect As ESRI.ArcGIS.Carto.IGraphicsContainerSelect
            pGraphicsContainerSelect = CType(pGraphicsContainer, ESRI.ArcGIS.Carto.IGraphicsContainerSelect)
            'ensure a single element selected
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                ' Refuses both zero and several selected elements, which makes SelectedElement(0)
                ' below refer to the only selection.
                MsgBox("You must select a single text element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If

            'get the selected element
            pElement = pGraphicsContainerSelect.SelectedElement(0)
            'ensure it is a text element
            If Not TypeOf pElement Is ESRI.ArcGIS.Carto.ITextElement Then
                MsgBox("You must select a single text element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Select an Text Element")
                Exit Sub
            End If

            Dim strMessage As String
            ' Each detected property kind appends its own warning paragraph before the final
            ' question; an element carrying both series-text and geo-text properties yields two
            ' paragraphs, then the question.
            strMessage = ""
            Dim pTextElement As ESRI.ArcGIS.Carto.ITextElement
            pTextElement = CType(pElement, ESRI.ArcGIS.Carto.ITextElement)

            'check for Series Text Properties
            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                strMessage = "Text element has series text properties!" & vbNewLine & _
                      "Converting to Geo-Text Element will clear all existing Series Text Properties!" & vbNewLine & vbNewLine
            End If

            'check for current Geo-Text Properties 
            If m_pGeoTextManager.IsGeoTextElement(pTextElement) Then
                strMessage = strMessage & "Text element already has geo-text properties!" & vbNewLine & _
                      "Converting to Geo-Text Element will clear all existing Geo-Text Properties!" & vbNewLine & vbNewLine
            End If

            strMessage = strMessage & "Convert selected Text Element to Geo-Text?"
            ' Only an explicit No cancels; the removals and the add below all run after this
            ' point, so declining leaves the element unchanged.
            Dim nResponse = MsgBox(strMessage, MsgBoxStyle.YesNo, "Convert Text Element?")
            If nResponse = MsgBoxResult.No Then Exit Sub

            'clear any existing Geo-Text Properties
            If m_pGeoTextManager.IsGeoTextElement(pTextElement) Then m_pGeoTextManager.RemoveGeoTextProperties(pTextElement)
            'clear any existing Series Text properties
            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then m_pSeriesTextManager.RemoveSeriesTextProperties(pTextElement)

            'create the new property set
            pProps = New ESRI.ArcGIS.esriSystem.PropertySetClass
            'make the geo-text properties
            pProps = m_pGeoTextManager.MakeGeoTextProperties()
            'add geo-text properties to the text element
            m_pGeoTextManager.AddGeoTextProperties(pTextElement, pProps)

            ' Reads the element back after the add; if it is still not recognised as geo-text,
            ' Err.Raise throws and the Catch reports it like any other failure.
            If Not m_pGeoTextManager.IsGeoTextElement(pTextElement) Then
                Err.Raise(vbObjectError + 513, "GeoTextElementCommand.Click", "Error attempting to set geo-text properties.")
            End If

            'set focus back on the Selection Tool
            Dim pID As ESRI.ArcGIS.esriSystem.IUID
            ' Looks up the command item for the UID below in the document's command bars; when
            ' Find returns Nothing the current tool stays as it was.
            pID = New ESRI.ArcGIS.esriSystem.UIDClass
            pID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}" 'Selection Tool
            Dim pICmdItem As ESRI.ArcGIS.Framework.ICommandItem
            pICmdItem = m_application.Document.CommandBars.Find(pID, False, False)
            If Not pICmdItem Is Nothing Then
                m_application.CurrentTool = pICmdItem
            End If

        Catch ex As System.Exception
            ' Collect details and report unexpected exceptions
            ShowDialog("An error has occured while attempting " & _
                "to convert the selected text element to geo-text." & vbNewLine & _
                "The geo-text properties were not added to the element.", "", "", ex, _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, UserErrorDefaultButton.Default)
            ' Nothing the click already did to the element is undone here; the dialog only reports
            ' the exception.
            Exit Sub
        End Try

    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Always False, so the command behaves as a plain button, never as a toggle.
            Return False
        End Get
    End Property

End Class
