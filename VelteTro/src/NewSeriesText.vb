' Adds a layout command that places a new text element on the page and tags it with series-text
' properties from a FENDEVEXSeriesText.FENDEVEXSeriesTextManager. OnCreate stores the application
' hook and builds the manager, and OnClick depends on both. OnClick works in a fixed order: it
' checks for layout view, builds and styles the text, then attaches and verifies the property set.
' It then positions, names and adds the element, selects and redraws it, and changes the current
' tool. Any exception along the way ends in the shared error dialog.
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports System.Diagnostics
Imports ESRI.ArcGIS.OutputUI
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports stdole
Imports FENDEVEXExceptionHandler

''' <summary>
''' Exposed to COM under this ProgId, so the framework can create the command by name; BaseCommand
''' turns the m_ fields set in New into the command's caption, tooltip and bitmap.
''' </summary>
<ComClass(NewSeriesText.ClassId, NewSeriesText.InterfaceId, NewSeriesText.EventsId)> _
<ProgId("VelteTro.NewSeriesText")> _
Public NotInheritable Class NewSeriesText
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' ComClass above takes it as the type's GUID, from which registration builds its key.
    ''' </summary>
    Public Const ClassId As String = "4F717AC5-18C4-409F-96AF-1127CC5AABBE"
    Public Const InterfaceId As String = "5F74297F-848C-452D-8796-B32AB79911C6"
    Public Const EventsId As String = "D69B0D3D-05E6-4960-9549-1333D1D9D329"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call

    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call

    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces escape to literal braces, so ClassId
        ' 4F717AC5-18C4-409F-96AF-1127CC5AABBE yields
        ' HKEY_CLASSES_ROOT\CLSID\{4f717ac5-18c4-409f-96af-1127cc5aabbe}, with Guid.ToString
        ' giving lower case.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Places the class key in the ArcMap commands component category, which is what lists the
        ' command in ArcMap's customize dialogs.
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)

    End Sub

#End Region
#End Region
    Private m_application As IApplication
    ''' <summary>
    ''' Created in OnCreate; OnClick uses it to build, attach and then check the series-text
    ''' property set on each new element.
    ''' </summary>
    Private m_pSeriesTextManager As FENDEVEXSeriesText.FENDEVEXSeriesTextManager

    Public Sub New()
        MyBase.New()

        ' Create the bitmap for the tool and enter information about the tool:
        '   "category", "caption", "tooltip", and "message" are set in the base class (MyBase)

        ' Category
        m_category = "SelriNex Tools"

        ' Caption
        m_caption = "Series Text"

        ' Message
        m_message = "Insert New Series Text - Series text changes from page to page"

        ' ToolTip
        m_toolTip = "New Series Text"

        ' Name
        m_name = "SelriNex_NewSeriesText"

        Try
            ' Retrieve the bitmap resource
            Dim rname As String = "NewSeriesText.bmp"
            ' Loads a resource embedded under this type's namespace; if it is missing, the
            ' exception is only traced and the command has no image.
            m_bitmap = New Bitmap(Me.GetType, rname)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            m_pSeriesTextManager = New FENDEVEXSeriesText.FENDEVEXSeriesTextManager

            'Disable if it is not Advanced license
            If TypeOf hook Is IMxApplication Then
                Dim pDummy As Boolean = False
                ' Any license level below 1 disables the command even in ArcMap; pDummy is only an
                ' argument slot, and nothing reads it afterwards.
                If LicenseLevel(pDummy) < 1 Then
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
    ''' Recomputed on every query from the license level alone, so the m_enabled value chosen in
    ''' OnCreate is not consulted here.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pDummy As Boolean = False
            If LicenseLevel(pDummy) < 1 Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument
            pMxDoc = CType(m_application.Document, IMxDocument)
            'Must be executed in the layout view
            If TypeOf (pMxDoc.ActivatedView) Is IPageLayout = False Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", _
                       MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pMxDoc.PageLayout, IGraphicsContainer)
            If pGraphicsContainer Is Nothing Then
                Exit Sub
            End If

            Dim strName As String = "Series Text"
            strName = MakeElementName(pGraphicsContainer, "Series Text")
            Dim pTextElement As ITextElement
            pTextElement = New TextElement
            Dim pFont As stdole.IFontDisp
            pFont = New stdole.StdFont
            pFont.Size = 12
            pFont.Name = "Helvetica"
            Dim pColor As IColor
            pColor = New RgbColor
            ' RGB(0, 0, 0) evaluates to 0, so the symbol colour is black.
            pColor.RGB = System.Convert.ToUInt32(RGB(0, 0, 0))
            Dim pTextSymbol As ITextSymbol
            pTextSymbol = New TextSymbol
            pTextSymbol.Font = pFont
            pTextSymbol.Color = pColor
            ' Str prefixes a space to non-negative numbers, so a size of 12 gives "Helvetica  12"
            ' with two spaces; the element text set below is a separate value.
            pTextSymbol.Text = pFont.Name & " " & Str(pTextSymbol.Size)
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

            pTextElement.Symbol = pTextSymbol
            pTextElement.Text = "Page 1"
            Dim pElement As IElement
            pElement = pTextElement

            'Add SelriNex prop set
            Dim pPropSet As IPropertySet
            pPropSet = New PropertySet
            pPropSet = m_pSeriesTextManager.MakeSeriesTextProperties
            m_pSeriesTextManager.AddSeriesTextProperties(pTextElement, pPropSet)

            'Verify
            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) = False Then
                ' Err.Raise surfaces as an exception caught by the Catch below; because it fires
                ' before AddElement, a failed check leaves the layout unchanged.
                Err.Raise(vbObjectError + 1, "NewSeriesText.Click", "Error attempting to set series properties.")
            End If

            Dim pArea As IArea
            ' FittedBounds is the extent currently fitted to the screen, so its centroid drops the
            ' text in the middle of what the user sees.
            pArea = pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds
            Dim pPnt As IPoint
            pPnt = pArea.Centroid
            pElement.Geometry = pPnt

            Dim pElementProps As IElementProperties
            pElementProps = pElement
            pElementProps.Name = strName

            ' The element already has its geometry, name and properties when it enters the
            ' container; the 0 is the z-order argument.
            pGraphicsContainer.AddElement(pTextElement, 0)

            Dim pSelGrap As IGraphicsContainerSelect
            pSelGrap = CType(pGraphicsContainer, IGraphicsContainerSelect)
            pSelGrap.UnselectAllElements()
            pSelGrap.SelectElement(pTextElement)

            Dim pActive As IActiveView
            pActive = pMxDoc.ActiveView
            ' Redraws only the graphics phase around the new element rather than the whole view.
            pActive.PartialRefresh(esriViewDrawPhase.esriViewGraphics, pTextElement, Nothing)

            'Switch to selection tool
            Dim pUID As IUID = New UIDClass()
            Dim pCmdItem As ICommandItem
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            ' Searches the document's command bars for the UID above; if no match is found, the
            ' current tool stays as it was.
            pCmdItem = m_application.Document.CommandBars.Find(pUID, False, False)
            ' set this current command as the new current tool
            If Not (pCmdItem Is Nothing) Then
                m_application.CurrentTool = pCmdItem
            End If
        Catch ex As Exception
            ' Reports any failure from the steps above, including the raised verification error,
            ' with the exception attached.
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog( _
               "An error has occured while attempting to add a new series text element to the page." & vbCrLf, _
               , , ex, , , )
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
