' Exports the active map layout to vector or raster files, one file per exported page, through the
' ArcObjects export classes. The form's handlers keep the chosen format, the output path, the
' GeoPDF flags and the file-name options in step. cmdOK_Click then turns font smoothing off,
' pauses drawing and picks or reuses an exporter. It walks the pages of either a map series or the
' sections of a book of page templates, naming each file and rendering it through SetupToExport,
' StartExporting, ActiveView.Output and FinishExporting. Shared fields carry the exporter built in
' the options dialog, the naming choices and the page units that SetupToExport saves and each page
' loop restores. For multi-page PDF runs, GeneratePythonScript writes and can run an arcpy script
' that merges the page files.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Output
Imports ESRI.Arcgis.Framework
Imports ESRI.Arcgis.Geometry
Friend Class frmExport
    Inherits System.Windows.Forms.Form
    '*************************************************************************************************************
    '
    'frmExport:  Provides the Form which handles the Exporting of Map Layouts from FENDEVEX.
    '
    '*************************************************************************************************************
    Private m_pApp As ESRI.Arcgis.Framework.IApplication
    ''' <summary>
    ''' Exporter built and configured by cmdOptions_Click. cmdOK_Click uses it instead of building a
    ''' new one. cmbExportType_TextChanged sets it back to Nothing, so configured options last only
    ''' until the format changes.
    ''' </summary>
    Private m_pExport As IExport
    ''' <summary>
    ''' This flag and the six below are the file-name choices. frmExport_Load resets them,
    ''' cmdNamingOptions_Click edits them through the naming dialog, and the page loops in
    ''' cmdOK_Click read them while building each file name.
    ''' </summary>
    Private m_bAddMapSeriesName As Boolean
    Private m_bAddThemeName As Boolean
    Private m_bAddSeriesIndexName As Boolean
    Private m_bAddLayoutName As Boolean
    Private m_bAddSectionName As Boolean
    Private m_bDropBaseFileName As Boolean
    Private m_bDropPageNumber As Boolean
    ''' <summary>
    ''' Set once by CheckForGeoPDFExtension during load. It decides whether the GeoPDF entry appears
    ''' in the combo and in the save filter, and how a .pdf name is mapped back to a format.
    ''' </summary>
    Private m_bGeoPDFExtensionExists As Boolean
    ''' <summary>
    ''' When True, the page loops call StartExporting and FinishExporting but skip
    ''' ActiveView.Output. cmdBrowse_Click, the combo handlers, cmdOptions_Click and cmdOK_Click all
    ''' write it.
    ''' </summary>
    Private m_bIsExportGeoPDF As Boolean
    ''' <summary>
    ''' A single naming dialog is created at load and closed in frmExport_FormClosed, so its
    ''' checkboxes live as long as this form does.
    ''' </summary>
    Private m_pfrmExportAdvancedNaming As frmExportAdvancedNaming
    ''' <summary>
    ''' Written by SetupToExport with the page units in force before it switches the page to inches.
    ''' Each page loop compares against it after FinishExporting to put those units back.
    ''' </summary>
    Private m_iPageUnits As Short
    '****************************************************************************************************************************
    '
    '   Windows API Calls - Turns Font Smoothing Off During Export & Back On Again After.
    '
    '****************************************************************************************************************************
    Public Const SPI_GETFONTSMOOTHING As Integer = &H4A
    Public Const SPI_SETFONTSMOOTHING As Integer = &H4B
    ''' <summary>
    ''' pvParam is ByRef, so a GET action writes its answer into the variable passed there. The SET
    ''' calls below pass their value in uiParam, and SPIF_UPDATEINIFILE stores the change in the
    ''' user profile, which makes it a system-wide setting rather than one for this process.
    ''' </summary>
    Private Declare Auto Function SystemParametersInfo Lib "user32" (ByVal uiAction As UInteger, ByVal uiParam As UInteger, ByRef pvParam As UInteger, ByVal fWinIni As UInteger) As Boolean
    Public Const SPIF_UPDATEINIFILE As Integer = &H1
    '****************************************************************************************************************************
    '
    '   Form Procedures
    '
    '****************************************************************************************************************************
    Private Sub cmbExportType_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbExportType.TextChanged
        ' Any change of format drops the exporter built by cmdOptions_Click, so an exporter of the
        ' previous format is never reused; the options dialog must be opened again for the new
        ' one.
        m_pExport = Nothing
        Dim sType As String = cmbExportType.Text
        Select Case sType
            Case "TerraGo GeoPDF (*.pdf)"
                ' The GeoPDF flag follows the type chosen. It is also cleared on load and at the
                ' start of each browse.
                m_bIsExportGeoPDF = True
            Case Else
                m_bIsExportGeoPDF = False
        End Select
        ' With no path yet, as during frmExport_Load, there is no extension to adjust.
        If txtPath.Text = "" Then Exit Sub
        ChangeFileExtension(sType)

    End Sub
    ''' <summary>
    ''' This handler can only raise the GeoPDF flag. Clearing it is left to
    ''' cmbExportType_TextChanged, which also runs when a new item is selected.
    ''' </summary>
    Private Sub cmbExportType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbExportType.SelectedIndexChanged

        Dim sType As String = cmbExportType.Text
        Select Case sType
            Case "TerraGo GeoPDF (*.pdf)"
                m_bIsExportGeoPDF = True
        End Select

    End Sub
    ''' <summary>
    ''' Lets the user pick the output file, then sets the format combo from the chosen extension and
    ''' copies the file name into txtPath.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click

        m_bIsExportGeoPDF = False

        If m_bGeoPDFExtensionExists = True Then
            ' With the extension present, the GeoPDF filter is inserted as the fifth entry, the
            ' same place it takes in the combo list.
            dlgExportSave.Filter = "EMF (*.emf)|*.emf|EPS (*.eps)|*.eps|AI (*.ai)|*.ai|PDF (*.pdf)|*.pdf|TerraGo GeoPDF (*.pdf)|*.pdf|SVG (*.svg)|*.svg|BMP (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|TIFF (*.tif)|*.tif|GIF (*.gif)|*.gif"
        Else
            dlgExportSave.Filter = "EMF (*.emf)|*.emf|EPS (*.eps)|*.eps|AI (*.ai)|*.ai|PDF (*.pdf)|*.pdf|SVG (*.svg)|*.svg|BMP (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|TIFF (*.tif)|*.tif|GIF (*.gif)|*.gif"
        End If

        ' The combo and the filter list share their order, so SelectedIndex + 1 is the matching
        ' filter: 'EMF' at index 0 is filter 1, and with the GeoPDF entry present 'SVG' at index 5
        ' is filter 6.
        If cmbExportType.SelectedIndex <> -1 Then
            dlgExportSave.FilterIndex = cmbExportType.SelectedIndex + 1
        Else
            'Set to 4 because that is default and actually it is at index 3 but MS starts at 1.
            If m_bIsExportGeoPDF Then
                dlgExportSave.FilterIndex = 4
            Else
                dlgExportSave.FilterIndex = 4
            End If

        End If
        dlgExportSave.Title = "Export"
        dlgExportSave.ShowDialog()
        ' Whether to go on is decided from FileName alone; an empty name ends the handler with
        ' only the GeoPDF flag cleared.
        If dlgExportSave.FileName = "" Then Exit Sub
        Dim sFile As String = dlgExportSave.FileName
        ' This is the only place that enables OK, so an export always needs a browse first.
        cmdOK.Enabled = True
        ' The last three characters identify the type, so 'map.ai' yields '.ai' with its dot; that
        ' explains the '.ai' case below, which cmdOK_Click repeats.
        Dim strTemp As String = VB.Right(sFile, 3)

        Select Case strTemp

            ' Each assignment to the combo text raises TextChanged, which clears m_pExport, sets
            ' the GeoPDF flag for that item and runs ChangeFileExtension on the path still in
            ' txtPath.
            Case "emf"
                cmbExportType.Text = "EMF (*.emf)"

            Case "eps"
                cmbExportType.Text = "EPS (*.eps)"

            Case ".ai"
                cmbExportType.Text = "AI (*.ai)"

            Case "pdf"
                ' When the GeoPDF filter exists, a .pdf name means plain PDF only if filter 4 was
                ' chosen. Any other filter index, normally 5, selects GeoPDF.
                If m_bGeoPDFExtensionExists Then
                    If dlgExportSave.FilterIndex = 4 Then
                        cmbExportType.Text = "PDF (*.pdf)"
                    Else
                        cmbExportType.Text = "TerraGo GeoPDF (*.pdf)"
                        ' The flag is set here too because assigning the text the combo already
                        ' shows does not raise TextChanged, and the flag was cleared at the start
                        ' of this handler.
                        m_bIsExportGeoPDF = True
                    End If
                Else
                    cmbExportType.Text = "PDF (*.pdf)"
                End If

            Case "bmp"
                cmbExportType.Text = "BMP (*.bmp)"

            Case "tif"
                cmbExportType.Text = "TIFF (*.tif)"

            Case "jpg"
                cmbExportType.Text = "JPEG (*.jpg)"

            Case "gif"
                cmbExportType.Text = "GIF (*.gif)"

            Case "png"
                cmbExportType.Text = "PNG (*.png)"

            Case "svg"
                cmbExportType.Text = "SVG (*.svg)"

        End Select
        ' The path is stored after the combo change, so the extension adjustment triggered above
        ' works on the earlier path and this line replaces it with the file exactly as chosen.
        txtPath.Text = sFile

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Copies the seven naming flags into the naming dialog's checkboxes, shows it modally, and
    ''' copies the checkboxes back. The fields stay the values cmdOK_Click reads, and the dialog is
    ''' reloaded from them each time.
    ''' </summary>
    Private Sub cmdNamingOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNamingOptions.Click

        If m_bAddMapSeriesName = True Then
            m_pfrmExportAdvancedNaming.ChkMapSeriesName.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.ChkMapSeriesName.CheckState = CheckState.Unchecked
        End If
        If m_bAddThemeName = True Then
            m_pfrmExportAdvancedNaming.ChkThemeName.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.ChkThemeName.CheckState = CheckState.Unchecked
        End If
        If m_bAddSeriesIndexName = True Then
            m_pfrmExportAdvancedNaming.chkSeriesIndexName.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.chkSeriesIndexName.CheckState = CheckState.Unchecked
        End If
        If m_bAddLayoutName = True Then
            m_pfrmExportAdvancedNaming.chkTemplateName.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.chkTemplateName.CheckState = CheckState.Unchecked
        End If
        If m_bAddSectionName = True Then
            m_pfrmExportAdvancedNaming.chkSectionName.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.chkSectionName.CheckState = CheckState.Unchecked
        End If
        If m_bDropBaseFileName = True Then
            m_pfrmExportAdvancedNaming.chkDropBaseFileName.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.chkDropBaseFileName.CheckState = CheckState.Unchecked
        End If
        If m_bDropPageNumber = True Then
            m_pfrmExportAdvancedNaming.chkDropPageNumber.CheckState = CheckState.Checked
        Else
            m_pfrmExportAdvancedNaming.chkDropPageNumber.CheckState = CheckState.Unchecked
        End If
        ' The flags are read back however the dialog is closed, so closing it keeps whatever is
        ' ticked at that moment.
        m_pfrmExportAdvancedNaming.ShowDialog()
        m_bAddMapSeriesName = (m_pfrmExportAdvancedNaming.ChkMapSeriesName.CheckState = CheckState.Checked)
        m_bAddThemeName = (m_pfrmExportAdvancedNaming.ChkThemeName.CheckState = CheckState.Checked)
        m_bAddSeriesIndexName = (m_pfrmExportAdvancedNaming.chkSeriesIndexName.CheckState = CheckState.Checked)
        m_bAddLayoutName = (m_pfrmExportAdvancedNaming.chkTemplateName.CheckState = CheckState.Checked)
        m_bAddSectionName = (m_pfrmExportAdvancedNaming.chkSectionName.CheckState = CheckState.Checked)
        m_bDropBaseFileName = (m_pfrmExportAdvancedNaming.chkDropBaseFileName.CheckState = CheckState.Checked)
        m_bDropPageNumber = (m_pfrmExportAdvancedNaming.chkDropPageNumber.CheckState = CheckState.Checked)

    End Sub
    ''' <summary>
    ''' Exports the chosen pages. It turns font smoothing off, pauses drawing, checks the path,
    ''' splits it into folder, base name and type, and picks the exporter. One of three modes then
    ''' runs: all pages or the current section, a typed page list, or the current page only. The
    ''' first two modes handle map series layouts and section templates separately. Each page is
    ''' named, prepared by SetupToExport, rendered, finished and has its page units restored, with
    ''' an ESC check. The end restores state, may write the merge script, and closes the form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        'Turn off Font Smoothng
        Dim bTurnOnFontSmoothing As Boolean = False
        ' Smoothing is turned off only when it was on. bTurnOnFontSmoothing remembers that it must
        ' be turned back on at each exit, and stays False if the disable call did not take effect.
        If GetFontSmoothing() = True Then
            bTurnOnFontSmoothing = True
            DisableFontSmoothing()
            If GetFontSmoothing() = True Then 'If returns true then could not turn off font smoothing.
                bTurnOnFontSmoothing = False
            End If
        End If
        'Use Status Bar
        Dim pAnime As ESRI.Arcgis.esriSystem.IAnimationProgressor
        ' The status bar animation also becomes the progressor of the cancel tracker created
        ' further down, and it is hidden on each exit path.
        pAnime = m_pApp.StatusBar.ProgressAnimation
        pAnime.Animation = ESRI.Arcgis.esriSystem.esriAnimations.esriAnimationDrawing
        pAnime.Show()
        'Turn off map refreshing during processing
        Dim pMxApp As ESRI.ArcGIS.ArcMapUI.IMxApplication2
        pMxApp = m_pApp
        ' The drawing pause is undone after the export, in the Catch and before each early exit,
        ' so all those places must stay in step with this line.
        If ChkPauseDrawing.Checked = True Then pMxApp.PauseDrawing = True
        ' DoEvents lets the animation and the drawing pause take effect before the export loops
        ' keep the UI thread busy.
        System.Windows.Forms.Application.DoEvents()

        'Variable Declarations
        Dim bIsMultiPageExport, bUsingGrid As Boolean
        Dim exportFrame As ESRI.Arcgis.esriSystem.tagRECT
        Dim idx, idx2 As Integer
        Dim k, n, t, pagesPrinted As Integer
        Dim pActiveView As ESRI.ArcGIS.Carto.IActiveView
        Dim tmp As String
        Dim arrKey() As String
        Dim index, index2 As Integer
        Dim page As ESRI.ArcGIS.Carto.IPage
        Dim pmxdoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
        Dim pRasterOutputSettings As ESRI.ArcGIS.Display.IOutputRasterSettings
        Dim pMxApplication As ESRI.ArcGIS.ArcMapUI.IMxApplication
        Dim pPageRenderer As FENDEVEXPageRenderer
        Dim pPagesToPrint As Collection
        Dim pPageTemplatesList As Collection
        Dim pColl2 As Collection
        Dim pCurrentData As ESRI.ArcGIS.Output.ISettingsInRegistry
        Dim pLayout As ESRI.ArcGIS.Carto.IPageLayout
        Dim pOutputRasterSettings As ESRI.ArcGIS.Display.IOutputRasterSettings
        Dim pPageLayout As ESRI.ArcGIS.Carto.IPageLayout
        Dim TOCLayoutManager As DormeNia.DormeNiaManager
        Dim pTrackCancel As ESRI.Arcgis.esriSystem.ITrackCancel
        Dim sActiveType As String
        Dim sBookKey As String
        Dim sFileName As String
        Dim sPageFileName As String
        Dim sFileType As String
        Dim sPath As String
        Dim sName As String
        Dim s As String
        Dim pFinalExport As ESRI.ArcGIS.Output.IExport
        Dim PythonFilesList As Collection
        Dim sTemplateKey As String
        Dim sPageTemplateKey As String
        Dim sPageTemplate As String
        Dim sSectionKey As String
        Dim LayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager

        Try
            pFinalExport = Nothing
            bIsMultiPageExport = False
            ' Every page file path is appended here in export order. That order becomes the page
            ' order of the merged PDF if a script is generated.
            PythonFilesList = New Collection

            'Test other needed criteria (defined elsewhere.)  Grid Layer isn't defined until just now.
            If txtPath.Text = "" Then
                MsgBox("Selected export file location is not valid!", MsgBoxStyle.Critical)
                pAnime.Hide()
                If ChkPauseDrawing.Checked = True Then pMxApp.PauseDrawing = False
                If bTurnOnFontSmoothing = True Then EnableFontSmoothing()
                Exit Sub
            End If

            Dim bIsPathValid As Boolean
            ' CheckForValidPath accepts only a path with exactly one dot whose folder exists, so
            ' names such as 'my.book.pdf' are refused here.
            bIsPathValid = CheckForValidPath(txtPath.Text)
            If bIsPathValid = False Then
                MsgBox("Selected export file location is not valid!", MsgBoxStyle.Critical)
                pAnime.Hide()
                If ChkPauseDrawing.Checked = True Then pMxApp.PauseDrawing = False
                If bTurnOnFontSmoothing = True Then EnableFontSmoothing()
                Exit Sub
            End If

            'Get Selected File Name, Path, and Type and confirm each are valid
            sFileName = ReturnFileName(txtPath.Text)
            sPath = ReturnPath(txtPath.Text)
            ' sFileType is the last three characters of the file name: 'book.pdf' gives 'pdf' and
            ' 'book.ai' gives '.ai'. Every later type test uses these three-character forms.
            sFileType = VB.Right(sFileName, 3)
            ' Removes the extension with its dot, so "book.pdf" and "book.ai" become "book".
            sFileName = VB.Left(sFileName, InStrRev(sFileName, ".") - 1)

            'Setup Export Type
            If m_pExport Is Nothing Then
                Select Case sFileType
                    Case "emf"
                        pFinalExport = New ExportEMF
                    Case "eps"
                        pFinalExport = New ExportPS
                    Case ".ai"
                        pFinalExport = New ExportAI
                    Case "pdf"
                        ' Both GeoPDF branches build the same PDF exporter. Only the flag differs:
                        ' it is cleared when the extension is absent, so Output is then called as
                        ' for plain PDF.
                        If m_bIsExportGeoPDF Then
                            If m_bGeoPDFExtensionExists = True Then
                                pFinalExport = New ExportPDF
                            Else
                                pFinalExport = New ExportPDF
                                m_bIsExportGeoPDF = False
                            End If
                        Else
                            pFinalExport = New ExportPDF
                        End If
                        MapFonts(pFinalExport)
                    Case "bmp"
                        pFinalExport = New ExportBMP
                    Case "tif"
                        pFinalExport = New ExportTIFF
                    Case "jpg"
                        pFinalExport = New ExportJPEG
                    Case "gif"
                        pFinalExport = New ExportGIF
                    Case "png"
                        pFinalExport = New ExportPNG
                    Case "svg"
                        pFinalExport = New ExportSVG
                End Select
            Else
                pFinalExport = m_pExport
            End If
            'Confirm got it.
            If pFinalExport Is Nothing Then
                MsgBox("Error attempting to access access ArcMap Exporter!", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' The merge script is considered only for PDF output with the script option ticked;
            ' other formats never set this flag.
            If sFileType = "pdf" Then
                If chkGeneratePythonScript.Checked = True Then bIsMultiPageExport = True
            End If
            pCurrentData = CType(pFinalExport, ESRI.Arcgis.Output.ISettingsInRegistry)
            ' Settings stored for the current user under this registry key are loaded onto the
            ' exporter, whichever way it was obtained.
            pCurrentData.RestoreForCurrentUser("Software\ESRI\Export\ExportObjectsParams")

            pmxdoc = CType(m_pApp.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
            pActiveView = pmxdoc.ActiveView
            Dim pCursor As ESRI.Arcgis.Framework.IMouseCursor
            pCursor = New ESRI.ArcGIS.Framework.MouseCursor
            pCursor.SetCursor(2)
            TOCLayoutManager = New DormeNia.DormeNiaManager
            LayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
            pPageRenderer = New FENDEVEXPageRenderer
            ' The template key and type are captured before any page loop switches templates, so
            ' the original template can be reactivated at the end.
            sTemplateKey = TOCLayoutManager.ActiveKey
            sActiveType = TOCLayoutManager.ActiveType

            'Create the new progress dialog window.
            pTrackCancel = New ESRI.ArcGIS.Display.CancelTracker
            pTrackCancel.CancelOnClick = False
            pTrackCancel.CancelOnKeyPress = True
            pTrackCancel.Progressor = CType(pAnime, ESRI.Arcgis.esriSystem.IProgressor)

            ' All pages and current section share one branch. For a map series the current-section
            ' option is disabled at load, so this branch then always exports every series page.
            If optPrintAll.Checked = True Or OptPrintCurrentSection.Checked = True Then
                ' A map series is exported by stepping one renderer through pages 1 to
                ' LayoutPageCount on the same page layout, with no template switching.
                If sActiveType = "SeriesLayout" Then
                    pPageLayout = pmxdoc.PageLayout
                    'The pRasterOutputSettings.ResampleRatio gets changed between .ai, .emf, and .eps (at least) export objects.
                    If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                        pRasterOutputSettings = pFinalExport
                        SetRasterOutputQuality(pPageLayout, pRasterOutputSettings.ResampleRatio)
                    Else
                        SetRasterOutputQuality(pPageLayout, 1)
                    End If
                    'Change the Active Object to be the Main Map
                    pActiveView = pmxdoc.ActiveView
                    page = pPageLayout.Page
                    pMxApplication = m_pApp
                    pPageRenderer.SetPageLayout(pPageLayout)
                    ' The format string pads page numbers to the digit count of the last page:
                    ' with 120 pages it is 'D3', so page 7 is written as '007'.
                    s = PaddedPageNumberFormatString(CInt(pPageRenderer.LayoutPageCount))

                    For t = 1 To CInt(pPageRenderer.LayoutPageCount)
                        'Only set page if it is a page that is NOT supposed to be skipped.
                        If PrintSide(t) Then
                            pPageRenderer.SetLayoutToPage(t)
                            lblPrintStatus.Text = "Exporting page " & t & " of " & pPageRenderer.LayoutPageCount & " Press ESC to cancel..."
                            UpdateStatusBar("Exporting page " & t & " of " & pPageRenderer.LayoutPageCount & " Press ESC to cancel...", False, False)
                            sPageFileName = sFileName
                            ' With base 'atlas', 120 pages and no naming options, page 7 becomes
                            ' 'atlas_007.pdf'. With the base name dropped it becomes '_007.pdf',
                            ' and the leading underscore is trimmed a few lines down.
                            If m_bDropBaseFileName = True Then sPageFileName = ""
                            If m_bAddMapSeriesName = True Or m_bAddThemeName = True Then
                                sPageFileName = sPageFileName & pPageRenderer.PageNumberFileName(m_bAddMapSeriesName, False, m_bAddThemeName)
                            End If
                            If m_bDropPageNumber = False Then sPageFileName = sPageFileName & "_" & t.ToString(s)
                            ' '.ai' already carries its dot because the type was taken as the last
                            ' three characters, so only the other types get '.' added.
                            If sFileType = ".ai" Then
                                sPageFileName = sPageFileName & sFileType
                            Else
                                sPageFileName = sPageFileName & "." & sFileType
                            End If
                            ' The underscore is trimmed before the folder is prefixed, so the test
                            ' looks at the file name and not the path.
                            If VB.Left(sPageFileName, 1) = "_" Then sPageFileName = VB.Right(sPageFileName, Len(sPageFileName) - 1)
                            sPageFileName = sPath & sPageFileName
                            PythonFilesList.Add(sPageFileName)
                            ' SetupToExport must run before StartExporting. It fills exportFrame,
                            ' the pixel bounds and the file name, and switches the page to inches;
                            ' the unit check after the export undoes that switch.
                            Call SetupToExport(pFinalExport, CShort(pFinalExport.Resolution), exportFrame, pActiveView, sPageFileName)
                            ' StartExporting returns the device context handle that
                            ' ActiveView.Output draws into at the exporter's resolution.
                            idx = pFinalExport.StartExporting
                            'Render the export
                            If Not m_bIsExportGeoPDF Then pActiveView.Output(idx, CInt(pFinalExport.Resolution), exportFrame, Nothing, Nothing)
                            'End the export
                            pFinalExport.FinishExporting()
                            pFinalExport.Cleanup()
                            ' txtPause is converted on every page, and text that CDbl cannot read
                            ' raises an exception that ends the export in the Catch. With 5
                            ' entered, the status reads 'Pausing 5 seconds...'.
                            If chkPause.CheckState = System.Windows.Forms.CheckState.Checked AndAlso CDbl(txtPause.Text) > 0 Then
                                lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                Pause(CDbl(txtPause.Text))
                                lblPrintStatus.Text = ""
                                UpdateStatusBar("", False, True)
                            End If
                            'Set the units back to the page's default units
                            If page.Units <> m_iPageUnits Then page.Units = m_iPageUnits
                        End If
                        If pTrackCancel.Continue() = False Then Exit For
                    Next
                    ' After the loop, or after ESC, the renderer is returned to its default page.
                    Call pPageRenderer.SetLayoutToDefaultPage()
                ElseIf sActiveType = "SectionTemplate" Then
                    ' The book is found by going from the active template to its section and then
                    ' to that section's book.
                    sSectionKey = LayoutManager.ParentSectionKey(sTemplateKey)
                    sBookKey = LayoutManager.ParentBookKey(sSectionKey)
                    pagesPrinted = 0
                    'Number of pages to print if print all. Make conditional later depending on printing all or current page
                    If OptPrintCurrentSection.Checked = True Then
                        pColl2 = New Collection
                        pColl2.Add(sSectionKey)
                        n = CInt(LayoutManager.SectionPageCount(sSectionKey))
                    Else
                        pColl2 = LayoutManager.SectionKeys(sBookKey)
                        n = CInt(LayoutManager.BookPageCount(sBookKey))
                    End If


                    s = PaddedPageNumberFormatString(n)
                    For k = 1 To pColl2.Count
                        sSectionKey = CStr(pColl2.Item(k))
                        ' t is the book page number of the section's first page, used to turn a
                        ' position within the section into a book page for PrintSide.
                        t = CInt(LayoutManager.SectionStartingPageNumber(sSectionKey))
                        sName = LayoutManager.SectionName(sSectionKey)
                        pPageTemplatesList = LayoutManager.SectionPageTemplateKeys(sSectionKey)
                        'Set the page size and margins using the values from the TOC layout template
                        'The pRasterOutputSettings.ResampleRatio gets changed between .ai, .emf, and .eps (at least) export objects.
                        pPageLayout = pmxdoc.PageLayout
                        If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                            pRasterOutputSettings = pFinalExport
                            SetRasterOutputQuality(pPageLayout, pRasterOutputSettings.ResampleRatio)
                        Else
                            SetRasterOutputQuality(pPageLayout, 1)
                        End If
                        page = pPageLayout.Page
                        pActiveView = pmxdoc.ActiveView
                        pPageRenderer.SetPageLayout(pPageLayout)
                        'Start the export loop.
                        For idx2 = 1 To pPageTemplatesList.Count

                            ' pagesPrinted rises for every template entry visited, even ones
                            ' PrintSide skips, so file numbers are positions in this run.
                            ' Exporting only a section that starts at page 4, its page 5 is
                            ' written as '_02' when n is 12.
                            pagesPrinted = pagesPrinted + 1

                            'decode the custom layout key
                            tmp = CStr(pPageTemplatesList.Item(idx2))
                            ' Each entry has the form '<template key>$<page index>'. arrKey(1)
                            ' must exist, so an entry without '$' raises and ends the export.
                            arrKey = Split(tmp, "$")
                            sPageTemplateKey = arrKey(0)
                            index2 = CInt(arrKey(1))

                            ' ActiveKey is compared first so consecutive pages of one template are
                            ' not reactivated. On a switch, the layout, raster quality, page and
                            ' renderer are all read again for the new template.
                            If TOCLayoutManager.ActiveKey <> sPageTemplateKey Then
                                'Activate the custom layout
                                pCursor.SetCursor(2)
                                TOCLayoutManager.SetCurrent(sPageTemplateKey)
                                TOCLayoutManager.Activate()
                                'Set the page size and margins using the values from the custom layout template
                                'The pRasterOutputSettings.ResampleRatio gets changed between .ai, .emf, and .eps (at least) export objects.
                                pPageLayout = pmxdoc.PageLayout
                                If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                                    pRasterOutputSettings = pFinalExport
                                    SetRasterOutputQuality(pPageLayout, pRasterOutputSettings.ResampleRatio)
                                Else
                                    SetRasterOutputQuality(pPageLayout, 1)
                                End If
                                page = pPageLayout.Page
                                'Change the Active Object to be the Main Map
                                pActiveView = pmxdoc.ActiveView
                                ' A new renderer is bound to the activated layout. The
                                ' SetLayoutToDefaultPage after the loop acts on whichever renderer
                                ' is current at that point.
                                pPageRenderer = New FENDEVEXPageRenderer
                                pPageRenderer.SetPageLayout(pPageLayout)
                            End If
                            'Only set page if it is a page that is NOT supposed to be skipped.
                            If PrintSide(idx2 + t - 1) Then
                                pPageRenderer.SetLayoutToPage(index2)
                                lblPrintStatus.Text = ("Exporting page " & pagesPrinted & " of " & n & " Press ESC to cancel...")
                                UpdateStatusBar("Exporting page " & pagesPrinted & " of " & n & " Press ESC to cancel...", False, False)
                                sPageFileName = sFileName
                                If m_bDropBaseFileName = True Then sPageFileName = ""
                                If m_bAddSectionName = True Then
                                    ' Section and template names are each joined with '_'.
                                    ' PageNumberFileName's text is appended without a separator.
                                    sPageFileName = sPageFileName & "_" & LayoutManager.SectionName(sSectionKey)
                                End If
                                If m_bAddLayoutName = True Then
                                    sPageFileName = sPageFileName & "_" & LayoutManager.TemplateName(sPageTemplateKey)
                                End If
                                If m_bAddMapSeriesName = True Or m_bAddSeriesIndexName = True Or m_bAddThemeName = True Then
                                    sPageFileName = sPageFileName & pPageRenderer.PageNumberFileName(m_bAddMapSeriesName, m_bAddSeriesIndexName, m_bAddThemeName)
                                End If
                                If m_bDropPageNumber = False Then sPageFileName = sPageFileName & "_" & pagesPrinted.ToString(s)
                                If sFileType = ".ai" Then
                                    sPageFileName = sPageFileName & sFileType
                                Else
                                    sPageFileName = sPageFileName & "." & sFileType
                                End If
                                If VB.Left(sPageFileName, 1) = "_" Then sPageFileName = VB.Right(sPageFileName, Len(sPageFileName) - 1)
                                sPageFileName = sPath & sPageFileName
                                PythonFilesList.Add(sPageFileName)
                                Call SetupToExport(pFinalExport, CShort(pFinalExport.Resolution), exportFrame, pActiveView, sPageFileName)
                                idx = pFinalExport.StartExporting
                                'Render the export
                                If Not m_bIsExportGeoPDF Then pActiveView.Output(idx, CInt(pFinalExport.Resolution), exportFrame, Nothing, Nothing)
                                'End the export
                                pFinalExport.FinishExporting()
                                pFinalExport.Cleanup()
                                If chkPause.CheckState = System.Windows.Forms.CheckState.Checked AndAlso CDbl(txtPause.Text) > 0 Then
                                    lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                    UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                    Pause(CDbl(txtPause.Text))
                                    lblPrintStatus.Text = ""
                                    UpdateStatusBar("", False, True)
                                End If
                                'Set the units back to the page's default units
                                If page.Units <> m_iPageUnits Then page.Units = m_iPageUnits
                            End If
                            'Check the escape key to see if we should stop exporting
                            If pTrackCancel.Continue() = False Then Exit For
                        Next
                        ' Exit For inside the page loop leaves only that loop, so the same cancel
                        ' test is repeated below to stop the section loop as well.
                        Call pPageRenderer.SetLayoutToDefaultPage()
                        'Check the escape key to see if we should stop exporting
                        If pTrackCancel.Continue() = False Then Exit For
                    Next

                    ' Whatever template the pages ended on, the one active when the export began
                    ' is brought back.
                    If TOCLayoutManager.ActiveKey <> sTemplateKey Then
                        'Re-Activate the ORIGINAL custom layout so as not to disrupt flow or confuse user.
                        TOCLayoutManager.SetCurrent(sTemplateKey)
                        TOCLayoutManager.Activate()
                    End If

                End If

            ElseIf optPrintPages.Checked = True Then
                ' ParseOutPages returns Nothing for an empty list or one that yields no pages.
                ' That case exits here after undoing the animation, the drawing pause and the font
                ' smoothing change.
                pPagesToPrint = ParseOutPages(txtPrintPages.Text)
                If (pPagesToPrint Is Nothing) Then
                    pAnime.Hide()
                    If ChkPauseDrawing.Checked = True Then pMxApp.PauseDrawing = False
                    If bTurnOnFontSmoothing = True Then EnableFontSmoothing()
                    Exit Sub
                End If
                If sActiveType = "SeriesLayout" Then
                    '*************************************************************************************************************
                    ' - Printing Pages Other Than All or Current For Map Series
                    '*************************************************************************************************************
                    pPageLayout = pmxdoc.PageLayout
                    If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                        pRasterOutputSettings = pFinalExport
                        SetRasterOutputQuality(pPageLayout, pRasterOutputSettings.ResampleRatio)
                    Else
                        SetRasterOutputQuality(pPageLayout, 1)
                    End If
                    page = pPageLayout.Page
                    'Change the Active Object to be the Main Map
                    pActiveView = pmxdoc.ActiveView
                    pPageRenderer.SetPageLayout(pPageLayout)
                    s = PaddedPageNumberFormatString(CInt(pPageRenderer.LayoutPageCount))

                    ' Every series page is visited and tested against the requested list. The list
                    ' was already filtered by PrintSide in ParseOutPages, so the PrintSide test
                    ' here repeats that filter.
                    For t = 1 To CInt(pPageRenderer.LayoutPageCount)
                        'Only set page if it is a page that is NOT supposed to be skipped.
                        If PrintSide(t) Then
                            ' ExistsInCollection scans the whole list for each page, so the work
                            ' grows with series length times list length.
                            If ExistsInCollection(pPagesToPrint, t) Then
                                pPageRenderer.SetLayoutToPage(t)
                                lblPrintStatus.Text = "Exporting page " & t & " of " & pPagesToPrint.Count & " Press ESC to cancel..."
                                UpdateStatusBar("Exporting page " & t & " of " & pPagesToPrint.Count & " Press ESC to cancel...", False, False)
                                sPageFileName = sFileName
                                If m_bDropBaseFileName = True Then sPageFileName = ""
                                If m_bAddMapSeriesName = True Or m_bAddThemeName = True Then
                                    sPageFileName = sPageFileName & pPageRenderer.PageNumberFileName(m_bAddMapSeriesName, False, m_bAddThemeName)
                                End If
                                If m_bDropPageNumber = False Then sPageFileName = sPageFileName & "_" & t.ToString(s)
                                If sFileType = ".ai" Then
                                    sPageFileName = sPageFileName & sFileType
                                Else
                                    sPageFileName = sPageFileName & "." & sFileType
                                End If
                                If VB.Left(sPageFileName, 1) = "_" Then sPageFileName = VB.Right(sPageFileName, Len(sPageFileName) - 1)
                                sPageFileName = sPath & sPageFileName
                                PythonFilesList.Add(sPageFileName)
                                Call SetupToExport(pFinalExport, CShort(pFinalExport.Resolution), exportFrame, pActiveView, sPageFileName)
                                idx = pFinalExport.StartExporting
                                'Render the export
                                If Not m_bIsExportGeoPDF Then pActiveView.Output(idx, CInt(pFinalExport.Resolution), exportFrame, Nothing, Nothing)
                                'End the export
                                pFinalExport.FinishExporting()
                                pFinalExport.Cleanup()
                                If chkPause.CheckState = System.Windows.Forms.CheckState.Checked AndAlso CDbl(txtPause.Text) > 0 Then
                                    lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                    UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                    Pause(CDbl(txtPause.Text))
                                    lblPrintStatus.Text = ""
                                    UpdateStatusBar("", False, True)
                                End If
                                'Set the units back to the page's default units
                                If page.Units <> m_iPageUnits Then page.Units = m_iPageUnits
                            End If
                        End If
                        If pTrackCancel.Continue() = False Then Exit For
                    Next
                    Call pPageRenderer.SetLayoutToDefaultPage()
                ElseIf sActiveType = "SectionTemplate" Then
                    '*************************************************************************************************************
                    ' - Printing Pages Other Than All or Current For Normal Template
                    '*************************************************************************************************************
                    pPageTemplatesList = GetPageTemplateList(pPagesToPrint)

                    'Set the page size and margins using the values from the TOC layout template
                    'The pRasterOutputSettings.ResampleRatio gets changed between .ai, .emf, and .eps (at least) export objects.
                    pPageLayout = pmxdoc.PageLayout
                    If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                        pRasterOutputSettings = pFinalExport
                        SetRasterOutputQuality(pPageLayout, pRasterOutputSettings.ResampleRatio)
                    Else
                        SetRasterOutputQuality(pPageLayout, 1)
                    End If
                    page = pPageLayout.Page
                    pActiveView = pmxdoc.ActiveView

                    pPageRenderer.SetPageLayout(pPageLayout)
                    'Start the export loop.
                    index = 1
                    pagesPrinted = 0
                    ' Grid layouts can place one page number several times; GetPageTemplateList
                    ' stores the repeats under '<page>-1', '<page>-2' and '<page>-3'. bUsingGrid
                    ' says the next pass must read such a repeat key.
                    bUsingGrid = False
                    ' Padding here follows the number of requested pages, not the largest page
                    ' number: three requested pages give 'D1'.
                    s = PaddedPageNumberFormatString(pPagesToPrint.Count)
                    ' index walks the list by hand instead of a For loop because a page with grid
                    ' repeats is exported several times before index moves on.
                    Do While index <= pPagesToPrint.Count
                        k = CInt(pPagesToPrint.Item(index))
                        ' A requested page that no section of the book covers has no key, so Item
                        ' raises and the Catch ends the export.
                        If bUsingGrid Then
                            tmp = CStr(pPageTemplatesList.Item(k & "-" & pagesPrinted))
                        Else
                            tmp = CStr(pPageTemplatesList.Item(CStr(k)))
                        End If

                        'decode the custom layout key
                        arrKey = Split(tmp, "$")
                        sPageTemplateKey = arrKey(0)
                        index2 = CInt(arrKey(1))

                        If TOCLayoutManager.ActiveKey <> sPageTemplateKey Then
                            'Activate the custom layout
                            pCursor.SetCursor(2)
                            TOCLayoutManager.SetCurrent(sPageTemplateKey)
                            TOCLayoutManager.Activate()
                            'Set the page size and margins using the values from the custom layout template
                            'The pRasterOutputSettings.ResampleRatio gets changed between .ai, .emf, and .eps (at least) export objects.
                            pPageLayout = pmxdoc.PageLayout
                            If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                                pRasterOutputSettings = pFinalExport
                                SetRasterOutputQuality(pPageLayout, pRasterOutputSettings.ResampleRatio)
                            Else
                                SetRasterOutputQuality(pPageLayout, 1)
                            End If
                            page = pPageLayout.Page
                            'Change the Active Object to be the Main Map
                            pActiveView = pmxdoc.ActiveView
                            pPageRenderer = New FENDEVEXPageRenderer
                            pPageRenderer.SetPageLayout(pPageLayout)
                        End If

                        ' The section is found from this page's template key, so section names in
                        ' the file name belong to the section that holds the page.
                        sSectionKey = LayoutManager.ParentSectionKey(sPageTemplateKey)
                        t = CInt(LayoutManager.SectionStartingPageNumber(sSectionKey))
                        ' index2 is the page index stored after '$', given to the renderer of the
                        ' template now active.
                        pPageRenderer.SetLayoutToPage(index2)
                        lblPrintStatus.Text = "Exporting page " & index & " of " & pPagesToPrint.Count & " Press ESC to cancel..."
                        UpdateStatusBar("Exporting page " & index & " of " & pPagesToPrint.Count & " Press ESC to cancel...", False, False)
                        sPageFileName = sFileName
                        If m_bDropBaseFileName = True Then sPageFileName = ""
                        If m_bAddSectionName = True Then
                            sPageFileName = sPageFileName & "_" & LayoutManager.SectionName(sSectionKey)
                        End If
                        If m_bAddLayoutName = True Then
                            sPageFileName = sPageFileName & "_" & LayoutManager.TemplateName(sPageTemplateKey)
                        End If
                        If m_bAddMapSeriesName = True Or m_bAddSeriesIndexName = True Or m_bAddThemeName = True Then
                            sPageFileName = sPageFileName & pPageRenderer.PageNumberFileName(m_bAddMapSeriesName, m_bAddSeriesIndexName, m_bAddThemeName)
                        End If
                        If m_bDropPageNumber = False Then sPageFileName = sPageFileName & "_" & k.ToString(s)
                        ' Example: page 5 of a 12-page list with one repeat gives 'book_05.pdf'
                        ' and then 'book_05-1.pdf'.
                        If bUsingGrid Then sPageFileName = sPageFileName & "-" & CStr(pagesPrinted)
                        If sFileType = ".ai" Then
                            sPageFileName = sPageFileName & sFileType
                        Else
                            sPageFileName = sPageFileName & "." & sFileType
                        End If
                        If VB.Left(sPageFileName, 1) = "_" Then sPageFileName = VB.Right(sPageFileName, Len(sPageFileName) - 1)
                        sPageFileName = sPath & sPageFileName
                        PythonFilesList.Add(sPageFileName)

                        Call SetupToExport(pFinalExport, CShort(pFinalExport.Resolution), exportFrame, pActiveView, sPageFileName)
                        idx = pFinalExport.StartExporting

                        'Render the export
                        If Not m_bIsExportGeoPDF Then pActiveView.Output(idx, CInt(pFinalExport.Resolution), exportFrame, Nothing, Nothing)

                        'End the export
                        pFinalExport.FinishExporting()
                        pFinalExport.Cleanup()
                        If chkPause.CheckState = System.Windows.Forms.CheckState.Checked AndAlso CDbl(txtPause.Text) > 0 Then
                            lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                            UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                            Pause(CDbl(txtPause.Text))
                            lblPrintStatus.Text = ""
                            UpdateStatusBar("", False, True)
                        End If

                        'Set the units back to the page's default units
                        If page.Units <> m_iPageUnits Then page.Units = m_iPageUnits
                        ' In this mode, pagesPrinted counts how many times the current page number
                        ' has been exported, and it becomes the suffix of the next repeat key.
                        pagesPrinted = pagesPrinted + 1


                        ' Example: page 5 stored under '5' and '5-1'. The first pass reads '5',
                        ' sets pagesPrinted to 1 and finds '5-1', so index stays on 5 with
                        ' bUsingGrid set. The second pass reads '5-1', finds no '5-2', clears the
                        ' state and moves index on.
                        If KeyExists(k & "-" & pagesPrinted, pPageTemplatesList) = True Then
                            bUsingGrid = True
                            Call pPageRenderer.SetLayoutToDefaultPage()
                        Else
                            bUsingGrid = False
                            pagesPrinted = 0

                            ' When the next requested page resolves to the same template key, the
                            ' renderer stays where it is. A different key, or the end of the list,
                            ' first returns it to its default page.
                            If index < pPagesToPrint.Count Then
                                n = CInt(pPagesToPrint.Item(index + 1)) 'Get the next page.
                                sPageTemplate = CStr(pPageTemplatesList.Item(CStr(n)))
                                arrKey = Split(sPageTemplate, "$")
                                sPageTemplate = arrKey(0)
                                If sPageTemplate <> sPageTemplateKey Then
                                    Call pPageRenderer.SetLayoutToDefaultPage()
                                End If
                            Else
                                Call pPageRenderer.SetLayoutToDefaultPage()
                            End If
                            index = index + 1
                        End If
                        'Check the escape key to see if we should stop exporting
                        If pTrackCancel.Continue() = False Then
                            Call pPageRenderer.SetLayoutToDefaultPage()
                            ' Setting index to 1000000, far above any page count, makes the Do
                            ' While test fail next time, so the run ends after the renderer reset.
                            index = 1000000
                        End If
                    Loop

                    'Re-Activate the ORIGINAL custom layout so as not to disrupt flow or confuse user.
                    If TOCLayoutManager.ActiveKey <> sTemplateKey Then
                        TOCLayoutManager.SetCurrent(sTemplateKey)
                        TOCLayoutManager.Activate()
                    End If
                End If

            ElseIf optPrintCurrentPage.Checked = True Then
                '*************************************************************************************************************
                ' - Printing Only Current Page
                '*************************************************************************************************************
                'The pRasterOutputSettings.ResampleRatio gets changed between .ai, .emf, and .eps (at least) export objects.
                pLayout = pmxdoc.PageLayout
                ' Only the page the layout currently shows is exported, once, with no ESC check or
                ' pause.
                If sFileType = "emf" Or sFileType = "eps" Or sFileType = ".ai" Or sFileType = "pdf" Or sFileType = "svg" Then
                    pOutputRasterSettings = pFinalExport
                    SetRasterOutputQuality(pLayout, pOutputRasterSettings.ResampleRatio)
                Else
                    SetRasterOutputQuality(pLayout, 1)
                End If
                page = pLayout.Page

                lblPrintStatus.Text = sName & "Exporting page..."
                UpdateStatusBar(sName & "Exporting page...", False, False)

                ' The file keeps the base name with no page number or naming options, for example
                ' 'book.pdf' in the chosen folder.
                If sFileType = ".ai" Then
                    sPageFileName = sFileName & sFileType
                Else
                    sPageFileName = sFileName & "." & sFileType
                End If

                sPageFileName = sPath & sPageFileName
                PythonFilesList.Add(sPageFileName)
                ' pActiveView is still the active view read before the mode branches, and no
                ' renderer page is set, so the layout is exported as it stands.
                Call SetupToExport(pFinalExport, CShort(pFinalExport.Resolution), exportFrame, pActiveView, sPageFileName)

                idx = pFinalExport.StartExporting
                'Render the export
                If Not m_bIsExportGeoPDF Then pActiveView.Output(idx, CInt(pFinalExport.Resolution), exportFrame, Nothing, Nothing)
                'End the export
                pFinalExport.FinishExporting()
                pFinalExport.Cleanup()
                'Set the units back to the page's default units
                If page.Units <> m_iPageUnits Then page.Units = m_iPageUnits
            End If

            ' Each page already called Cleanup on the exporter. IOutputCleanup is called once more
            ' here when the exporter implements it.
            If TypeOf pFinalExport Is IOutputCleanup Then
                Dim pCleanup As IOutputCleanup
                pCleanup = pFinalExport
                pCleanup.Cleanup()
            End If

            'Restore Font Smoothing
            If bTurnOnFontSmoothing = True Then
                EnableFontSmoothing()
                bTurnOnFontSmoothing = False
            End If
            If ChkPauseDrawing.Checked = True Then pMxApp.PauseDrawing = False
            pAnime.Hide()
            lblPrintStatus.Text = ""
            ' A merge is written only when a PDF run with the script option produced more than one
            ' file. A single file needs no merge.
            If bIsMultiPageExport Then
                If PythonFilesList.Count > 1 Then
                    GeneratePythonScript(txtPath.Text, PythonFilesList)
                Else
                    PythonFilesList = Nothing
                End If
            Else
                PythonFilesList = Nothing
            End If

            Me.Close()

        Catch excep As Exception
            ' Undoes the status animation, the drawing pause and the font smoothing change, closes
            ' the form, and only then shows the exception through the handled-exception dialog.
            pAnime.Hide()
            If ChkPauseDrawing.Checked = True Then pMxApp.PauseDrawing = False
            If bTurnOnFontSmoothing = True Then
                EnableFontSmoothing()
                bTurnOnFontSmoothing = False
            End If
            Me.Close()
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to export pages." & vbCrLf, "", "", excep, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)

        End Try
    End Sub
    ''' <summary>
    ''' Makes m_pExport an exporter of the format named in the combo and opens the properties dialog
    ''' on it. An exporter that already has the right interface is kept, so options edited earlier
    ''' survive reopening the dialog; one of another type is replaced.
    ''' </summary>
    Private Sub cmdOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptions.Click

        Dim sFileType As String = cmbExportType.Text
        Dim sTitle As String

        Select Case sFileType
            Case "EMF (*.emf)"
                ' IExportEMF is tested rather than the class, so any exporter with that interface
                ' is kept. The same pattern repeats for each format below.
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportEMF
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportEMF Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportEMF
                End If
                sTitle = "EMF Options"
            Case "AI (*.ai)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportAI
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportAI Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportAI
                End If
                sTitle = "AI Options"
            Case "EPS (*.eps)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportPS
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportPS Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportPS
                End If
                sTitle = "EPS Options"
            Case "PDF (*.pdf)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportPDF
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportPDF Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportPDF
                End If
                sTitle = "PDF Options"
            Case "BMP (*.bmp)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportBMP
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportBMP Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportBMP
                End If
                sTitle = "BMP Options"
            Case "TIFF (*.tif)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportTIFF
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportTIFF Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportTIFF
                End If
                sTitle = "TIFF Options"
            Case "JPEG (*.jpg)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportJPEG
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportJPEG Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportJPEG
                End If
                sTitle = "JPEG Options"
            Case "GIF (*.gif)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportGIF
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportGIF Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportGIF
                End If
                sTitle = "GIF Options"
            Case "PNG (*.png)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportPNG
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportPNG Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportPNG
                End If
                sTitle = "PNG Options"
            Case "SVG (*.svg)"
                If m_pExport Is Nothing Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportSVG
                ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportSVG Then
                    m_pExport = New ESRI.ArcGIS.Output.ExportSVG
                End If
                sTitle = "SVG Options"
            ' Both branches use the plain PDF exporter. What differs is m_bIsExportGeoPDF, which
            ' makes cmdOK_Click skip ActiveView.Output, and the dialog title.
            Case "TerraGo GeoPDF (*.pdf)"
                If m_bGeoPDFExtensionExists = True Then
                    m_bIsExportGeoPDF = True
                    If m_pExport Is Nothing Then
                        m_pExport = New ESRI.ArcGIS.Output.ExportPDF
                    ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportPDF Then
                        m_pExport = New ESRI.ArcGIS.Output.ExportPDF
                    End If
                    sTitle = "GeoPDF Options"
                Else
                    m_bIsExportGeoPDF = False
                    If m_pExport Is Nothing Then
                        m_pExport = New ESRI.ArcGIS.Output.ExportPDF
                    ElseIf Not TypeOf m_pExport Is ESRI.ArcGIS.Output.IExportPDF Then
                        m_pExport = New ESRI.ArcGIS.Output.ExportPDF
                    End If
                    sTitle = "PDF Options"
                End If
        End Select

        ' m_pExport is still Nothing only when the combo text matched no case and no exporter had
        ' been built before.
        If m_pExport Is Nothing Then Exit Sub
        Dim frm As New VelteTro.frmExportPropDlg
        ' The dialog is handed m_pExport, and cmdOK_Click later exports with that exporter.
        frm.Export = m_pExport
        Call frm.ShowDialog(Me)
    End Sub
    Private Sub ChangeFileExtension(ByRef sFileType As String)
        'Exists purely to change the file extension when the value changes in the cboExportType
        'This is the cleanest way to deal with path changes.

        Dim sExt As String
        Dim sFile As String
        Dim sFileExt As String
        Dim arr() As String

        ' The extension is the three characters before the closing bracket: 'PDF (*.pdf)' gives
        ' 'pdf' and 'AI (*.ai)' gives '.ai', the same forms cmdOK_Click reads from a path.
        sExt = VB.Right(sFileType, 4)
        sExt = VB.Left(sExt, 3)

        sFile = txtPath.Text
        sFileExt = VB.Right(sFile, 3)

        'Either confirms that they ARE the same type or changes the extension so that they are.
        If sExt <> sFileExt Then
            ' Only the text before the first dot is kept: 'C:\out\book.emf' with 'pdf' becomes
            ' 'C:\out\book.pdf'. '.ai' is appended without another dot.
            arr = Split(sFile, ".")
            If sExt <> ".ai" Then
                txtPath.Text = arr(0) & "." & sExt
            Else
                txtPath.Text = arr(0) & sExt
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes the current page list to frmSelectPages through g_sPageListString and reads the
    ''' global back once the modal dialog has closed.
    ''' </summary>
    Private Sub cmdSelectPages_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectPages.Click
        Dim frm As New frmSelectPages

        g_sPageListString = txtPrintPages.Text
        frm.ShowDialog()
        frm.Dispose()

        ' An empty result leaves the text box unchanged. A non-empty one also selects the pages
        ' option through txtPrintPages_TextChanged.
        If Len(g_sPageListString) > 0 Then
            txtPrintPages.Text = g_sPageListString
        End If

    End Sub
    ''' <summary>
    ''' Sets up the form: gets the running application, creates the naming dialog, detects the
    ''' GeoPDF extension, fills both combos and resets the naming flags. The defaults depend on
    ''' whether the active template is a map series layout.
    ''' </summary>
    Private Sub frmExport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' AppRef is the ArcGIS class that refers to the application it runs inside. An instance
        ' made from its type is kept in m_pApp for the status bar, the document and the drawing
        ' pause.
        Dim pAppT As System.Type = CreateObject("esriFramework.AppRef").GetType()
        Dim pAppO As Object = System.Activator.CreateInstance(pAppT)
        m_pApp = CType(pAppO, ESRI.Arcgis.Framework.IApplication)

        m_pfrmExportAdvancedNaming = New frmExportAdvancedNaming

        '1.  Check for GeoPDF Extension
        CheckForGeoPDFExtension()
        '2.  Set Is Export GeoPDF via extension to default option of False.
        m_bIsExportGeoPDF = False

        ' PrintSide compares against these exact strings, so their wording and spelling decide
        ' which pages are exported.
        cmbPrintSides.Items.Add("All pages in range")
        cmbPrintSides.Items.Add("Odd Pages")
        cmbPrintSides.Items.Add("Even Pages")
        cmbPrintSides.Text = "All pages in range"

        ' Items are added in the same order as the save dialog's filter entries, with GeoPDF fifth
        ' only when the extension exists. cmdBrowse_Click relies on this when it sets FilterIndex
        ' to SelectedIndex + 1.
        cmbExportType.Items.Add("EMF (*.emf)")
        cmbExportType.Items.Add("EPS (*.eps)")
        cmbExportType.Items.Add("AI (*.ai)")
        cmbExportType.Items.Add("PDF (*.pdf)")

        If m_bGeoPDFExtensionExists = True Then
            cmbExportType.Items.Add("TerraGo GeoPDF (*.pdf)")
        End If

        cmbExportType.Items.Add("SVG (*.svg)")
        cmbExportType.Items.Add("BMP (*.bmp)")
        cmbExportType.Items.Add("JPEG (*.jpg)")
        cmbExportType.Items.Add("PNG (*.png)")
        cmbExportType.Items.Add("TIFF (*.tif)")
        cmbExportType.Items.Add("GIF (*.gif)")
        ' Index 3 is 'PDF (*.pdf)'. Setting it raises TextChanged, which clears m_pExport and the
        ' GeoPDF flag and stops at the empty path.
        cmbExportType.SelectedIndex = 3
        cmdOK.Enabled = False

        Dim TOCLayoutManager As DormeNia.DormeNiaManager
        Dim sActiveType As String
        TOCLayoutManager = New DormeNia.DormeNiaManager
        sActiveType = TOCLayoutManager.ActiveType

        ' For a map series, the series index and section name options are switched off and the
        ' current-section option is disabled. The series loops in cmdOK_Click do not read those
        ' flags.
        If sActiveType = "SeriesLayout" Then
            m_pfrmExportAdvancedNaming.chkSeriesIndexName.Enabled = False
            m_pfrmExportAdvancedNaming.ChkMapSeriesName.Enabled = True
            m_pfrmExportAdvancedNaming.ChkThemeName.Enabled = True
            m_pfrmExportAdvancedNaming.chkTemplateName.Enabled = True
            m_pfrmExportAdvancedNaming.chkSectionName.Enabled = False
            m_bAddMapSeriesName = False
            m_bAddThemeName = False
            m_bAddSeriesIndexName = False
            m_bAddLayoutName = False
            m_bAddSectionName = False
            m_bDropBaseFileName = False
            OptPrintCurrentSection.Enabled = False
        Else
            m_pfrmExportAdvancedNaming.chkSeriesIndexName.Enabled = True
            m_pfrmExportAdvancedNaming.ChkMapSeriesName.Enabled = True
            m_pfrmExportAdvancedNaming.ChkThemeName.Enabled = True
            m_pfrmExportAdvancedNaming.chkTemplateName.Enabled = True
            m_pfrmExportAdvancedNaming.chkSectionName.Enabled = True
            m_bAddMapSeriesName = False
            m_bAddThemeName = False
            m_bAddSeriesIndexName = False
            m_bAddLayoutName = False
            m_bAddSectionName = False
            m_bDropBaseFileName = False
            OptPrintCurrentSection.Enabled = True
        End If
        ' The script options default to generating and running the merge while keeping the
        ' single-page PDFs.
        txtPause.Text = 0
        chkPause.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkGeneratePythonScript.CheckState = System.Windows.Forms.CheckState.Checked
        chkRunPythonScript.CheckState = System.Windows.Forms.CheckState.Checked
        chkDeletePDFs.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub
    ''' <summary>
    ''' The naming dialog lives as long as this form, so it is closed here along with the references
    ''' to the application and the exporter.
    ''' </summary>
    Private Sub frmExport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        m_pfrmExportAdvancedNaming.Close()
        m_pApp = Nothing
        m_pExport = Nothing
    End Sub
    ''' <summary>
    ''' Accepts a path only when it contains exactly one dot and the folder before its last
    ''' backslash exists.
    ''' </summary>
    Private Function CheckForValidPath(ByRef sPathName As String) As Boolean
        'Just lets other user know there's a problem going on.
        Dim sDir As String
        Dim bExistFlag As Boolean
        Dim arr() As String
        bExistFlag = False

        arr = Split(sPathName, ".")
        ' Split gives one element for a path with no dot and three or more for two dots; both
        ' leave the result False.
        If UBound(arr) <> 0 Then
            If UBound(arr) = 1 Then
                Dim idx As Integer = InStrRev(sPathName, "\")
                ' Example: for 'C:\maps\book.pdf', idx is 8 and the length is 16, so Left keeps 16
                ' - 9 = 7 characters, 'C:\maps'.
                sDir = VB.Left(sPathName, Len(sPathName) - (Len(sPathName) - idx + 1))
                If Dir(sDir, FileAttribute.Directory) <> "" Then bExistFlag = True
            End If
        End If

        CheckForValidPath = bExistFlag

    End Function
    ''' <summary>
    ''' Decides from the print-sides combo whether a page number is exported. 'Odd Pages' keeps odd
    ''' numbers, 'Even Pages' keeps even ones, and any other text keeps all. ParseOutPages,
    ''' GetPageTemplateList and the page loops all call it.
    ''' </summary>
    Private Function PrintSide(ByRef vPageNumber As Object) As Boolean
        'AllP/O/E X Y   X<=Y
        'AllP    0 0   True
        'OddP E E O   True
        'OddP    1 2   True
        'OddP    1 3   False
        'OddP E O E   False
        'EvenP   0 0   False
        'EvenP E E O   False
        'EvenP   0 1   True
        'EvenP E O E   True

        'The first letter is whether we can print all ("All"), odd ("O"), or even ("E")
        'pages in the current page range.  We then check to see if a script is defined
        'and a particular page should not be printed.  If so, don't print.
        'The second letter is whether the page number is even ("E") or odd ("O").
        'e.g. The first test would read you cannot print odd pages in the current range and the
        'page number is even.  Therefore, don't print.

        Dim I As Object

        Select Case cmbPrintSides.Text
            Case "Odd Pages"
                I = vPageNumber
                ' A number is even when half of it equals its rounded half: 6 / 2 = 3 equals
                ' Math.Round(3), while 7 / 2 = 3.5 differs from Math.Round(3.5) = 4. So with 'Odd
                ' Pages', 7 is kept and 6 is not.
                If I / 2 = Math.Round(I / 2) Then
                    PrintSide = False
                Else
                    PrintSide = True
                End If

            Case "Even Pages"
                I = vPageNumber
                If I / 2 = Math.Round(I / 2) Then
                    PrintSide = True
                Else
                    PrintSide = False

                End If

            Case Else
                PrintSide = True
        End Select
    End Function
    ''' <summary>
    ''' Prepares the exporter for one page. It reads the active view's export frame, switches the
    ''' layout page to inches, sizes the pixel bounds from page size and resolution, and sets the
    ''' file name. ExportFrame is ByRef so the caller passes the same frame to Output. The active
    ''' view is cast to IPageLayout, so any other kind of view raises.
    ''' </summary>
    Private Sub SetupToExport(ByRef pExport As IExport, ByRef dpi As Short, ByRef ExportFrame As ESRI.Arcgis.esriSystem.tagRECT, ByRef pActiveView As ESRI.ArcGIS.Carto.IActiveView, ByRef sExportFileName As String)

        Dim pEnv As ESRI.Arcgis.Geometry.IEnvelope
        pEnv = New ESRI.Arcgis.Geometry.Envelope

        'Get the Active View's Export Frame Size but don't trust it to match what is expected.
        ExportFrame = pActiveView.ExportFrame

        'Set the export frame width and height to the selected size
        Dim pPage As ESRI.ArcGIS.Carto.IPage
        Dim pPageLayout As ESRI.ArcGIS.Carto.IPageLayout
        pPageLayout = CType(pActiveView, ESRI.ArcGIS.Carto.IPageLayout)
        pPage = pPageLayout.Page
        'Supposed to hopefully make sure that text in borders will stay in place!
        m_iPageUnits = pPage.Units
        If pPage.Units <> ESRI.ArcGIS.esriSystem.esriUnits.esriInches Then pPage.Units = ESRI.ArcGIS.esriSystem.esriUnits.esriInches

        'for layout view, compute the export rectangle using the page size (in inches)
        Dim dWidth As Double
        Dim dHeight As Double
        pPage.QuerySize(dWidth, dHeight)
        ' Pixel bounds are page inches times resolution: an 8.5 by 11 inch page at 300 dpi gives
        ' 2550 by 3300. The same values become the right and bottom of the frame, whose left and
        ' top are set to 0.
        pEnv.PutCoords(0, 0, dWidth * pExport.Resolution, dHeight * pExport.Resolution)

        'override the export frame coordinates using the above values
        ExportFrame.right = CInt(dWidth * pExport.Resolution)
        ExportFrame.bottom = CInt(dHeight * pExport.Resolution)
        ExportFrame.left = 0
        ExportFrame.top = 0

        With pExport
            .PixelBounds = pEnv
            .ExportFileName = sExportFileName
        End With
    End Sub
    ''' <summary>
    ''' Adds thirteen mappings from Windows font names to the standard PostScript font names, but
    ''' only on exporters that offer a font map environment. cmdOK_Click calls it only for a newly
    ''' built PDF exporter.
    ''' </summary>
    Private Sub MapFonts(ByRef pExport As IExport)
        If Not TypeOf pExport Is IFontMapEnvironment Then
            Exit Sub
        End If


        Dim pFontMap As IFontMap2
        Dim pFontMapEnvironment As IFontMapEnvironment
        Dim pFontMapCollection As IFontMapCollection

        pFontMapEnvironment = pExport
        pFontMapCollection = pFontMapEnvironment.FontMapCollection

        '  setup the font map collection
        pFontMap = New FontMap
        pFontMap.SetMapping("Arial", "Helvetica")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Arial Bold", "Helvetica-Bold")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Arial Bold Italic", "Helvetica-BoldOblique")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Arial Italic", "Helvetica-Oblique")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Courier New", "Courier")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Courier New Bold", "Courier-Bold")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Courier New Bold Italic", "Courier-BoldOblique")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Courier New Italic", "Courier-Oblique")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Symbol", "Symbol")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Times New Roman", "Times-Roman")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Times New Roman Bold", "Times-Bold")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Times New Roman Bold Italic", "Times-BoldItalic")
        pFontMapCollection.Add(pFontMap)

        pFontMap = New FontMap
        pFontMap.SetMapping("Times New Roman Italic", "Times-Italic")
        pFontMapCollection.Add(pFontMap)

    End Sub
    ''' <summary>
    ''' Turns a typed page list into page numbers, keeping only those PrintSide accepts. Returns
    ''' Nothing for an empty string or when no number survives. Duplicates are kept, so '2,2' lists
    ''' page 2 twice.
    ''' </summary>
    Private Function ParseOutPages(ByRef sPagesToPrint As String) As Collection
        'Returns a collection of numbers which are the page numbers (starting index 1)
        'to be display for export.
        Dim arrPages As String()
        Dim arrPgSingle As String()
        Dim arrPageNumbers As String()
        Dim pagesToPrint As Collection
        Dim idx, iPageStart, iPageEnd, iSinglePage As Integer
        Dim pagesInBook As Integer

        ParseOutPages = Nothing

        If Len(sPagesToPrint) = 0 Then
            Exit Function
        End If

        ' Spaces are removed by splitting on them and joining the parts, so '1 - 3, 8' reads as
        ' '1-3,8'. It is then split at commas into '1-3' and '8'.
        arrPageNumbers = Split(sPagesToPrint, " ")
        Dim tmp As String
        tmp = Join(arrPageNumbers, "")
        arrPages = Split(tmp, ",")

        pagesToPrint = New Collection

        For idx = 0 To UBound(arrPages)
            arrPgSingle = Split(arrPages(idx), "-")
            ' A piece with one dash is a range. Example: '1-3' adds 1, 2 and 3 with all pages, but
            ' only 1 and 3 with 'Odd Pages'.
            If UBound(arrPgSingle) = 1 Then
                If IsNumeric(arrPgSingle(0)) And IsNumeric(arrPgSingle(1)) Then
                    ' Each bound passes through CShort, so a number above 32767 raises an
                    ' overflow, which reaches the Catch in cmdOK_Click.
                    iPageStart = CShort(arrPgSingle(0))
                    iPageEnd = CShort(arrPgSingle(1))

                    ' A reversed range such as '6-3' fails the loop test at once and adds nothing.
                    Do Until iPageStart > iPageEnd
                        If PrintSide(iPageStart) Then pagesToPrint.Add(iPageStart)
                        iPageStart = iPageStart + 1
                    Loop
                End If
            ElseIf UBound(arrPgSingle) < 1 Then
                ' Split returns at least one element, so this branch always has UBound 0 and is
                ' the single-number case. Pieces with two or more dashes, non-numeric text and
                ' empty pieces left by ',,' are ignored.
                pagesInBook = UBound(arrPgSingle)
                Select Case pagesInBook

                    Case 0
                        If IsNumeric(arrPgSingle(0)) Then
                            iSinglePage = CShort(arrPgSingle(0))
                            If PrintSide(iSinglePage) Then pagesToPrint.Add(iSinglePage)
                        End If

                End Select

            End If

        Next

        ' Returning Nothing here makes cmdOK_Click stop without exporting anything.
        If pagesToPrint.Count = 0 Then Exit Function

        ParseOutPages = pagesToPrint
    End Function
    ''' <summary>
    ''' Maps each requested page of the active template's book to the entry that draws it, keyed by
    ''' page number as text. It walks every section and every page template entry, computes book
    ''' page numbers from each section's starting page, and keeps pages that pass PrintSide and are
    ''' in pPagesToPrint. cmdOK_Click splits each value on '$'.
    ''' </summary>
    Private Function GetPageTemplateList(ByRef pPagesToPrint As Collection) As Collection

        Dim sectionIndex As Object
        Dim index As Object
        Dim iStartingPageNumber As Integer
        Dim TOCLayoutManager As DormeNia.DormeNiaManager
        Dim LayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        Dim pTemplateKeys As Collection
        Dim pPageNumbersToTemplates As Collection
        Dim sBookKey As String
        Dim sSectionKey As String
        Dim sTemplateKey As String
        Dim sPageTemplate As String

        'Get all the templates being used in the book, PLUS
        'If there is a grid layout, then determine which Page Templates will actually show up.

        TOCLayoutManager = New DormeNia.DormeNiaManager
        LayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        ' The book is found from the active template, so the active template must belong to a
        ' section of a book.
        sTemplateKey = TOCLayoutManager.ActiveKey
        sSectionKey = LayoutManager.ParentSectionKey(sTemplateKey)
        sBookKey = LayoutManager.ParentBookKey(sSectionKey)

        'Get all the sheets this custom TOC layout is used on
        Dim pSectionKeys As Collection
        pSectionKeys = LayoutManager.SectionKeys(sBookKey)

        pPageNumbersToTemplates = New Collection

        For sectionIndex = 1 To pSectionKeys.Count
            sSectionKey = CStr(pSectionKeys.Item(sectionIndex))

            'Collection of keys to the Page Templates being used
            pTemplateKeys = LayoutManager.SectionPageTemplateKeys(sSectionKey)

            iStartingPageNumber = CInt(LayoutManager.SectionStartingPageNumber(sSectionKey))
            For index = 1 To pTemplateKeys.Count
                ' A section starting at page 5 with three entries covers pages 5, 6 and 7: index 2
                ' is book page 6.
                If PrintSide(index + iStartingPageNumber - 1) Then
                    If ExistsInCollection(pPagesToPrint, index + iStartingPageNumber - 1) Then
                        'Key is a string
                        sPageTemplate = CStr(pTemplateKeys.Item(index))

                        'Grid layouts can place the same page more than once, so repeated pages get a suffixed key.
                        If Not KeyExists(CStr(index + iStartingPageNumber - 1), pPageNumbersToTemplates) Then
                            ' The first entry for a page is stored under '6'. Later entries for
                            ' the same number go under '6-1', '6-2' and '6-3', the keys
                            ' cmdOK_Click probes with KeyExists to export repeats.
                            pPageNumbersToTemplates.Add(sPageTemplate, CStr(index + iStartingPageNumber - 1))
                        Else
                            If Not KeyExists(index + iStartingPageNumber - 1 & "-1", pPageNumbersToTemplates) Then
                                pPageNumbersToTemplates.Add(sPageTemplate, CStr(index + iStartingPageNumber - 1 & "-1"))
                            Else
                                If Not KeyExists(index + iStartingPageNumber - 1 & "-2", pPageNumbersToTemplates) Then
                                    pPageNumbersToTemplates.Add(sPageTemplate, CStr(index + iStartingPageNumber - 1 & "-2"))
                                Else
                                    ' A fifth entry for one page number finds all four keys taken
                                    ' and is not stored.
                                    If Not KeyExists(index + iStartingPageNumber - 1 & "-3", pPageNumbersToTemplates) Then
                                        pPageNumbersToTemplates.Add(sPageTemplate, CStr(index + iStartingPageNumber - 1 & "-3"))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next

        GetPageTemplateList = pPageNumbersToTemplates

    End Function
    ''' <summary>
    ''' Linear scan of the collection; returns True at the first item equal to pItem and False for
    ''' an empty collection.
    ''' </summary>
    Private Function ExistsInCollection(ByRef pCollection As Collection, ByRef pItem As Object) As Boolean
        Dim i As Object
        Dim pObj As Object
        ExistsInCollection = False
        For i = 1 To pCollection.Count
            pObj = pCollection.Item(i)
            ' Under Option Strict Off this comparison is late bound, so a stored page number 5
            ' matches 5 passed as an Object.
            If pObj = pItem Then
                ExistsInCollection = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Tests for a key by reading it. Collection.Item raises on a missing key, which On Error sends
    ''' to Kerror to return False.
    ''' </summary>
    Private Function KeyExists(ByRef Key As String, ByRef pStringCollection As Collection) As Boolean
        Dim strTmp As String
        On Error GoTo Kerror
        strTmp = CStr(pStringCollection.Item(Key))

        Return True
