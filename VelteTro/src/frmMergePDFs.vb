' A Windows Forms dialog that builds an ordered list of PDF files in a grid, where column 0 holds
' the file name and column 1 the full path, and lets the user reorder that list with four move
' buttons and choose an output path. On OK it writes a Python script that uses arcpy.mapping to
' append each listed PDF, in grid order, into one output document. Depending on the check boxes,
' it then runs the script with the interpreter path from General_Functions and deletes the source
' PDFs. The flag m_bInitializing keeps the change handlers quiet during Load, and UpdateForm then
' enables OK only when there is a path, at least one row, and the generate option is checked.
Imports ESRI.ArcGIS.Framework

Public Class frmMergePDFs

    Private m_application As IApplication
    ''' <summary>
    ''' Starts True so that change events raised while controls get their initial values skip
    ''' UpdateForm; Load sets it False only after every default is in place.
    ''' </summary>
    Private m_bInitializing As Boolean = True

    Public WriteOnly Property ArcGISApplication() As IApplication
        Set(ByVal Value As IApplication)
            m_application = Value
        End Set
    End Property

    Private Sub frmMergePDFs_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_application = Nothing
    End Sub

    Private Sub frmMergePDFs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_bInitializing = True
        chkGeneratePythonScript.Checked = True
        chkRunPythonScript.Checked = True
        chkDeletePDFs.Checked = False
        txtPath.Text = ""
        ' OK stays disabled until UpdateForm sees a path and at least one row.
        OK_Button.Enabled = False
        m_bInitializing = False
    End Sub

    ''' <summary>
    ''' Moves the selected rows to the top and keeps their relative order: the k-th smallest
    ''' selected index is removed and its two cell values are reinserted at position k-1. For
    ''' example, with rows 2 and 5 selected, row 2 goes to 0 and row 5 goes to 1. Rows below a
    ''' removed row keep their index, so the saved indices stay valid.
    ''' </summary>
    Private Sub ButtonToTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToTop.Click
        Dim row As DataGridViewRow
        Dim rowIndex, totalRowSelect As Object
        Dim rowIndexList As New List(Of Integer)

        totalRowSelect = DataGridViewPDFList.SelectedRows.Count

        For Each row In DataGridViewPDFList.SelectedRows
            rowIndex = row.Index
            rowIndexList.Add(CType(rowIndex, Integer))
        Next
        rowIndexList.Sort()

        For k = 1 To totalRowSelect
            rowIndex = rowIndexList(k - 1)
            ' A row at index 0 can only appear at k=1 and is already in place.
            If rowIndex = 0 Then
                GoTo fin
            End If
            Dim selRow As DataGridViewRow = DataGridViewPDFList.Rows(rowIndex)
            ' Only the first two cells are carried over, so the moved row is rebuilt from the name
            ' and path alone.
            Dim values As Object() = New Object() {selRow.Cells(0).Value, selRow.Cells(1).Value}
            DataGridViewPDFList.Rows.Remove(selRow)
            DataGridViewPDFList.Rows.Insert(k - 1, values)
fin:
        Next
        DataGridViewPDFList.CurrentCell = DataGridViewPDFList(0, 0)
        ' After the move the selected rows fill positions 0 to count-1, so those rows are the ones
        ' reselected.
        For k = 0 To totalRowSelect - 1
            DataGridViewPDFList.Rows(k).Selected = True
        Next

    End Sub

    Private Sub ButtonUpOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpOne.Click
        Dim rowIndexList As New List(Of Integer)
        Dim curRowIndex As Object = DataGridViewPDFList.CurrentRow.Index

        Dim totalRowSelect As Object = DataGridViewPDFList.SelectedRows.Count

        Dim row As DataGridViewRow
        Dim rowIndex As Object

        For Each row In DataGridViewPDFList.SelectedRows
            rowIndex = row.Index
            rowIndexList.Add(CType(rowIndex, Integer))
        Next
        rowIndexList.Sort()

        ' Ascending order lets each moved row pass only rows above it. The later saved indices
        ' stay valid. A row with only selected rows above it stays where it is.
        For k = 1 To totalRowSelect
            rowIndex = rowIndexList(k - 1)
            ' Sorted distinct indices mean k-1 smaller selected indices exist, so rowIndex = k-1
            ' holds only when every row above is also selected.
            If rowIndex = k - 1 Then
                GoTo fin
            End If
            Dim selRow As DataGridViewRow = DataGridViewPDFList.Rows(rowIndex)
            Dim values As Object() = New Object() {selRow.Cells(0).Value, selRow.Cells(1).Value}
            ' Inserting first pushes selRow down one, and Remove works by reference, so the
            ' original is still found. For example, with row 3 selected, the copy goes in at 2,
            ' the original now at 4 is removed, and the old row 2 ends at 3.
            DataGridViewPDFList.Rows.Insert(rowIndex - 1, values)
            DataGridViewPDFList.Rows.Remove(selRow)
