' Adds an ArcMap command that inserts a dynamic legend placeholder on the page layout. The
' placeholder is a group element holding an invisible 5 by 5 rectangle centred on the visible page
' area and carrying custom properties made by the dynamic legend manager. OnCreate keeps the
' application hook and creates that manager, and OnClick depends on both, so OnCreate has to run
' first. The command is available only at the enterprise license level, tested in OnCreate and
' again whenever Enabled is read. Once added, the group becomes the sole selection, only its area
' is redrawn, and the current tool is switched to a command looked up by UID.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Output

<ComClass(NewDynamicLegend.ClassId, NewDynamicLegend.InterfaceId, NewDynamicLegend.EventsId), _
 ProgId("VelteTro.NewDynamicLegend")> _
Public NotInheritable Class NewDynamicLegend
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' These GUIDs feed ComClass and the registry keys; editing any of them makes the host see a
    ''' different COM class.
    ''' </summary>
    Public Const ClassId As String = "F4A5238A-5E14-4D34-B780-8F445289BDC5"
    Public Const InterfaceId As String = "6A2B6900-C031-4C48-A0C9-20A3807CACE7"
    Public Const EventsId As String = "2663FA99-547A-4324-B148-DE612701772A"
#End Region

    ''' <summary>
    ''' Set from the hook in OnCreate; OnClick goes through it for the document, the command bars
    ''' and the current tool.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' Made in OnCreate; OnClick calls it to create, attach and then confirm the property set that
    ''' identifies a dynamic legend element.
    ''' </summary>
    Private m_pDynamicLegendManager As FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Called at COM registration of the assembly to list the class in the ArcMap commands
    ''' category; ComVisible False hides the method from COM clients.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call

    End Sub

    ''' <summary>
    ''' Undoes RegisterFunction by removing the category entry at unregistration.
    ''' </summary>
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call

    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces around {0} produce literal braces, e.g.
        ' HKEY_CLASSES_ROOT\CLSID\{f4a5238a-5e14-4d34-b780-8f445289bdc5} for this class.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(regKey)

    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Fills in the texts and identifiers the host displays for the command in its UI.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools"
        m_caption = "Dynamic Legend"
        m_message = "Insert New Dynamic Legend - Dynamic Legend shows legend items within visible map extent"
        m_toolTip = "Insert Dynamic Legend"
        m_name = "SelriNex_NewDynamicLegend"

        Try
            ' Read from an embedded resource scoped by this type's namespace; a missing resource
            ' is only written to the trace, leaving m_bitmap empty.
            Dim bitmapResourceName As String = "NewDynamicLegend.bmp"
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As System.Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' A null hook leaves m_application and the manager unset, so OnClick would later throw on
        ' m_application and show its error dialog.
        If hook Is Nothing Then Exit Sub
        m_application = hook
        m_pDynamicLegendManager = New FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager()
        ' Disable if it is not ArcMap
        If TypeOf hook Is IMxApplication Then
            Dim bLayoutRights As Boolean = False
            ' Requires LicenseLevel to report eSelriNexEnterprise or higher, a stricter bar than a
            ' professional level; any host that is not ArcMap stays disabled.
            If Common_Functions.LicenseLevel(bLayoutRights) < SelriNexEnum.eSelriNexEnterprise Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Evaluated afresh on each read from the license level alone; m_enabled and the host check
    ''' done in OnCreate play no part here.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bLayoutRights As Boolean = False
            If Common_Functions.LicenseLevel(bLayoutRights) < SelriNexEnum.eSelriNexEnterprise Then
                Return False
            Else
                Return True
            End If


        End Get
    End Property

    ''' <summary>
    ''' All parts of the element are assembled and tagged before it touches the layout, so an error
    ''' up to AddElement leaves the page as it was and is reported by the catch block.
    ''' </summary>
    Public Overrides Sub OnClick()
        Dim pMxDocument As IMxDocument
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pMapSize As IArea
        Dim pCenterPoint As IPoint
        Dim pGroupElement As IGroupElement
        Dim pColor As IColor
        Dim pFillSymbol As IFillSymbol
        Dim pLineSymbol As ILineSymbol
        Dim pColor2 As IColor
        Dim pEnvelope As IEnvelope
        Dim pElementProperties As IElementProperties
        Dim pFillShape As IFillShapeElement
        Dim pBoundsProperties As IBoundsProperties
        Dim pFrameElement As IFrameElement
        Dim pPropertySet As IPropertySet
        Dim sName As String
        Dim pItem As ICommandItem
        Dim pUID As IUID
        Dim pGraphicsContainerSelect As IGraphicsContainerSelect
        Dim pActiveView As IActiveView


        'Trap any errors that may have been missed
        Try
            pMxDocument = m_application.Document

            ' A data view activates a map rather than a page layout, so only layout view gets past
            ' this check.
            If Not TypeOf pMxDocument.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            pGraphicsContainer = pMxDocument.PageLayout
            If pGraphicsContainer Is Nothing Then
                Exit Sub
            End If

            'no need to call validate name if the group is created from scratch
            sName = General_Functions.MakeElementName(pGraphicsContainer, "Dynamic Legend")

            ' The centroid of FittedBounds is the centre of the currently visible part of the
            ' page, not the page centre.
            pMapSize = pMxDocument.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds
            pCenterPoint = pMapSize.Centroid

            'Make a new group element
            pGroupElement = New GroupElement

            'Make a new Rectangle Element
            'Multiple elements are contained in a group element in order to create an outline or halo.
            pFillShape = New RectangleElement
            pColor = New RgbColor
            pColor.RGB = RGB(0, 0, 0)
            ' Flagged as a null color so the fill is not drawn, even though RGB holds black.
            pColor.NullColor = True
            pFillSymbol = New SimpleFillSymbol
            pFillSymbol.Color = pColor

            'Make a simple line symbol so that a black outline can be preserved for the maps on export.
            pLineSymbol = New SimpleLineSymbol
            pColor2 = New RgbColor
            pColor2.RGB = RGB(0, 0, 0)
            ' The outline color is also null, leaving the rectangle with no visible fill or
            ' border.
            pColor2.NullColor = True
            pLineSymbol.Color = pColor2
            pFillSymbol.Outline = pLineSymbol

            pFillShape.Symbol = pFillSymbol
            'Get the IElement interface from the rectangle element so a geometry can be set.
            pElement = pFillShape

            'Set the geometry of the rectangle element
            pEnvelope = New Envelope
            ' Envelope of 5 by 5 page units recentred on the visible centroid; e.g. a centroid of
            ' (4, 3) yields a rectangle from 1.5..6.5 by 0.5..5.5.
            pEnvelope.PutCoords(0, 0, 5, 5)
            pEnvelope.CenterAt(pCenterPoint)
            pElement.Geometry = pEnvelope

            pElementProperties = pElement
            ' Constant name given to the inner rectangle, distinct from the generated name set on
            ' the group.
            pElementProperties.Name = "MLCFRAMEENVELOPE"
            pBoundsProperties = pElement
            pBoundsProperties.FixedAspectRatio = False

            pGroupElement.AddElement(pElement)

            'fix the aspect ratio
            pElementProperties = pGroupElement
            'Id does not become the custom property unless the name is already unique
            pElementProperties.Name = sName
            pElementProperties.AutoTransform = False
            pBoundsProperties = pGroupElement
            ' FixedAspectRatio is turned off on both the rectangle and the group so the legend
            ' area can be resized freely in each direction.
            pBoundsProperties.FixedAspectRatio = False

            pFrameElement = pGroupElement
            pFrameElement.DraftMode = True
            'set the custom properties for the Dynamic Legend.
            pPropertySet = New PropertySet
            pPropertySet = m_pDynamicLegendManager.MakeDynamicLegendProperties
            m_pDynamicLegendManager.AddDynamicLegendProperties(pGroupElement, pPropertySet)
            ' If the manager does not recognise the tagged group, Err.Raise throws and control
            ' passes to the catch, so nothing is added to the page.
            If m_pDynamicLegendManager.IsDynamicLegendElement(pGroupElement) = False Then
                Err.Raise(vbObjectError + 513, "NewPageText.Click", "Error attempting to set Dynamic Legend properties.")
            End If

            'Add the new frame to the display
            pGraphicsContainer.AddElement(pGroupElement, 0)
            ' Clearing the selection before selecting leaves the new legend as the only selected
            ' element.
            pGraphicsContainerSelect = pGraphicsContainer
            pGraphicsContainerSelect.UnselectAllElements()
            pGraphicsContainerSelect.SelectElement(pGroupElement)

            'Refresh the display
            pActiveView = pMxDocument.ActiveView
            ' Limits the redraw to the graphics phase over the new element's extent.
            pActiveView.PartialRefresh(esriViewDrawPhase.esriViewGraphics, pGroupElement, Nothing)

            '//Change to Select Mode
            pUID = New UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            ' When Find returns Nothing for this UID, the current tool is left unchanged.
            pItem = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pItem Is Nothing Then
                m_application.CurrentTool = pItem
            End If


        Catch er As System.Exception
            ' A single OK-only dialog reports any exception raised in the block, including the
            ' property-check failure; the exception does not propagate to the host.
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to add a new Dynamic Legend to the page." & vbCrLf, "", "", er, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

End Class
