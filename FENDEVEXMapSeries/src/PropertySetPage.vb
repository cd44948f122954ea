''' <summary>
''' An element property page that edits one engine's property set in a PropertySetGrid, on a copy
''' stored back on Apply. An engine's page names its title, the set (kept on the element as
''' ElementProperties keeps it) and the kind of element that carries it.
''' </summary>
Public MustInherit Class PropertySetPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    Private WithEvents m_grdProperties As PropertySetGrid

    Private m_pObject As Object
    Private m_pProperties As IPropertySet
    Private m_dirtyFlag As Boolean = False
    Private m_pageTitle As String
    Private m_pageSite As IComPropertyPageSite
    Private m_sPropertiesName As String
    Private m_tElement As Type

    ''' <summary>
    ''' An engine's page passes its tab title, the name its property set is kept under on the
    ''' element, and the element type that can carry it; MapSeriesPropertyPage passes "Map Series",
    ''' MAPSERIES_PROPERTIES and IMapFrame.
    ''' </summary>
    Protected Sub New(ByVal sTitle As String, ByVal sPropertiesName As String, ByVal tElement As Type)
        MyBase.New()
        m_grdProperties = New PropertySetGrid
        m_grdProperties.Dock = DockStyle.Fill
        Me.Controls.Add(m_grdProperties)
        Me.Size = New System.Drawing.Size(420, 300)
        m_pageTitle = sTitle
        m_sPropertiesName = sPropertiesName
        m_tElement = tElement
    End Sub

    ''' <summary>The page's property set on the object; Nothing where it has none.</summary>
    Protected Overridable Function PropertiesOf(ByVal obj As Object) As IPropertySet
        ' An object of another type yields Nothing here, so Applies and SetObjects skip it without
        ' reading its properties.
        If Not m_tElement.IsInstanceOfType(obj) Then Return Nothing
        Return GetElementProperties(obj, m_sPropertiesName)
    End Function

    ''' <summary>Keeps the edited property set on the object.</summary>
    Protected Overridable Sub StoreProperties(ByVal obj As Object, ByVal pProperties As IPropertySet)
        SetElementProperties(obj, m_sPropertiesName, pProperties)
    End Sub

    ''' <summary>
    ''' The site hears PageChanged only when the flag actually flips, and not at all before the host
    ''' has set PageSite.
    ''' </summary>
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
        ' ShowProperties suppresses PropertiesChanged while it fills the rows, so loading the copy
        ' does not mark the page dirty; the flag is still cleared here.
        m_grdProperties.ShowProperties(m_pProperties)
        SetPageDirty(False)
        Activate = Me.Handle.ToInt32
    End Function

    ''' <summary>
    ''' One matching object is enough for the page to be offered.
    ''' </summary>
    Public Function Applies(ByVal objects As ISet) As Boolean Implements IComPropertyPage.Applies
        Dim obj As Object
        If objects Is Nothing Then Return False
        objects.Reset()
        obj = objects.Next
        Do Until obj Is Nothing
            If Not PropertiesOf(obj) Is Nothing Then Return True
            obj = objects.Next
        Loop
        Return False
    End Function

    ''' <summary>The last object of the set that carries the page's properties is edited, on a copy of them.</summary>
    Public Sub SetObjects(ByVal objects As ISet) Implements IComPropertyPage.SetObjects
        Dim obj As Object
        Dim pProperties As IPropertySet
        If objects Is Nothing Then Exit Sub
        objects.Reset()
        obj = objects.Next
        ' Each matching object overwrites the previous one, so with several frames selected only
        ' the last one is edited.
        Do Until obj Is Nothing
            pProperties = PropertiesOf(obj)
            If Not pProperties Is Nothing Then
                m_pObject = obj
                m_pProperties = New ObjectCopy().Copy(pProperties)
            End If
            obj = objects.Next
        Loop
    End Sub

    ''' <summary>
    ''' Stores the rows on the object, then refreshes the layout and the TOC through their commands;
    ''' a command the host does not find is skipped.
    ''' </summary>
    Public Sub Apply() Implements IComPropertyPage.Apply
        Dim pApp As IApplication
        Dim pUID As IUID
        Dim pCommandItem As ICommandItem

        ' With no edits since Activate or the last Apply, nothing is written and nothing is
        ' refreshed.
        If m_dirtyFlag = False Then Exit Sub
        Try
            ' WriteTo stops at the first text it cannot convert; rows before it are already in the
            ' copy, but the element is left unchanged and the page stays dirty.
            m_grdProperties.WriteTo(m_pProperties)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("The " & LCase(m_pageTitle) & " properties could not be applied." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            Exit Sub
        End Try
        ' A second copy is stored, so later edits to m_pProperties reach the element only through
        ' the next Apply.
        StoreProperties(m_pObject, New ObjectCopy().Copy(m_pProperties))

        ' The refresh commands are looked up by UID in the running application's command bars;
        ' Find returns Nothing when a command is not loaded, and that refresh is skipped.
        pApp = CreateObject("esriFramework.AppRef")
        pUID = New UID
        pUID.Value = "VelteTro.RefreshLayout"
        pCommandItem = pApp.Document.CommandBars.Find(pUID, False, False)
        If Not pCommandItem Is Nothing Then pCommandItem.Execute()
        pUID.Value = "VelteTro.RefreshTOC"
        pCommandItem = pApp.Document.CommandBars.Find(pUID, False, False)
        If Not pCommandItem Is Nothing Then pCommandItem.Execute()

        ' Cleared only after the store and the refreshes, so an exception above leaves the page
        ' dirty.
        SetPageDirty(False)
    End Sub

    Public Sub Cancel() Implements IComPropertyPage.Cancel
        SetPageDirty(False)
    End Sub

    Public Sub Deactivate() Implements IComPropertyPage.Deactivate
        ' Deactivate drops both references and disposes the control, so the page instance is not
        ' used after this.
        m_pObject = Nothing
        m_pProperties = Nothing
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Reports the control's own size: 420 by 300 from this constructor, unless a subclass sets
    ''' another size (MapSeriesPropertyPage sets 420 by 460).
    ''' </summary>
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

    ''' <summary>
    ''' Always 0; values the host assigns are ignored.
    ''' </summary>
    Public Property Priority() As Integer Implements IComPropertyPage.Priority
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' The title comes only from the constructor; assignments are ignored.
    ''' </summary>
    Public Property Title() As String Implements IComPropertyPage.Title
        Get
            Return m_pageTitle
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class
