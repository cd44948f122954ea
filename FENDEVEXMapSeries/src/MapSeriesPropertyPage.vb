''' <summary>
''' The "Map Series" page of a map series frame's property sheet: one row per map series property,
''' written back to the frame on Apply.
''' </summary>
<ComClass(MapSeriesPropertyPage.ClassId, MapSeriesPropertyPage.InterfaceId, MapSeriesPropertyPage.EventsId), _
ProgId("FENDEVEXMapSeries.MapSeriesPropertyPage")> _
Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

#Region "COM GUIDs"
    Public Const ClassId As String = "02A6DD0A-1282-460A-8A11-4AF0EFBA5D42"
    Public Const InterfaceId As String = "E9D60609-DA13-4073-B722-D9BFC91841B6"
    Public Const EventsId As String = "B2514992-5BBB-4BF3-B131-B14DC1798B78"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Unregister(regKey)
    End Sub
#End Region

    Private WithEvents m_grdProperties As PropertySetGrid

    Dim m_MapFrame As IMapFrame
    Dim m_MapSeriesProperties As IPropertySet
    Dim m_dirtyFlag As Boolean = False
    Dim m_pageTitle As String
    Dim m_pageSite As IComPropertyPageSite

    Public Sub New()
        MyBase.New()
        m_grdProperties = New PropertySetGrid
        m_grdProperties.Dock = DockStyle.Fill
        Me.Controls.Add(m_grdProperties)
        Me.Size = New System.Drawing.Size(420, 460)
        m_pageTitle = "Map Series"
    End Sub

    Private Sub SetPageDirty(ByVal dirty As Boolean)
        If m_dirtyFlag <> dirty Then
            m_dirtyFlag = dirty
            If Not m_pageSite Is Nothing Then
                m_pageSite.PageChanged()
            End If
        End If
    End Sub

    Private Sub m_grdProperties_PropertiesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_grdProperties.PropertiesChanged
        SetPageDirty(True)
    End Sub

    Public Function Activate() As Integer Implements IComPropertyPage.Activate
        m_grdProperties.ShowProperties(m_MapSeriesProperties)
        SetPageDirty(False)
        Activate = Me.Handle.ToInt32
    End Function

    Public Function Applies(ByVal objects As ISet) As Boolean Implements IComPropertyPage.Applies
        Dim obj As Object
        If objects Is Nothing Then Return False
        objects.Reset()
        obj = objects.Next
        Do Until obj Is Nothing
            If TypeOf obj Is IMapFrame Then
                If HasMapSeriesProperties(obj) = True Then Return True
            End If
            obj = objects.Next
        Loop
        Return False
    End Function

    ''' <summary>The last map series frame of the set is edited, on a copy of its properties.</summary>
    Public Sub SetObjects(ByVal objects As ISet) Implements IComPropertyPage.SetObjects
        Dim obj As Object
        Dim pObjectCopy As IObjectCopy
        If objects Is Nothing Then Exit Sub
        objects.Reset()
        obj = objects.Next
        Do Until obj Is Nothing
            If TypeOf obj Is IMapFrame Then
                If HasMapSeriesProperties(obj) = True Then
                    m_MapFrame = obj
                    pObjectCopy = New ObjectCopy
                    m_MapSeriesProperties = pObjectCopy.Copy(GetSeriesProperties(m_MapFrame))
                End If
            End If
            obj = objects.Next
        Loop
    End Sub

    ''' <summary>
    ''' Stores the rows on the frame, then refreshes the layout and the TOC through their commands;
    ''' a command the host does not find is skipped.
    ''' </summary>
    Public Sub Apply() Implements IComPropertyPage.Apply
        Dim pObjectCopy As IObjectCopy
        Dim pApp As IApplication
        Dim pUID As IUID
        Dim pCommandItem As ICommandItem

        If m_dirtyFlag = False Then Exit Sub
        Try
            m_grdProperties.WriteTo(m_MapSeriesProperties)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("The map series properties could not be applied." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            Exit Sub
        End Try
        pObjectCopy = New ObjectCopy
        SetSeriesProperties(m_MapFrame, pObjectCopy.Copy(m_MapSeriesProperties))

        pApp = CreateObject("esriFramework.AppRef")
        pUID = New UID
        pUID.Value = "VelteTro.RefreshLayout"
        pCommandItem = pApp.Document.CommandBars.Find(pUID, False, False)
        If Not pCommandItem Is Nothing Then pCommandItem.Execute()
        pUID.Value = "VelteTro.RefreshTOC"
        pCommandItem = pApp.Document.CommandBars.Find(pUID, False, False)
        If Not pCommandItem Is Nothing Then pCommandItem.Execute()

        SetPageDirty(False)
    End Sub

    Public Sub Cancel() Implements IComPropertyPage.Cancel
        SetPageDirty(False)
    End Sub

    Public Sub Deactivate() Implements IComPropertyPage.Deactivate
        m_MapFrame = Nothing
        m_MapSeriesProperties = Nothing
        Dispose(True)
    End Sub

    Public ReadOnly Property Height1() As Integer Implements IComPropertyPage.Height
        Get
            Return Me.Height
        End Get
    End Property

    Public ReadOnly Property Width1() As Integer Implements IComPropertyPage.Width
        Get
            Return Me.Width
        End Get
    End Property

    Public ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer Implements IComPropertyPage.HelpContextID
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String Implements IComPropertyPage.HelpFile
        Get
            Return String.Empty
        End Get
    End Property

    Public Sub Hide1() Implements IComPropertyPage.Hide
    End Sub

    Public Sub Show1() Implements IComPropertyPage.Show
    End Sub

    Public ReadOnly Property IsPageDirty() As Boolean Implements IComPropertyPage.IsPageDirty
        Get
            Return m_dirtyFlag
        End Get
    End Property

    Public WriteOnly Property PageSite() As IComPropertyPageSite Implements IComPropertyPage.PageSite
        Set(ByVal value As IComPropertyPageSite)
            m_pageSite = value
        End Set
    End Property

    Public Property Priority() As Integer Implements IComPropertyPage.Priority
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public Property Title() As String Implements IComPropertyPage.Title
        Get
            Return m_pageTitle
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class
