Imports System.Drawing
Imports FENDEVEXExceptionHandler

<ComClass(CnvToSeriesMap.ClassId, CnvToSeriesMap.InterfaceId, CnvToSeriesMap.EventsId), _
 System.Runtime.InteropServices.ProgId("VelteTro.CnvToSeriesMap")> _
Public NotInheritable Class CnvToSeriesMap
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseCommand

    Public Const ClassId As String = "656090E1-7826-4735-B5F1-9AA53229C4A1"
    Public Const InterfaceId As String = "8FC8E548-FE37-405C-AB04-F5DA07DD2215"
    Public Const EventsId As String = "BB143C56-BEED-4C49-A10F-AA26B5E677B6"

    Private m_application As ESRI.ArcGIS.Framework.IApplication
    Private m_pTOCLayoutsManager As DormeNia.DormeNiaManager
    Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
    Private m_pSeriesLocatorManager As FENDEVEXLocator.FENDEVEXSeriesLocatorManager
    Private m_pSeriesKeyManager As FENDEVEXKey.FENDEVEXSeriesKeyManager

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
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(sKey)
    End Sub

    'Disassociates the appropriate attributes to prep for uninstall.
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(sKey)
    End Sub

    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools" 'localizable string
        m_caption = "Convert Data Frame To Map Series Frame"  'localizable string
        m_message = "Convert Data Frame To Map Series Frame" 'localizable string
        m_toolTip = "Convert Data Frame To Map Series Frame" 'localizable string
        m_name = "SelriNex_ConvertToMapSeriesFrame" 'unique id. ActionID
        Try
            Dim strImageResourceName As String = "ConvertMapSeries.bmp"

            m_bitmap = New Bitmap(Me.GetType, strImageResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        If Not hook Is Nothing Then
            m_application = CType(hook, ESRI.ArcGIS.Framework.IApplication)
            m_pTOCLayoutsManager = New DormeNia.DormeNiaManager
            m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
            m_pSeriesLocatorManager = New FENDEVEXLocator.FENDEVEXSeriesLocatorManager
            m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager


            'Disable if it is not ArcMap
            If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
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

            If m_pTOCLayoutsManager.ActiveType = "PageLayout" Then
                MsgBox("To use this command the Active Layout must be in Map Series Layouts or Book Layouts!", _
                            MsgBoxStyle.Exclamation, "Page Layout is Active")
                Exit Sub
            End If

            If Not TypeOf pCurrentDoc.ActivatedView Is ESRI.ArcGIS.Carto.IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame " & _
                            "on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
                Exit Sub
            End If

            Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer
            pGraphicsContainer = pCurrentDoc.PageLayout
            If pGraphicsContainer Is Nothing Then Exit Sub
            Dim pDE As ESRI.ArcGIS.Carto.IGraphicsContainerSelect
            pDE = pGraphicsContainer

            If pDE.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", _
                            MsgBoxStyle.Exclamation, "Select an Element")
                Exit Sub
            End If

            Dim pElement As ESRI.ArcGIS.Carto.IElement
            pElement = pDE.SelectedElement(0)
            If Not TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", _
                            MsgBoxStyle.Exclamation, "Select an Data Frame")
                Exit Sub
            End If


            Dim sMsg As String = ""

            Dim pDF As ESRI.ArcGIS.Carto.IMapFrame
            pDF = pElement

            If m_pMapSeriesManager.IsMapSeriesFrame(pDF) Then
                sMsg = "Data frame already has map series properties!" & vbNewLine & _
                    "Converting to Map Series Frame will clear all existing Map Series Properties!" & vbNewLine & vbNewLine
            End If

            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pDF) Then
                sMsg = sMsg & "Data frame has map series locator properties!" & vbNewLine & _
                    "Converting to Map Series Frame will clear all existing Series Locator Properties!" & vbNewLine & vbNewLine
            End If

            If m_pSeriesKeyManager.IsSeriesKeyFrame(pDF) Then
                sMsg = sMsg & "Data frame has series key map properties!" & vbNewLine & _
                    "Converting to Map Series Frame will clear all existing Series Key Properties!" & vbNewLine & vbNewLine
            End If

            sMsg = sMsg & "Convert selected Data Frame to Map Series Frame?"
            Dim pUserRet As Object
            pUserRet = MsgBox(sMsg, MsgBoxStyle.YesNo, "Convert Data Frame?")
            If pUserRet = MsgBoxResult.No Then
                Exit Sub
            End If

            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pDF) Then
                m_pSeriesLocatorManager.RemoveLocatorProperties(pDF)
            End If

            If m_pSeriesKeyManager.IsSeriesKeyFrame(pDF) Then
                m_pSeriesKeyManager.RemoveKeyProperties(pDF)
            End If

            Dim pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
            pPropSet = m_pMapSeriesManager.MakeSeriesProperties

            m_pMapSeriesManager.AddSeriesProperties(pDF, pPropSet)

            If Not m_pMapSeriesManager.IsMapSeriesFrame(pDF) Then
                Err.Raise( _
                    vbObjectError + 513, _
                    "MapSeriesFrameCommand.Click", _
                    "Error attempting to set series properties." _
                )
            End If

            Dim pCmdUid As ESRI.ArcGIS.esriSystem.IUID
            Dim pCmdItem As ESRI.ArcGIS.Framework.ICommandItem

            pCmdUid = New ESRI.ArcGIS.esriSystem.UID
            pCmdUid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            pCmdItem = m_application.Document.CommandBars.Find(pCmdUid)
            If Not pCmdItem Is Nothing Then
                m_application.CurrentTool = pCmdItem
            End If
        Catch exc As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to convert the selected data frame to a " & _
            "map series frame." & vbCrLf & _
            "The map series properties were not added to the element.", , , exc)
        End Try

    End Sub
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
