' Stands in for the host's ComPropertySheet coclass (Framework): a modal sheet of the property pages that apply to the
' objects. Plain and minimal: each page's window is shown on a tab, OK applies the pages, Cancel cancels them.
Namespace ESRI.ArcGIS.Framework

    Public Class ComPropertySheet
        Implements IComPropertySheet

        Private ReadOnly m_pages As New List(Of IComPropertyPage)
        Private ReadOnly m_categories As New List(Of UID)
        Private m_title As String = ""
        Private m_hideHelp As Boolean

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

        ''' <summary>The categories are kept; only the pages given with AddPage are shown.</summary>
        Public Sub ClearCategoryIDs() Implements IComPropertySheet.ClearCategoryIDs
            m_categories.Clear()
        End Sub

        Public Sub AddCategoryID(categoryID As UID) Implements IComPropertySheet.AddCategoryID
            m_categories.Add(categoryID)
        End Sub

        Public Sub AddPage(page As Object) Implements IComPropertySheet.AddPage
            Dim p = TryCast(page, IComPropertyPage)
            If p IsNot Nothing Then m_pages.Add(p)
        End Sub

        Private Function Applying(objects As ISet) As List(Of IComPropertyPage)
            Return m_pages.Where(Function(p) p.Applies(objects)).OrderByDescending(Function(p) p.Priority).ToList()
        End Function

        Public Function CanEdit(objects As ISet) As Boolean Implements IComPropertySheet.CanEdit
            Return Applying(objects).Count > 0
        End Function

        ''' <summary>Shows the applying pages; True when OK was pressed.</summary>
        Public Function EditProperties(objects As ISet, parentWindow As Integer) As Boolean Implements IComPropertySheet.EditProperties
            Dim pages = Applying(objects)
            If pages.Count = 0 Then Return False
            Using form As New Form() With {.Text = m_title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False, .StartPosition = FormStartPosition.CenterParent}
                Dim tabs As New TabControl() With {.Dock = DockStyle.Fill}
                Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK}
                Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
                buttons.Controls.AddRange({cancel, ok})
                Dim w = 0, h = 0
                For Each p In pages
                    p.SetObjects(objects)
                    Dim c = Control.FromHandle(New IntPtr(p.Activate()))
                    Dim tab As New TabPage(p.Title)
                    If c IsNot Nothing Then tab.Controls.Add(c) : c.Location = New Drawing.Point(0, 0)
                    w = Math.Max(w, p.Width) : h = Math.Max(h, p.Height)
                    tabs.TabPages.Add(tab)
                Next
                form.Controls.Add(tabs)
                form.Controls.Add(buttons)
                form.AcceptButton = ok : form.CancelButton = cancel
                form.ClientSize = New Drawing.Size(Math.Max(w, 300) + 8, Math.Max(h, 200) + 60)
                Dim owner = Control.FromHandle(New IntPtr(parentWindow))
                Dim answer = If(owner Is Nothing, form.ShowDialog(), form.ShowDialog(owner))
                For Each p In pages
                    If answer = DialogResult.OK Then p.Apply() Else p.Cancel()
                    p.Deactivate()
                Next
                Return answer = DialogResult.OK
            End Using
        End Function
    End Class

    Public Class ComPropertySheetClass
        Inherits ComPropertySheet
    End Class

End Namespace
