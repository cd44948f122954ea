' Adds an ArcMap command that inserts a series locator data frame into the page layout. It works
' in any layout type the layouts manager reports other than PageLayout. OnCreate stores the
' application hook and creates the layouts manager and the locator manager that OnClick uses. Both
' OnCreate and Enabled require at least an arcview license. OnClick builds a map frame with a new
' named map, has the locator manager tag and verify it, and places a 5-by-5 frame centred on the
' visible page. It then selects the frame, makes its map the focus map, refreshes the view and
' contents, and switches tools.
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

<ProgId("VelteTro.NewLocatorMap"), ComClass("CA969DE8-D69C-47BB-AFDA-FFAD2877F164", "85326FB6-A0C5-4032-88FA-D29720A673E1", "9070CFE5-8339-4655-B41C-33FB0BC2CCCE")> _
Public NotInheritable Class NewLocatorMap
    Inherits BaseCommand

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ArcGISCategoryRegistration(registerType)
    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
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
    ''' These repeat the ComClass GUIDs and must be kept in step with them.
    ''' </summary>
    Public Const ClassId As String = "CA969DE8-D69C-47BB-AFDA-FFAD2877F164"
    Public Const InterfaceId As String = "85326FB6-A0C5-4032-88FA-D29720A673E1"
    Public Const EventsId As String = "9070CFE5-8339-4655-B41C-33FB0BC2CCCE"
#End Region

    Private m_application As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' Reports ActiveType, which OnClick uses to reject the plain page layout.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
    ''' <summary>
    ''' Attaches the locator properties that mark the new frame as a series locator and confirms
    ''' them.
    ''' </summary>
    Private m_pSeriesLocatorManager As FENDEVEXLocator.FENDEVEXSeriesLocatorManager

    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools" 'localizable text 
        m_caption = "Series Locator Frame" 'localizable text 
        m_message = "Insert Series Locator Frame" 'localizable text
        m_toolTip = "Insert Series Locator Frame" 'localizable text 
        m_name = "SelriNex_NewSeriesLocatorFrame" 'unique id, non-localizable 

        Try
            Dim bitmapResourceName As String = "NewMapLocator.bmp"
            m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            m_application = hook

            m_pTOCLayoutsManager = New DormeNia.DormeNiaManager
            m_pSeriesLocatorManager = New FENDEVEXLocator.FENDEVEXSeriesLocatorManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim b As Boolean = False

                ' arcview is the threshold for this command. A license below it, or a non-ArcMap
                ' host, leaves it disabled.
                If LicenseLevel(b) < ArcinfoLicenses.arcview Then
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
    ''' This re-reads the license level on each poll and ignores m_enabled.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim b As Boolean = False

            If LicenseLevel(b) < ArcinfoLicenses.arcview Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument
            pMxDoc = m_application.Document

            ' Only the exact value "PageLayout" is refused. Every other active type passes on to
            ' the Layout View check.
            If m_pTOCLayoutsManager.ActiveType = "PageLayout" Then
                MsgBox("To use this command the Active Layout must be in Map Series Layouts or Book Layouts!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Page Layout is Active")
                Exit Sub
            End If

            If TypeOf pMxDoc.ActivatedView Is IPageLayout = False Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Layout View Only")
                Exit Sub
            End If

            Dim pLCFrame As IMapFrame
            Dim pPropertySet As IPropertySet
            Dim pActiveView As IActiveView
            Dim pElement As IElement
            Dim pEnv As IEnvelope
            Dim pArea As IArea

            Dim pGC As IGraphicsContainer
            pGC = pMxDoc.PageLayout
            If pGC Is Nothing Then Exit Sub

            pLCFrame = New MapFrame

            Dim pLayoutMap As IMap
            pLayoutMap = New MapClass
            ' The data frame name comes from the document and the base "New Series Locator Frame".
            pLayoutMap.Name = MakeDataFrameName(pMxDoc, "New Series Locator Frame")
            pLCFrame.Map = pLayoutMap
            pElement = pLCFrame

            pPropertySet = New PropertySet
            pPropertySet = m_pSeriesLocatorManager.MakeLocatorProperties()
            m_pSeriesLocatorManager.AddLocatorProperties(pLCFrame, pPropertySet)
            ' If the locator properties did not attach, this raises vbObjectError + 513 before the
            ' frame is placed. The Catch below then reports it.
            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pLCFrame) = False Then Err.Raise(vbObjectError + 513, "NewLocatorMap.Click", "Error attempting to set locator properties.")

            pEnv = New Envelope

            ' Sized 5 by 5 page units and then centred on the visible area. For example, a
            ' centroid of (4.25, 5.5) yields corners (1.75, 3) and (6.75, 8).
            pEnv.PutCoords(0, 0, 5, 5)
            pArea = pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds
            pEnv.CenterAt(pArea.Centroid)
            pElement.Geometry = pEnv

            ' The frame is added at z-order 0 and then becomes the only selected element.
            pGC.AddElement(pLCFrame, 0)

            Dim pGCS As IGraphicsContainerSelect

            pGCS = pGC
            pGCS.UnselectAllElements()
            pGCS.SelectElement(pLCFrame)

            pActiveView = pMxDoc.ActiveView
            ' With a page layout active, the new map becomes the layout's focus map; otherwise the
            ' map is made the active view.
            If TypeOf pActiveView Is IPageLayout Then
                pActiveView.FocusMap = pLayoutMap
            Else
                pMxDoc.ActiveView = pLayoutMap
            End If

            pActiveView.Refresh()

            ' Refreshes the table of contents so the new data frame shows there.
            pMxDoc.CurrentContentsView.Refresh(0)

            Dim pUID As IUID
            pUID = New UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            Dim pCommand As ICommandItem
            ' If no command bar item has this UID, the current tool is left unchanged.
            pCommand = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCommand Is Nothing Then
                m_application.CurrentTool = pCommand
            End If


        Catch ex As Exception
            ' Every error in OnClick is shown in this dialog, and the method then returns.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to add a new series locator frame to the page." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' With no body, the getter returns False.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

End Class