Kerror:
        Return False
    End Function
    ''' <summary>
    ''' Builds a .NET 'D' format string whose width is the digit count of MaxPageNumber, so numbers
    ''' formatted with it line up.
    ''' </summary>
    Private Function PaddedPageNumberFormatString(ByRef MaxPageNumber As Integer) As String
        Dim lPosition As Object
        Dim sFormat As String
        Dim sMaxPageNumber As String
        Dim sValue As String

        sFormat = "D"
        sMaxPageNumber = CStr(MaxPageNumber)
        sValue = ""

        For lPosition = 1 To Len(sMaxPageNumber)
            sValue = sValue & "0"
        Next

        ' The zeros only count the digits: 125 gives three zeros and the format 'D3', and 9 gives
        ' 'D1'.
        sFormat = "D" & CStr(Len(sValue))

        PaddedPageNumberFormatString = sFormat

    End Function
    ''' <summary>
    ''' Writes one resample ratio into the display transformation of the layout and of the map in
    ''' each map frame on it, so every map draws at the same ratio during export.
    ''' </summary>
    Public Sub SetRasterOutputQuality(ByRef pPageLayout As ESRI.ArcGIS.Carto.IPageLayout, ByRef lOutputQuality As Integer)
        'Sets the resample ratio in order to get high quality exports in PDF.
        'Since forever due to low quality exports, I finally discovered this
        'key piece of information on a forum somewhere on line in ESRI's website.

        'See this:  http://forums.arcgis.com/threads/33128-WYSIWYG-POD-output-quality?p=105973#post105973

        'Declare variables.
        Dim pMap As ESRI.ArcGIS.Carto.IMap
        Dim pPageLayoutActive As ESRI.ArcGIS.Carto.IActiveView
        Dim pElement As ESRI.ArcGIS.Carto.IElement
        Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer
        Dim pMapFrame As ESRI.ArcGIS.Carto.IMapFrame
        Dim pOutputRasterSettingsMap As ESRI.ArcGIS.Display.IOutputRasterSettings
        Dim pActiveView As ESRI.ArcGIS.Carto.IActiveView

        'See if have been give a pageLayout or a map
        pPageLayoutActive = CType(pPageLayout, ESRI.ArcGIS.Carto.IActiveView)

        'if is a map set the resample ratio
        If TypeOf pPageLayoutActive Is ESRI.ArcGIS.Carto.IMap Then


            ' Reached only when the object passed in also implements IMap; then only its own
            ' display is set.
            pOutputRasterSettingsMap = CType(pPageLayoutActive.ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)


            pOutputRasterSettingsMap.ResampleRatio = lOutputQuality


        ElseIf TypeOf pPageLayoutActive Is ESRI.ArcGIS.Carto.IPageLayout Then

            'iterate through the mapframes and set the resample ratio on each

            pOutputRasterSettingsMap = CType(pPageLayoutActive.ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)

            pOutputRasterSettingsMap.ResampleRatio = lOutputQuality

            ' The layout's elements are walked from Reset until Next returns Nothing, and only map
            ' frame elements are changed.
            pGraphicsContainer = CType(pPageLayoutActive, ESRI.ArcGIS.Carto.IGraphicsContainer)


            'Iterate through the elements set their ResampleRatio if they are MapFrame

            pGraphicsContainer.Reset()

            pElement = pGraphicsContainer.Next

            Do Until pElement Is Nothing

                If TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then

                    pMapFrame = CType(pElement, ESRI.ArcGIS.Carto.IMapFrame)

                    pActiveView = CType(pMapFrame.Map, ESRI.ArcGIS.Carto.IActiveView)

                    pOutputRasterSettingsMap = CType(pActiveView.ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)


                    pOutputRasterSettingsMap.ResampleRatio = lOutputQuality

                End If

                ' DoEvents on each element keeps the form responsive on layouts with many
                ' elements.
                System.Windows.Forms.Application.DoEvents()

                pElement = pGraphicsContainer.Next()

            Loop

            pMap = Nothing
            pMapFrame = Nothing
            pGraphicsContainer = Nothing
            pActiveView = Nothing


        End If

        pOutputRasterSettingsMap = Nothing

    End Sub
    ''' <summary>
    ''' Looks the extension up by its registered name in the extension manager and stores whether it
    ''' was found, for Load, Browse, Options and OK to read.
    ''' </summary>
    Private Sub CheckForGeoPDFExtension()
        'Checks if there is a GeoPDF extension.
        m_bGeoPDFExtensionExists = False

        Dim pExt As ESRI.Arcgis.esriSystem.IExtension
        Dim pExtMGR As ESRI.Arcgis.esriSystem.IExtensionManager

        pExtMGR = New ESRI.ArcGIS.esriSystem.ExtensionManager

        pExt = pExtMGR.FindExtension("TerraGo Technologies GeoPDF Extension")
        'The above code functions even if no extensions are checked out.

        If pExt Is Nothing Then
            m_bGeoPDFExtensionExists = False
        Else
            m_bGeoPDFExtensionExists = True
        End If
    End Sub
    ''' <summary>
    ''' Any edit of the page list, typed or set by cmdSelectPages_Click, selects the pages option,
    ''' so that list is the one cmdOK_Click parses.
    ''' </summary>
    Private Sub txtPrintPages_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrintPages.TextChanged
        optPrintPages.Checked = True
    End Sub
    ''' <summary>
    ''' SPI_GETFONTSMOOTHING writes its answer through the ByRef pvParam. uiParam is passed there
    ''' too, so its value afterwards is the setting, and non-zero means on.
    ''' </summary>
    Public Function GetFontSmoothing() As Boolean
        'Returns whether Font Smoothing is set to ON on user's Display Setttings Properties.
        'Need to Declare SPI_GETFONTSMOOTHING
        'Need to Declare Function SystemParametersInfo
        Dim uiParam As UInteger
        Dim b As Boolean
        Dim uiAction As UInteger
        Dim fWinIni As UInteger
        uiAction = SPI_GETFONTSMOOTHING
        uiParam = 0
        fWinIni = 0
        b = SystemParametersInfo(uiAction, uiParam, uiParam, fWinIni)
        If uiParam > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' uiParam 1 turns smoothing on. cmdOK_Click calls this only when smoothing was on before the
    ''' export and its disable call took effect.
    ''' </summary>
    Public Sub EnableFontSmoothing()
        'Turns font smoothing ON
        Dim uiParam As UInteger
        Dim pvParam As UInteger
        Dim b As Boolean
        Dim uiAction As UInteger
        Dim fWinIni As UInteger
        uiAction = SPI_SETFONTSMOOTHING
        uiParam = 1
        pvParam = 0
        fWinIni = SPIF_UPDATEINIFILE
        b = SystemParametersInfo(uiAction, uiParam, pvParam, fWinIni)
    End Sub
    ''' <summary>
    ''' uiParam 0 turns smoothing off. It is the same variable passed as pvParam, which the SET
    ''' action does not use for its value.
    ''' </summary>
    Public Sub DisableFontSmoothing()
        'Turns font smoothing OFF
        Dim uiParam As UInteger
        Dim b As Boolean
        Dim uiAction As UInteger
        Dim fWinIni As UInteger
        uiAction = SPI_SETFONTSMOOTHING
        uiParam = 0
        fWinIni = SPIF_UPDATEINIFILE
        b = SystemParametersInfo(uiAction, uiParam, uiParam, fWinIni)
    End Sub
    ''' <summary>
    ''' Writes an arcpy script that creates the combined PDF named in txtPath and appends each page
    ''' file in list order. It then optionally runs the script and deletes the page files.
    ''' </summary>
    Public Sub GeneratePythonScript(ByVal sExportFile As String, ByRef PythonFileNames As Collection)
        Dim PythonScriptFileName As String
        Dim pyfile As String
        Dim i As Object
        ' The script path replaces the last four characters of txtPath with '.py':
        ' 'C:\out\book.pdf' gives 'C:\out\book.py'.
        PythonScriptFileName = VB.Left(txtPath.Text, Len(txtPath.Text) - 4)
        PythonScriptFileName = PythonScriptFileName & ".py"
        'Kill it if it exists.
        If Dir(PythonScriptFileName, FileAttribute.Normal) <> "" Then Kill(PythonScriptFileName)
        lblPrintStatus.Text = "Generating python script..."
        UpdateStatusBar("Generating python script...", False, False)
        ' File number 1 is opened for output here and closed by FileClose(1) after the last line.
        ' Each PrintLine writes one line of the script.
        FileOpen(1, PythonScriptFileName, OpenMode.Output)
        PrintLine(1, "# SelriNex Layout Manager")
        PrintLine(1, "# PDF Merge Script")
        PrintLine(1, "# Created: " & Now())
        PrintLine(1, "")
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
        ' Paths go into Python raw strings, so the backslashes of Windows paths are kept as
        ' written.
        PrintLine(1, "finalPdf = arcpy.mapping.PDFDocumentCreate(r""" & txtPath.Text & """)")
        PrintLine(1, "")
        PrintLine(1, "# Add pages to output file")
        PrintLine(1, "#")

        'Add each individual file to a combined PDF
        For i = 1 To PythonFileNames.Count
            ' Each page file adds an appendPages call and a progress print, so pages merge in the
            ' order cmdOK_Click listed them.
            pyfile = CStr(PythonFileNames.Item(i))
            PrintLine(1, "finalPdf.appendPages(r""" & pyfile & """)")
            PrintLine(1, "print ""Adding " & pyfile & "...""")
        Next
        PrintLine(1, "print ""Closing " & txtPath.Text & "...""")
        PrintLine(1, "")
        PrintLine(1, "# Update the properties of the final pdf")
        PrintLine(1, "#")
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

        'Run the script to generate a PDF
        If chkRunPythonScript.Checked Then
            ' Any earlier combined PDF at the target path is deleted before the script runs, so it
            ' is not left in place if the merge does not write a new one.
            If Dir(txtPath.Text, FileAttribute.Normal) <> "" Then Kill(txtPath.Text)
            Dim pythonexe As String
            pythonexe = GetPythonPath()
            'Confirm that it is actually a path
            If Len(pythonexe) <= 0 Then
                ' Without a Python path the method returns here. That also skips deleting the page
                ' PDFs and clearing the status text.
                MsgBox("Unable to find python.exe! Can't run python script.", MsgBoxStyle.Exclamation, "Python Not Found!")
                Exit Sub
            End If
            'It's a path so we know we can run the program and start up a default cmd prompt based on the outcome.
            lblPrintStatus.Text = "Running python script..."
            UpdateStatusBar("Running python script...", False, False)
            ' The script path is quoted so a folder name with spaces reaches Python as one
            ' argument.
            ExecuteCommand(pythonexe & " """ & PythonScriptFileName & """")
        End If

        'Delete single page PDFs

        If chkDeletePDFs.Checked Then
            ' Each listed page file is deleted if Dir finds it. This runs after ExecuteCommand
            ' returns and only when the delete option is ticked.
            lblPrintStatus.Text = "Deleting single page PDFs..."
            UpdateStatusBar("Deleting single page PDFs...", False, False)
            For i = 1 To PythonFileNames.Count
                pyfile = CStr(PythonFileNames.Item(i))
                If Dir(pyfile, FileAttribute.Normal) <> "" Then Kill(pyfile)
            Next
        End If

        'Cleanup
        lblPrintStatus.Text = ""
        UpdateStatusBar("", False, True)
        ' PythonFileNames is ByRef, so this also sets the caller's PythonFilesList to Nothing.
        PythonFileNames = Nothing
    End Sub
End Class
