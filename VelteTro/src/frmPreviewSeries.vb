Option Strict Off
Option Explicit On
''' <summary>
''' Steps the active layout through its pages with the page renderer; the layout view shows each
''' page. Closing the dialog puts the layout back on its default page.
''' </summary>
Friend Class frmPreviewSeries

    ''' <summary>
    ''' Stays Nothing until the page layout has been given to the renderer and its page count read,
    ''' so a Load that fails before then leaves it Nothing and FormClosed skips the default-page
    ''' restore.
    ''' </summary>
    Private m_pPageRenderer As FENDEVEXPageRenderer
    Private m_lPageCount As Integer
    ''' <summary>
    ''' The page last moved to successfully; it stays 0 until the first ShowPage succeeds, so a
    ''' failed first page shows "0" with First and Previous disabled.
    ''' </summary>
    Private m_lPage As Integer

    Private Sub frmPreviewSeries_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim pApp As IApplication
        Dim pMxDoc As IMxDocument
        Dim pPageRenderer As FENDEVEXPageRenderer
        Try
            pApp = CreateObject("esriFramework.AppRef")
            pMxDoc = pApp.Document
            'Use the layout view
            If Not pMxDoc.ActiveView Is pMxDoc.PageLayout Then pMxDoc.ActiveView = pMxDoc.PageLayout

            pPageRenderer = New FENDEVEXPageRenderer
            pPageRenderer.SetPageLayout(pMxDoc.PageLayout)
            m_lPageCount = CInt(pPageRenderer.LayoutPageCount)
            ' ShowPage works through this field and the page count, so both are set before the
            ' first ShowPage call.
            m_pPageRenderer = pPageRenderer
            lblPageCount.Text = "of " & m_lPageCount
            ' No check is made for a layout with no pages; page 1 is tried anyway, and a failure
            ' is reported inside ShowPage rather than closing the dialog.
            ShowPage(1)
        Catch ex As Exception
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to preview the pages." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Moves the layout to page lPage (1 to the layout's page count) and shows its number.
    ''' </summary>
    Private Sub ShowPage(ByVal lPage As Integer)
        Try
            ' When this throws, m_lPage keeps the previous page, so the text box and buttons still
            ' describe the page shown: on page 3 of 5, a failed Next leaves "3" and Next enabled.
            m_pPageRenderer.SetLayoutToPage(lPage)
            m_lPage = lPage
        Catch ex As Exception
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to show page " & lPage & "." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        txtPage.Text = CStr(m_lPage)
        ' These flags are the only bound on the Previous and Next steps: on page 1 of 5 First and
        ' Previous are off, on page 5 Next and Last are off, and with one page all four are off.
        cmdFirst.Enabled = m_lPage > 1
        cmdPrevious.Enabled = m_lPage > 1
        cmdNext.Enabled = m_lPage < m_lPageCount
        cmdLast.Enabled = m_lPage < m_lPageCount
    End Sub

    Private Sub cmdFirst_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFirst.Click
        ShowPage(1)
    End Sub

    Private Sub cmdPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevious.Click
        ' No range check here; the button is disabled on page 1, so page 0 is never asked for.
        ShowPage(m_lPage - 1)
    End Sub

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ShowPage(m_lPage + 1)
    End Sub

    Private Sub cmdLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLast.Click
        ShowPage(m_lPageCount)
    End Sub

    ''' <summary>
    ''' Enter goes to the page typed; a number outside the layout's pages puts the current one back.
    ''' </summary>
    Private Sub txtPage_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPage.KeyDown
        If eventArgs.KeyCode <> Keys.Enter Then Exit Sub
        ' Stops the Enter key from going on to the text box as a key press.
        eventArgs.SuppressKeyPress = True
        ' IsNumeric accepts decimals, and CInt rounds Val's result before the range test: with 5
        ' pages, "2.6" goes to page 3, while "0" or "6" puts the current page back.
        If IsNumeric(txtPage.Text) AndAlso CInt(Val(txtPage.Text)) >= 1 AndAlso CInt(Val(txtPage.Text)) <= m_lPageCount Then
            ShowPage(CInt(Val(txtPage.Text)))
        Else
            txtPage.Text = CStr(m_lPage)
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every way the dialog closes, including the Close call after a failed Load.
    ''' </summary>
    Private Sub frmPreviewSeries_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Back to the layout's default page.
        If m_pPageRenderer Is Nothing Then Exit Sub
        Try
            m_pPageRenderer.SetLayoutToDefaultPage()
        Catch ex As Exception
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to restore the default page." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
End Class
