' Adds a series index frame to the page layout of a book layout as a toolbar command. OnCreate
' stores the hook and creates two managers: one reports which kind of layout is active, and the
' other builds and checks series index properties. OnClick first requires the active layout type
' to be "SectionTemplate" and then requires the layout view. It builds a group around an invisible
' 5 by 5 rectangle centred on the visible page, tags the group as a series index, adds and selects
' it, and switches the current tool by UID. Enabled gates everything on the license level.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses

Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.OutputUI

Imports FENDEVEXExceptionHandler
Imports DormeNia
Imports EvnoLor

''' <summary>
''' COM-visible command whose registered identity comes from the three GUID constants below.
''' </summary>
<ComClass(NewSeriesIndex.ClassId, NewSeriesIndex.InterfaceId, NewSeriesIndex.EventsId), _
 ProgId("VelteTro.NewSeriesIndex")> _
Public NotInheritable Class NewSeriesIndex
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "854F6813-BC85-4C2F-B98D-E1C7874C9456"
    Public Const InterfaceId As String = "3CE894C0-0F93-4642-81B5-95B7B85FCE8B"
    Public Const EventsId As String = "62B92B3A-FCEC-400D-A12C-51ACC6B17D6C"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Called during COM registration; passes the type on so its CLSID is filed in the ArcMap
    ''' commands category.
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

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces are format escapes, so a GUID g yields HKEY_CLASSES_ROOT\CLSID\{g}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Set in OnCreate and read by OnClick for the document, the command bars and the current tool.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' Queried by OnClick for the active layout type before anything is built.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNiaManager
    ''' <summary>
    ''' Creates, attaches and verifies the series index properties on the new group.
    ''' </summary>
    Private m_pSeriesIndexManager As EvnoLorManager

    Public Sub New()
        MyBase.New()

        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "Series Index"
        MyBase.m_message = "Insert New Series Index - Series Index lists the location of features in a map series"
        MyBase.m_toolTip = "Insert Series Index"
        MyBase.m_name = "SelriNex_NewSeriesIndex"

        ' A missing embedded bitmap is only traced, so the command still loads without an icon.
        Try
            Dim bmpFileName As String = "NewSeriesIndex.bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bmpFileName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' The cast throws if the hook does not implement IApplication. m_enabled ends True only for an
    ''' IMxApplication hook with a license level of at least 2. A Nothing hook leaves all three
    ''' fields unset.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)
            m_pTOCLayoutsManager = New DormeNiaManager
            m_pSeriesIndexManager = New EvnoLorManager

            If TypeOf hook Is IMxApplication Then
                Dim bOutsideLicense As Boolean = False
                If Common_Functions.LicenseLevel(bOutsideLicense) >= 2 Then
                    MyBase.m_enabled = True
                Else
                    MyBase.m_enabled = False
                End If
            Else
                MyBase.m_enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rechecks the license level on each query with the threshold of 2, independently of
    ''' m_enabled.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bOutsideLicense As Boolean = False
            If Common_Functions.LicenseLevel(bOutsideLicense) >= 2 Then
                Enabled = True
                Exit Property
            Else
                Enabled = False
            End If
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument
            pMxDoc = CType(m_application.Document, IMxDocument)

            ' The layout type is checked before the view. Any type other than "SectionTemplate"
            ' stops the command with a message, even when the layout view is showing.
            If Not m_pTOCLayoutsManager.ActiveType = "SectionTemplate" Then
                MsgBox("To use this command the Active Layout must be in a Book Layout!", MsgBoxStyle.Exclamation, "Must Be In Book Layouts")
                Exit Sub
            End If

            ' Only the layout view can host the frame; in data view nothing is created.
            If Not TypeOf pMxDoc.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame " & _
                    "on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = CType(pMxDoc.PageLayout, IGraphicsContainer)

            If pGraphicsContainer Is Nothing Then Exit Sub

            Dim sTempTextName As String
            ' The name is derived from the layout's graphics container and the base label, and is
            ' later given to the group.
            sTempTextName = General_Functions.MakeElementName(pGraphicsContainer, "Series Index")

            'Create the rectangular area
            Dim pArea As IArea
            ' The centroid of the visible page area becomes the centre of the new frame.
            pArea = CType(pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds, IArea)
            Dim pPoint As IPoint
            pPoint = pArea.Centroid
            Dim pGroupElement As IGroupElement
            pGroupElement = New GroupElement
            Dim pRectangle As IFillShapeElement
            pRectangle = New RectangleElement

            Dim pColor As IColor

            pColor = New RgbColor
            ' NullColor empties the black colour, so neither this fill nor the outline below
            ' draws; the rectangle only gives the group its bounds.
            pColor.RGB = CType(RGB(0, 0, 0), UInt32)
            pColor.NullColor = True

            Dim pFillSymbol As IFillSymbol
            pFillSymbol = New SimpleFillSymbol
            pFillSymbol.Color = pColor

            Dim pLineSymbol As ILineSymbol
            pLineSymbol = New SimpleLineSymbol

            Dim pOutlineColor As IColor
            pOutlineColor = New RgbColor
            pOutlineColor.RGB = CType(RGB(0, 0, 0), UInt32)
            pOutlineColor.NullColor = True
            pLineSymbol.Color = pOutlineColor
            pFillSymbol.Outline = pLineSymbol
            pRectangle.Symbol = pFillSymbol

            Dim pElement As IElement
            pElement = CType(pRectangle, IElement)

            Dim pEnv As IEnvelope
            pEnv = New Envelope
            ' A 5 by 5 box in page units is recentred on the centroid. For a centroid at 4.25,5.5
            ' it spans 1.75 to 6.75 across and 3 to 8 up.
            pEnv.PutCoords(0, 0, 5, 5)
            pEnv.CenterAt(pPoint)
            pElement.Geometry = pEnv
            Dim pElemProps As IElementProperties
            pElemProps = CType(pElement, IElementProperties)
            pElemProps.Name = "MLCFRAMEENVELOPE"
            Dim pBounds As IBoundsProperties
            pBounds = CType(pElement, IBoundsProperties)
            ' With the aspect ratio unfixed here and on the group, the frame can be stretched in
            ' one direction only.
            pBounds.FixedAspectRatio = False

            pGroupElement.AddElement(pElement)
            pElemProps = CType(pGroupElement, IElementProperties)
            pElemProps.Name = sTempTextName
            pElemProps.AutoTransform = False

            pBounds = CType(pGroupElement, IBoundsProperties)
            pBounds.FixedAspectRatio = False
            Dim pFrameElement As IFrameElement

            pFrameElement = CType(pGroupElement, IFrameElement)
            ' The group is cast to a frame element so that draft mode can be set on it.
            pFrameElement.DraftMode = True
            Dim pPropertySet As IPropertySet
            pPropertySet = New PropertySet
            ' The manager's set replaces the one created above and is attached to the group. A
            ' failed check raises an error that skips to the Catch, so an untagged group never
            ' reaches the layout.
            pPropertySet = m_pSeriesIndexManager.MakeSeriesIndexProperties()
            m_pSeriesIndexManager.AddSeriesIndexProperties(pGroupElement, pPropertySet)
            If Not m_pSeriesIndexManager.IsSeriesIndexElement(pGroupElement) Then
                Err.Raise(vbObjectError + 1, "NewSeriesText.Click", "Error attempting to set series properties.")
            End If
            pGraphicsContainer.AddElement(CType(pGroupElement, IElement), 0)

            Dim pGCS As IGraphicsContainerSelect
            pGCS = CType(pGraphicsContainer, IGraphicsContainerSelect)
            ' Clearing the selection first leaves only the new group selected.
            pGCS.UnselectAllElements()

            pGCS.SelectElement(CType(pGroupElement, IElement))

            Dim pActiveView As IActiveView
            pActiveView = pMxDoc.ActiveView
            ' Redraws only the graphics phase around the new group.
            pActiveView.PartialRefresh(esriViewDrawPhase.esriViewGraphics, pGroupElement, Nothing)
            Dim pUID As IUID
            pUID = New UID
            ' This UID is looked up on the document's command bars; if it is found, that command
            ' becomes the current tool.
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            Dim pCommand As ICommandItem
            pCommand = m_application.Document.CommandBars.Find(pUID, False, False)

            ' Set the current tool in ArcMap to the command
            If Not pCommand Is Nothing Then
                m_application.CurrentTool = pCommand
            End If

        Catch ex As Exception
            ' Every failure above, including the raised property error, is reported here through
            ' the shared exception dialog.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to add a new page index to the page." & vbCrLf, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property
End Class
