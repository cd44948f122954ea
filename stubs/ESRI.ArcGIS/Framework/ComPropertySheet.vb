' Stands in for the host's ComPropertySheet coclass (Framework): a modal sheet with one tab per property page that
' applies to the objects (pages added, and pages of the component categories added by name), with OK, Cancel and
' Apply calling the pages' Apply or Cancel.
Namespace ESRI.ArcGIS.Framework

    Public Class ComPropertySheet
        Implements IComPropertySheet, IComPropertyPageSite

        ''' <summary>Creates a registered class by its GUID (the host sets it); needed for the category pages.</summary>
        Public Shared Property ClassFactory As Func(Of Guid, Object)

        ''' <summary>Where set, it is given the sheet (pages set up and activated) in place of the modal window, and
        ''' its answer (OK or Cancel) is acted on.</summary>
        Public Shared Property Answer As Func(Of ComPropertySheet, DialogResult)

        Private m_title As String = "Properties"
        Private m_hideHelp As Boolean
        Private ReadOnly m_categories As New List(Of String)
        Private ReadOnly m_added As New List(Of IComPropertyPage)
        Private m_candidates As List(Of IComPropertyPage)
        Private m_pages As New List(Of IComPropertyPage)
        Private m_applyButton As Button

        Public Property Title As String Implements IComPropertySheet.Title
            Get
                Return m_title
            End Get
            Set(value As String)
                m_title = value
            End Set
        End Property

        Public Property HideHelpButton As Boolean Implements IComPropertySheet.HideHelpButton
            Get
                Return m_hideHelp
            End Get
            Set(value As Boolean)
                m_hideHelp = value
            End Set
        End Property

        ''' <summary>The pages of the sheet being edited, in tab order.</summary>
        Public ReadOnly Property Pages As IList(Of IComPropertyPage)
            Get
                Return m_pages.AsReadOnly()
            End Get
        End Property

        Public Sub ClearCategoryIDs() Implements IComPropertySheet.ClearCategoryIDs
            m_categories.Clear()
            m_candidates = Nothing
        End Sub

        ''' <summary>A component category by its name (e.g. "ElementPropertyPages"); an empty UID adds none.</summary>
        Public Sub AddCategoryID(categoryID As UID) Implements IComPropertySheet.AddCategoryID
            Dim name = If(categoryID Is Nothing, "", CStr(categoryID.Value))
            If name <> "" AndAlso Not m_categories.Contains(name) Then m_categories.Add(name)
            m_candidates = Nothing
        End Sub

        Public Sub AddPage(page As Object) Implements IComPropertySheet.AddPage
            m_added.Add(CType(page, IComPropertyPage))
            m_candidates = Nothing
        End Sub

        Private Function PagesFor(objects As ISet) As List(Of IComPropertyPage)
            If m_candidates Is Nothing Then
                m_candidates = New List(Of IComPropertyPage)(m_added)
                For Each category In m_categories
                    For Each g In ESRI.ArcGIS.ADF.CATIDs.ComponentCategories.Members(category)
                        Dim page = TryCast(ClassFactory?.Invoke(g), IComPropertyPage)
                        If page IsNot Nothing Then m_candidates.Add(page)
                    Next
                Next
            End If
            Return m_candidates.Where(Function(p) p.Applies(objects)).ToList()
        End Function

        Public Function CanEdit(objects As ISet) As Boolean Implements IComPropertySheet.CanEdit
            Return PagesFor(objects).Count > 0
        End Function

        ''' <summary>Shows the pages that apply to the objects; True when closed with OK.</summary>
        Public Function EditProperties(objects As ISet, parentWindow As Integer) As Boolean Implements IComPropertySheet.EditProperties
            m_pages = PagesFor(objects)
            If m_pages.Count = 0 Then Return False
            Using form = BuildForm(objects)
                Dim result As DialogResult
                If Answer IsNot Nothing Then
                    result = Answer(Me)
                Else
                    Dim owner = Control.FromHandle(New IntPtr(parentWindow))
                    result = If(owner Is Nothing, form.ShowDialog(), form.ShowDialog(owner))
                End If
                For Each page In m_pages
                    If result = DialogResult.OK Then page.Apply() Else page.Cancel()
                Next
                For Each page In m_pages
                    page.Deactivate()
                Next
                Return result = DialogResult.OK
            End Using
        End Function

        Private Function BuildForm(objects As ISet) As Form
            Dim form As New Form() With {.Text = m_title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False,
                .MaximizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterParent}
            Dim tabs As New TabControl() With {.Dock = DockStyle.Fill}
            Dim width = 300, height = 200
            For Each page In m_pages
                page.PageSite = Me
                page.SetObjects(objects)
                page.Activate()
                width = Math.Max(width, page.Width) : height = Math.Max(height, page.Height)
                Dim tab As New TabPage(page.Title)
                Dim c = TryCast(page, Control)
                If c IsNot Nothing Then
                    c.Dock = DockStyle.Fill
                    tab.Controls.Add(c)
                End If
                tabs.TabPages.Add(tab)
            Next
            Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
            m_applyButton = New Button() With {.Text = "Apply", .Enabled = False}
            AddHandler m_applyButton.Click, Sub()
                                                For Each page In m_pages
                                                    If page.IsPageDirty Then page.Apply()
                                                Next
                                                PageChanged()
                                            End Sub
            Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange({m_applyButton, cancel, ok})
            form.Controls.Add(tabs)
            form.Controls.Add(buttons)
            form.AcceptButton = ok
            form.CancelButton = cancel
            form.ClientSize = New Size(width + 12, height + 36 + 30)
            Return form
        End Function

        ''' <summary>A page tells that it changed: Apply is offered while any page is dirty.</summary>
        Public Sub PageChanged() Implements IComPropertyPageSite.PageChanged
            If m_applyButton IsNot Nothing Then m_applyButton.Enabled = m_pages.Any(Function(p) p.IsPageDirty)
        End Sub
    End Class

    Public Class ComPropertySheetClass
        Inherits ComPropertySheet
    End Class

End Namespace