fin:
        Next

        If curRowIndex > 0 Then
            DataGridViewPDFList.CurrentCell = DataGridViewPDFList(0, curRowIndex - 1)
        Else
            DataGridViewPDFList.CurrentCell = DataGridViewPDFList(0, 0)
        End If

        ' Reselects the row one above each saved index, or row 0 for index 0.
        For k = 1 To totalRowSelect
            rowIndex = rowIndexList(k - 1)
            If rowIndex > 0 Then
                DataGridViewPDFList.Rows(rowIndex - 1).Selected = True
            ElseIf rowIndex = 0 Then
                DataGridViewPDFList.Rows(rowIndex).Selected = True
            End If
    
        Next

    End Sub

    Private Sub ButtonDownOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownOne.Click
        Dim rowIndexList As New List(Of Integer)
        Dim curRowIndex As Object = DataGridViewPDFList.CurrentRow.Index

        Dim totalRowSelect As Object = DataGridViewPDFList.SelectedRows.Count

        Dim row As DataGridViewRow
        Dim rowIndex As Object

        For Each row In DataGridViewPDFList.SelectedRows
            rowIndex = row.Index
            rowIndexList.Add(CType(rowIndex, Integer))
        Next
        rowIndexList.Sort()

        ' This walks from the highest index down, so moving a lower row never shifts a row still
        ' to be moved. A row with only selected rows below it is left in place.
        For k = 1 To totalRowSelect
            rowIndex = rowIndexList(totalRowSelect - k)
            ' With k-1 larger selected rows already handled, the row is blocked only when the last
            ' k rows are all selected. For example, with 5 rows and 2 and 4 selected, row 4 stays
            ' and row 2 moves to 3.
            If rowIndex < DataGridViewPDFList.RowCount - k Then
                Dim selRow As DataGridViewRow = DataGridViewPDFList.Rows(rowIndex)
                Dim values As Object() = New Object() {selRow.Cells(0).Value, selRow.Cells(1).Value}
                DataGridViewPDFList.Rows.Remove(selRow)
                ' After the removal the row that was below sits at rowIndex, so inserting at
                ' rowIndex+1 places the copy just beneath it.
                DataGridViewPDFList.Rows.Insert(rowIndex + 1, values)
            End If
        Next

        If curRowIndex < DataGridViewPDFList.RowCount - 1 Then
            DataGridViewPDFList.CurrentCell = DataGridViewPDFList(0, curRowIndex + 1)
        Else
            DataGridViewPDFList.CurrentCell = DataGridViewPDFList(0, DataGridViewPDFList.RowCount - 1)
        End If

        ' Reselects the row one below each saved index, keeping the last row for a saved last
        ' index.
        For k = 1 To totalRowSelect
            rowIndex = rowIndexList(k - 1)
            If rowIndex < DataGridViewPDFList.RowCount - 1 Then
                DataGridViewPDFList.Rows(rowIndex + 1).Selected = True
            ElseIf rowIndex = DataGridViewPDFList.RowCount - 1 Then
                DataGridViewPDFList.Rows(rowIndex).Selected = True
            End If

        Next

    End Sub

    Private Sub ButtonToBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToBottom.Click
        Dim row As DataGridViewRow
        Dim rowIndex, totalRowSelect As Object
        Dim rowIndexList As New List(Of Integer)

        totalRowSelect = DataGridViewPDFList.SelectedRows.Count

        For Each row In DataGridViewPDFList.SelectedRows
            rowIndex = row.Index
            rowIndexList.Add(CType(rowIndex, Integer))
        Next
        rowIndexList.Sort()

        ' Walks from the largest index down. Each row is removed and reinserted at RowCount-(k-1),
        ' which is above the rows already moved. For example, with 6 rows and 1 and 3 selected,
        ' row 3 goes to 5, then row 1 goes to 4, so order is kept.
        For k = 1 To totalRowSelect
            rowIndex = rowIndexList(totalRowSelect - k)
            ' Only the first row handled (k=1) can already be last.
            If rowIndex = DataGridViewPDFList.RowCount - 1 Then
                GoTo fin
            End If
            Dim selRow As DataGridViewRow = DataGridViewPDFList.Rows(rowIndex)
            Dim values As Object() = New Object() {selRow.Cells(0).Value, selRow.Cells(1).Value}
            DataGridViewPDFList.Rows.Remove(selRow)
            DataGridViewPDFList.Rows.Insert(DataGridViewPDFList.RowCount - (k - 1), values)
