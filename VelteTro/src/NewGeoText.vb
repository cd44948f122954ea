' Adds an ArcMap command that places a new geo-text element on the page layout. The constructor
' fills in the command's toolbar text and bitmap. OnCreate stores the application hook and creates
' the geo-text manager, so it must run before OnClick, which depends on both. Enabled gates the
' command on license level. OnClick requires Layout View. It builds a black 12-point centred text
' element, has the manager attach and verify geo-text properties, drops the element at the centre
' of the visible page area, selects it and switches the current tool.
Imports System.Windows.Forms
Imports System.Drawing
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports FENDEVEXExceptionHandler


<ComClass("D24FA154-9D61-4AF4-B328-B0C09D454029", "07C88D3E-B390-4C85-84E5-655F69ED0AAF", "C5B68878-0F92-4F3D-87AF-DB835C4A1A05")> _
<ProgId("VelteTro.NewGeoText")> _
Public NotInheritable Class NewGeoText
    Inherits BaseCommand

#Region "COM Registration Function(s)"

    ''' <summary>
    ''' COM calls this when the assembly is registered. It passes the type on so the command is
    ''' entered in the ArcMap commands category.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ArcGISCategoryRegistration(registerType)
    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces are format escapes for literal braces, so the key reads
        ' HKEY_CLASSES_ROOT\CLSID\{guid} for this class's GUID.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region

#Region "Class Constants"
    ''' <summary>
    ''' These constants must match the ComClass attribute values above, or registration and
    ''' the interface IDs fall out of step.
    ''' </summary>
    Public Const ClassId As String = "D24FA154-9D61-4AF4-B328-B0C09D454029"
    Public Const InterfaceId As String = "07C88D3E-B390-4C85-84E5-655F69ED0AAF"
    Public Const EventsId As String = "C5B68878-0F92-4F3D-87AF-DB835C4A1A05"
#End Region

    ''' <summary>
    ''' Set only in OnCreate, and used by OnClick to reach the document, command bars and current
    ''' tool.
    ''' </summary>
    Private m_application As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' Attaches and checks the geo-text properties that mark the new element as geo-text rather
    ''' than plain text.
    ''' </summary>
    Private m_pGeoTextManager As FENDEVEXGeoText.FENDEVEXGeoTextManager

    ''' <summary>
    ''' A failure to load the embedded bitmap resource is only traced, so the command is still
    ''' built, without an icon.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools" 'localizable text 
        m_caption = "Geo-Text" 'localizable text 
        m_message = "Insert New Geo-Text - Geo-text changes as map changes" 'localizable text
        m_toolTip = "New Geo-Text" 'localizable text 
        m_name = "SelriNex_NewGeoText" 'unique id, non-localizable 

        Try
            Dim bitmapResourceName As String = "NewGeoText.bmp"
            m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' When hook is Nothing, neither field is set and m_enabled keeps its BaseCommand value.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = hook

            ' Disable if it is not ArcMap
            m_pGeoTextManager = New FENDEVEXGeoText.FENDEVEXGeoTextManager


            If TypeOf hook Is IMxApplication Then
                Dim b As Boolean = False

                ' Below the arcinfo license level the command starts disabled. A non-ArcMap host
                ' is disabled whatever the license.
                If LicenseLevel(b) < ArcinfoLicenses.arcinfo Then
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
    ''' The framework polls this, and it recomputes from the license level alone. It does not read
    ''' m_enabled or the host type.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim b As Boolean = False

            If LicenseLevel(b) < ArcinfoLicenses.arcinfo Then
                Return False
            End If

            Return True

        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument
            pMxDoc = m_application.Document

            ' In Data View the user gets a warning and nothing is added or changed.
            If TypeOf pMxDoc.ActivatedView Is IPageLayout = False Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Layout View Only")
                Exit Sub
            End If


            Dim pPropertySet As IPropertySet
            Dim pElement As IElement
            Dim pElementProperties As IElementProperties
            Dim pAPoint As IPoint
            Dim pArea As IArea
            Dim pFontDisp As stdole.IFontDisp
            Dim pSym As ITextSymbol
            Dim pColor As IColor


            Dim pGC As IGraphicsContainer
            pGC = pMxDoc.PageLayout
            If pGC Is Nothing Then Exit Sub
            Dim elementName As String = "Geo-Text"
            ' The name is derived from the elements already in the page layout's container,
            ' starting from the base "Geo-Text".
            elementName = MakeElementName(pGC, "Geo-Text")

            Dim pNewText As ITextElement
            pNewText = New TextElement
            pFontDisp = New stdole.StdFont
            pFontDisp.Size = 12
            pFontDisp.Name = "Helvetica"
            pColor = New RgbColor
            ' RGB(0, 0, 0) is 0, converted to the unsigned value the IColor.RGB property takes,
            ' giving black.
            pColor.RGB = Convert.ToUInt32(RGB(0, 0, 0))
            pSym = New TextSymbol
            pSym.Font = pFontDisp
            pSym.Color = pColor
            pSym.Text = pFontDisp.Name & " " & Str(pSym.Size)
            pSym.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            pSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            pNewText.Symbol = pSym
            pNewText.Text = "Geo-Text"

            pElement = pNewText

            pPropertySet = New PropertySet
            ' The manager supplies the property set that AddGeoTextProperties then attaches to the
            ' element.
            pPropertySet = m_pGeoTextManager.MakeGeoTextProperties()
            m_pGeoTextManager.AddGeoTextProperties(pNewText, pPropertySet)
            ' If the properties did not take, this raises error vbObjectError + 513. The Catch
            ' below reports it like any other failure, before anything is added to the page.
            If m_pGeoTextManager.IsGeoTextElement(pNewText) = False Then Err.Raise(vbObjectError + 513, "NewGeoText.Click", "Error attempting to set geo-text properties.")

            ' The geometry is the centroid of the area currently fitted on screen, so the text
            ' lands in the middle of what the user sees.
            pArea = pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds
            pAPoint = pArea.Centroid
            pElement.Geometry = pAPoint
            pElementProperties = pElement
            pElementProperties.Name = elementName

            ' Adds the element with z-order 0.
            pGC.AddElement(pNewText, 0)

            Dim pGCS As IGraphicsContainerSelect

            pGCS = pGC
            ' The existing selection is cleared first, so only the new element ends up selected.
            pGCS.UnselectAllElements()
            pGCS.SelectElement(pNewText)

            Dim pActiveView As IActiveView
            pActiveView = pMxDoc.ActiveView
            ' Redraws only the graphics phase around the new element, not the whole layout.
            pActiveView.PartialRefresh(esriViewDrawPhase.esriViewGraphics, pNewText, Nothing)

            Dim pUID As IUID
            pUID = New UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            Dim pCommand As ICommandItem
            ' Searches the command bars for the command with this UID. If none is found, the
            ' current tool stays as it was.
            pCommand = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCommand Is Nothing Then
                m_application.CurrentTool = pCommand
            End If

        Catch ex As Exception

            ' Every exception, including the one raised after the property check, ends here as a
            ' dialog, and the method returns normally.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to add a new geo-text element to the page." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub

    ''' <summary>
    ''' The getter has no body, so it returns False and the command never shows as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

End Class
