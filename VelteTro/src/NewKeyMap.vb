' Adds an ArcMap command that inserts a series key data frame into a book layout's page. OnCreate
' stores the application hook and creates the layouts manager and the series key manager; OnClick
' needs all three. Both OnCreate and Enabled require at least an arceditor license. OnClick first
' checks that the layouts manager reports a SectionTemplate active type and that Layout View is
' showing. It then builds a map frame holding a new map, has the key manager tag and verify it,
' and places a 5-by-5 frame at the centre of the visible page. Finally it selects the frame, makes
' its map the focus map, refreshes the view and table of contents, and switches tools.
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

<ProgId("VelteTro.NewKeyMap"), ComClass("796FAA16-0F5B-4796-A9DC-E51BDD91EBD3", "625CA5B4-04D4-4C25-9394-E7AF68E7658B", "A311B0BC-FDA1-4B21-8FBC-089B967B4D62")> _
Public NotInheritable Class NewKeyMap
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
    ''' These must stay identical to the GUIDs in the ComClass attribute on the class.
    ''' </summary>
    Public Const ClassId As String = "796FAA16-0F5B-4796-A9DC-E51BDD91EBD3"
    Public Const InterfaceId As String = "625CA5B4-04D4-4C25-9394-E7AF68E7658B"
    Public Const EventsId As String = "A311B0BC-FDA1-4B21-8FBC-089B967B4D62"
#End Region

    Private m_application As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' Supplies ActiveType, the kind of layout currently active, which OnClick checks before doing
    ''' anything.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
    ''' <summary>
    ''' Attaches the series key properties to the new frame and confirms they took.
    ''' </summary>
    Private m_pSeriesKeyManager As FENDEVEXKey.FENDEVEXSeriesKeyManager

    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools" 'localizable text 
        m_caption = "Series Key Frame" 'localizable text 
        m_message = "Insert Series Key Frame" 'localizable text
        m_toolTip = "Insert Series Key Frame" 'localizable text 
        m_name = "SelriNex_NewSeriesKeyFrame" 'unique id, non-localizable 

        Try
            ' Uses the same bitmap resource name as the locator frame command.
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
            m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim b As Boolean = False

                ' Below arceditor the command starts disabled, and a non-ArcMap host is always
                ' disabled.
                If LicenseLevel(b) < ArcinfoLicenses.arceditor Then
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
    ''' This is recomputed from the license level on every poll, independent of m_enabled.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim b As Boolean = False

            If LicenseLevel(b) < ArcinfoLicenses.arceditor Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pMxDoc As IMxDocument
            pMxDoc = m_application.Document

            ' Any active type other than the exact string "SectionTemplate" stops the command with
            ' a warning.
            If Not m_pTOCLayoutsManager.ActiveType = "SectionTemplate" Then
                MsgBox("To use this command the Active Layout must be in a Book Layout!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Must Be In Book Layouts")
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
            ' Two maps are created in turn. The frame and pLayoutMap end up holding only the
            ' second, named from "New Series Key Frame", and that map becomes the focus map below.
            pLayoutMap = New MapClass
            pLayoutMap.Name = MakeDataFrameName(pMxDoc, "New Series Locator Frame")
            pLCFrame.Map = pLayoutMap
            pLayoutMap = New MapClass
            pLayoutMap.Name = MakeDataFrameName(pMxDoc, "New Series Key Frame")
            pLCFrame.Map = pLayoutMap
            pElement = pLCFrame

            pPropertySet = New PropertySet
            pPropertySet = m_pSeriesKeyManager.MakeKeyProperties()
            m_pSeriesKeyManager.AddKeyProperties(pLCFrame, pPropertySet)
            ' If the key properties are missing, this raises vbObjectError + 513. The frame has
            ' not been added to the page yet, so nothing is left behind.
            If m_pSeriesKeyManager.IsSeriesKeyFrame(pLCFrame) = False Then Err.Raise(vbObjectError + 513, "NewSeriesKeyMap.Click", "Error attempting to set series properties.")

            pEnv = New Envelope

            ' The 5-by-5 envelope in page units is moved so its centre is the visible area's
            ' centroid. For example, a centroid of (4.25, 5.5) gives corners (1.75, 3) and (6.75,
            ' 8).
            pEnv.PutCoords(0, 0, 5, 5)
            pArea = pMxDoc.ActivatedView.ScreenDisplay.DisplayTransformation.FittedBounds
            pEnv.CenterAt(pArea.Centroid)
            pElement.Geometry = pEnv

            pGC.AddElement(pLCFrame, 0)

            Dim pGCS As IGraphicsContainerSelect

            pGCS = pGC
            pGCS.UnselectAllElements()
            pGCS.SelectElement(pLCFrame)

            pActiveView = pMxDoc.ActiveView
            ' In a page layout the new map becomes the layout's focus map; otherwise the map
            ' itself becomes the active view.
            If TypeOf pActiveView Is IPageLayout Then
                pActiveView.FocusMap = pLayoutMap
            Else
                pMxDoc.ActiveView = pLayoutMap
            End If

            ' A full refresh is used here, unlike a partial one, because a new data frame and a
            ' new focus map change the whole layout.
            pActiveView.Refresh()

            ' Refreshes the table of contents so the new data frame is listed.
            pMxDoc.CurrentContentsView.Refresh(0)

            Dim pUID As IUID
            pUID = New UID
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            Dim pCommand As ICommandItem
            pCommand = m_application.Document.CommandBars.Find(pUID, False, False)
            If Not pCommand Is Nothing Then
                m_application.CurrentTool = pCommand
            End If


        Catch ex As Exception
            ' Any failure above is reported in this dialog rather than propagated to ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to add a new series key frame to the page." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' An empty getter returns the Boolean default, False.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

End Class