fin:
        Next
        DataGridViewPDFList.CurrentCell = DataGridViewPDFList(0, DataGridViewPDFList.RowCount - 1)
        For k = 1 To totalRowSelect
            DataGridViewPDFList.Rows(DataGridViewPDFList.RowCount - k).Selected = True
        Next

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog result is not checked; only an empty FileName leaves txtPath unchanged. Setting
    ''' txtPath raises TextChanged, which refreshes the OK button.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim sSaveResult As String

        SaveFileDialog1.Filter = "PDF Files (*.pdf)|*.pdf|All files (*.*)|*.*"
        SaveFileDialog1.Title = "Output File"
        SaveFileDialog1.ShowDialog()

        If SaveFileDialog1.FileName = "" Then
            Exit Sub
        End If
        sSaveResult = SaveFileDialog1.FileName

        txtPath.Text = sSaveResult
    End Sub

    Private Sub ButtonLoadPDFs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLoadPDFs.Click
        Dim latestFilePath As String
        Dim filePath As String
        Dim bOKToOverwrite As Boolean = True

        OpenFileDialog1.Filter = "PDF Files (*.pdf)|*.pdf|All files (*.*)|*.*"
        OpenFileDialog1.FileName = OpenFileDialog1.FileName
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Multiselect = True

        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        Else
            ' Files are appended after the existing rows with no duplicate check, so a file chosen
            ' twice is merged twice. Each added row raises RowsAdded and so UpdateForm.
            For Each filePath In OpenFileDialog1.FileNames
                latestFilePath = filePath
                DataGridViewPDFList.Rows.Add(GetFileName(latestFilePath), latestFilePath)
            Next
        End If
    End Sub

    Private Sub ButtonDeletePDFs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeletePDFs.Click
        ' Each removal raises RowsRemoved, so OK is disabled again once the list is empty.
        For Each selRow As Object In DataGridViewPDFList.SelectedRows
            DataGridViewPDFList.Rows.Remove(selRow)
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim row As DataGridViewRow
        Dim filePath As String

        If DataGridViewPDFList.Rows.Count <= 0 Then
            MsgBox("No PDF files selected to merge!", MsgBoxStyle.Exclamation, "Empty PDF List!")
            Exit Sub
        End If


        'Prepare Python Script
        Dim sPy As String = Microsoft.VisualBasic.Left(txtPath.Text, Len(txtPath.Text) - 4)
        sPy = sPy & ".py"

        ' If python script already exists delete it
        If Dir(sPy, FileAttribute.Normal) <> "" Then
            Kill(sPy)
        End If

        'Create python script
        General_Functions.UpdateStatusBar("Generating python script...", False, False)

        ' File number 1 is fixed and is freed by FileClose before anything else touches files.
        FileOpen(1, sPy, OpenMode.Output)

        PrintLine(1, "# SelriNex Layout Manager")
        PrintLine(1, "# PDF Merge Script")
        PrintLine(1, "# Created: " & Date.Now)
        PrintLine(1, "")
        ' The print lines are written without parentheses, which is Python 2 statement syntax, so
        ' the interpreter that runs the script must accept it.
        PrintLine(1, "print ""SelriNex Layout Manager""")
        PrintLine(1, "print ""Python PDF Merge Script""")
        PrintLine(1, "print """"")
        PrintLine(1, "print ""Loading arcpy....""")
        PrintLine(1, "print """"")
        PrintLine(1, "")
        PrintLine(1, "import arcpy, os")
        PrintLine(1, "")
        PrintLine(1, "# Create a new, empty pdf document in the specified output directory")
        PrintLine(1, "#")
        PrintLine(1, "print ""Generating " & txtPath.Text & "...""")
        ' The r"..." raw string prefix keeps the backslashes in Windows paths literal inside the
        ' script.
        PrintLine(1, "finalPdf = arcpy.mapping.PDFDocumentCreate(r""" & txtPath.Text & """)")
        PrintLine(1, "")
        PrintLine(1, "# Add pages to output file")
        PrintLine(1, "#")
        ' Pages are appended in the grid's current row order, which is why the move buttons set
        ' the page order of the result.
        For Each row In DataGridViewPDFList.Rows
            PrintLine(1, "finalPdf.appendPages(r""" & row.Cells(1).Value & """)")
            PrintLine(1, "print ""Adding " & row.Cells(0).Value & "...""")
        Next
        PrintLine(1, "print ""Closing " & txtPath.Text & "...""")
        PrintLine(1, "")
        PrintLine(1, "# Update the properties of the final pdf")
        PrintLine(1, "#")
        ' Passes four empty strings followed by two option keywords to the document properties.
        PrintLine(1, "finalPdf.updateDocProperties("""", """", """", """", ""USE_NONE"", ""DONT_CARE"")")
        PrintLine(1, "")
        PrintLine(1, "# Save your result")
        PrintLine(1, "#")
        PrintLine(1, "finalPdf.saveAndClose()")
        PrintLine(1, "")
        PrintLine(1, "# Delete variables")
        PrintLine(1, "#")
        PrintLine(1, "del finalPdf")
        FileClose(1)

        ' An existing output is deleted first so that the script creates it afresh. When run is
        ' unchecked, only the script is written.
        If chkRunPythonScript.Checked = True Then
            'If merged PDF exists overwrite
            If Dir(txtPath.Text, FileAttribute.Normal) <> "" Then
                Kill(txtPath.Text)
            End If

            Dim sPython As String
            sPython = General_Functions.GetPythonPath()
            ' Returning here skips the deletion step, so the source PDFs survive and the form
            ' stays open.
            If Len(sPython) <= 0 Then
                MsgBox("Unable to find python.exe! Can't run python script.", MsgBoxStyle.Exclamation, "Python Not Found!")
                Exit Sub
            End If

            General_Functions.UpdateStatusBar("Running python script (merging PDFs)...", False, False)
            General_Functions.UpdateStatusBar("", True, False)
            ' The script path is quoted so that paths containing spaces pass as one argument.
            General_Functions.ExecuteCommand(sPython & " """ & sPy & """")
        End If
        
        ' This step is independent of the run option, and it starts only after ExecuteCommand has
        ' returned. It deletes the files at the paths in column 1.
        If chkDeletePDFs.Checked Then
            General_Functions.UpdateStatusBar("Deleting single page PDFs...", False, False)
            For Each row In DataGridViewPDFList.Rows
                filePath = row.Cells(1).Value
                If Dir(filePath, FileAttribute.Normal) <> "" Then
                    Kill(filePath)
                End If
            Next
        End If
        General_Functions.UpdateStatusBar("", False, True)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash, for example C:\a\b.pdf gives b.pdf. A string with
    ''' no backslash comes back whole, and forward slashes are not split.
    ''' </summary>
    Private Function GetFileName(ByVal sPath As String) As String
        Dim sFileName As String
        Dim arr As String()

        arr = Split(sPath, "\")
        sFileName = arr(UBound(arr))

        Return sFileName
    End Function

    Private Function RemoveFileName(ByVal sPath As String) As String
        Dim arr As String()
        Dim sFolderPath As String
        Dim i As Short

        ' For \\srv\share\f.pdf, Split gives "", "", srv, share, f.pdf. The loop builds srv\share,
        ' the UNC check restores \\, and the result is \\srv\share\. C:\out\b.pdf gives C:\out\,
        ' and a path with no backslash gives just \.
        arr = Split(sPath, "\")
        sFolderPath = ""
        For i = 0 To UBound(arr) - 1
            If sFolderPath = "" Then
                sFolderPath = arr(i)
            Else
                sFolderPath = sFolderPath & "\" & arr(i)
            End If
        Next i

        'If network path that needs to be added back in...
        If Microsoft.VisualBasic.Left(sPath, 2) = "\\" Then
            sFolderPath = "\\" & sFolderPath
        End If

        'Always add trailing "\"
        If Microsoft.VisualBasic.Right(sFolderPath, 1) <> "\" Then
            sFolderPath = sFolderPath & "\"
        End If

        Return sFolderPath

    End Function

    Private Sub UpdateForm()
        ' Or evaluates every operand, which is harmless here because none can fail. The run and
        ' delete boxes have no handlers and never affect OK.
        If Len(txtPath.Text) <= 0 Or DataGridViewPDFList.Rows.Count <= 0 Or chkGeneratePythonScript.Checked = False Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler and the three below share one pattern: they ignore events during Load and
    ''' otherwise re-derive the OK button state.
    ''' </summary>
    Private Sub chkGeneratePythonScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneratePythonScript.CheckedChanged
        If m_bInitializing = True Then Exit Sub
        UpdateForm()
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateForm()
    End Sub

    Private Sub DataGridViewPDFList_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridViewPDFList.RowsAdded
        If m_bInitializing = True Then Exit Sub
        UpdateForm()
    End Sub

    Private Sub DataGridViewPDFList_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridViewPDFList.RowsRemoved
        If m_bInitializing = True Then Exit Sub
        UpdateForm()
    End Sub
End Class
