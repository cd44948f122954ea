' Prints ArcMap page layouts from a dialog, either to the application's printer or to one file per
' printed page. A layout is either a series layout, whose pages a page renderer steps through, or
' a book of sections, whose page templates each name a table-of-contents layout and a page within
' it. The OK handler picks the pages from the chosen option, sets each page on the renderer, asks
' how many printer tiles it needs, and computes device and page bounds before drawing each copy. A
' small set of helpers turns the typed page list and the odd/even choice into page numbers and
' keyed template entries. The image-quality slider writes into the active view's resample ratio,
' and that ratio is copied onto every layout and its map frames before the layout prints. The
' application reference is obtained on load and released on close, so printing and setup depend on
' the form having loaded first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Runtime.InteropServices
Imports stdole
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.CatalogUI
Imports System.IO
Imports FENDEVEXExceptionHandler.HandledExceptionManager
Imports VelteTro.General_Functions
Imports ESRI.ArcGIS.Catalog
Imports FENDEVEXBookLayouts

''' <summary>
''' Modal print dialog whose handlers share the application reference and the raster settings object
''' captured in frmPrint_Load.
''' </summary>
Friend Class frmPrint
    Inherits System.Windows.Forms.Form

#Region "Class Level Variables"

    ''' <summary>
    ''' Running ArcMap application, set in frmPrint_Load and cleared in frmPrint_FormClosed; the
    ''' printer, document and status bar are all reached through it.
    ''' </summary>
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' Output raster settings of the active view's screen display transformation, not a copy: the
    ''' slider writes its ResampleRatio directly and SetRasterOutputQuality reads it back for each
    ''' layout it prepares.
    ''' </summary>
    Private m_pOutputRasterSettings As ESRI.ArcGIS.Display.IOutputRasterSettings


#End Region

#Region "Form Events"
    ''' <summary>
    ''' Print-to-file forces one copy, because within a page the file name stays the same for every
    ''' pass of the copy loop, so extra copies would all target one file.
    ''' </summary>
    Private Sub chkPrintToFile_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrintToFile.CheckStateChanged
        If chkPrintToFile.CheckState = CheckState.Checked Then
            txtCopies.Text = CStr(1)
            fraCopies.Enabled = False
            txtCopies.Enabled = False
            lblNumberofCopies.Enabled = False
        Else
            ' Unchecking gives the copies controls back but keeps whatever count was forced to 1.
            fraCopies.Enabled = True
            txtCopies.Enabled = True
            lblNumberofCopies.Enabled = True
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the whole print job. The job first settles the output target, then follows one of four
    ''' page-selection modes and restores the active layout afterwards. Every exit path that has set
    ''' PauseDrawing to True sets it back to False: the cancelled file dialog, an empty page list,
    ''' the normal end and the Catch block.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim pApplicationProgressor As ESRI.ArcGIS.esriSystem.IAnimationProgressor
        ' Implicit cast, allowed by Option Strict Off; the IMxApplication2 view is needed only for
        ' PauseDrawing.
        Dim pMxApp2 As IMxApplication2 = m_pApp
        If ChkPauseDrawing.Checked Then
            pMxApp2.PauseDrawing = True
        End If
        ' Lets pending window messages run so the form reflects the pause before the long loops
        ' block the UI thread.
        System.Windows.Forms.Application.DoEvents()

        ' The drawing animation stays on the status bar for the whole job; the end of the Try
        ' block and the Catch block both hide it.
        pApplicationProgressor = m_pApp.StatusBar.ProgressAnimation
        pApplicationProgressor.Animation = esriAnimations.esriAnimationDrawing
        pApplicationProgressor.Show()

        Try
            Dim i, iCopy, iNumCopies As Integer
            Dim k As Object
            Dim n As Short
            Dim iNextPageNumber As Integer
            Dim lDPI As Integer
            Dim iNumPages As Short
            Dim varPixels As Object
            Dim hDC As Integer
            Dim pMxApp As IMxApplication
            Dim pMxDocument As IMxDocument
            Dim pMyMouseCursor As ESRI.ArcGIS.Framework.IMouseCursor
            Dim pPrinter As ESRI.ArcGIS.Output.IPrinter
            Dim pPage As ESRI.ArcGIS.Carto.IPage
            Dim pPageLayout As ESRI.ArcGIS.Carto.IPageLayout
            Dim pMyPageRenderer As FENDEVEXPageRenderer
            Dim pPagesToPrint As Collection
            Dim pTemplateList As Collection
            Dim pKeyCollection As Collection
            Dim sSectionKey As String
            Dim lPageCount As Integer
            Dim sBookKey As String
            Dim sSectionName As String
            Dim lPageFromSection As Integer
            Dim iLayoutPageNumber As Integer
            Dim bSkipLastPage As Boolean
            Dim sLastKeyCheck As String
            Dim sThisTemplateKey As String
            Dim iNextLayoutPageNumber As Integer
            Dim pMyTOCLayoutsManager As DormeNia.DormeNiaManager
            Dim pTrackCancel As ITrackCancel
            Dim rectDeviceBounds As ESRI.ArcGIS.esriSystem.tagRECT
            Dim devFrameEnvelope As ESRI.ArcGIS.Geometry.IEnvelope
            Dim pVisBounds As ESRI.ArcGIS.Geometry.IEnvelope
            Dim iStartingPageNum As Integer
            Dim sFileName As String
            Dim sFileExtension As String
            Dim sFullFilePathAndName As String
            Dim sLastPageLayout As String
            Dim sThisPageLayout As String
            Dim tileArray() As String
            Dim pMyMapFrameAndLayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
            Dim iPageNumConst As Integer

            ' Every path below reads the printer from the application again after a layout change,
            ' so the printer object is never cached across pages.
            pMxApp = m_pApp

            pPrinter = pMxApp.Printer

            sFileName = ""
            sFullFilePathAndName = ""
            sFileExtension = ""

            ' The extension is taken as the text after the file name's last dot. "book.ps" gives
            ' base "book" and extension "ps", so pages become "book_3.ps". A name without a dot
            ' gets ".ps" appended.
            If chkPrintToFile.CheckState = CheckState.Checked Then
                ' A PostScript printer gets a .ps/.eps filter and any other printer gets .prn;
                ' only the filter differs between the two branches.
                If TypeOf pPrinter Is ESRI.ArcGIS.Output.IPsPrinter Then
                    CommonDialog1Save.Filter = "Postscript Files (*.ps,*.eps)|*.ps,*.eps"
                    CommonDialog1Save.Title = "Print to File"
                    CommonDialog1Save.ShowDialog()
                Else
                    CommonDialog1Save.Filter = "Print Files (*.prn)|*.prn"
                    CommonDialog1Save.Title = "Print to File"
                    CommonDialog1Save.ShowDialog()
                End If
                sFullFilePathAndName = CommonDialog1Save.FileName
                ' An empty file name from the dialog ends the job before any page is sent, after
                ' drawing is resumed.
                If sFullFilePathAndName <> "" Then
                    If System.IO.Path.GetExtension(sFullFilePathAndName) <> "" Then
                        sFileName = System.IO.Path.ChangeExtension(sFullFilePathAndName, Nothing)
                        sFileExtension = Mid(System.IO.Path.GetExtension(sFullFilePathAndName), 2)
                    Else
                        sFileName = sFullFilePathAndName
                        sFileExtension = "ps"
                        sFullFilePathAndName = sFullFilePathAndName & ".ps"
                    End If
                Else
                    If ChkPauseDrawing.Checked Then
                        pMxApp2.PauseDrawing = False
                    End If
                    Exit Sub
                End If
            Else
                ' Without print-to-file, the printer's file target is overwritten here so that a
                ' name set by an earlier file job is not reused.
                pPrinter.PrintToFile = ""
            End If

            pMxDocument = m_pApp.Document

            ' Initialize a mouse cursor
            pMyMouseCursor = New ESRI.ArcGIS.Framework.MouseCursor
            pMyMouseCursor.SetCursor(2)

            'Initialize the DormeNiaManager class object
            pMyTOCLayoutsManager = New DormeNia.DormeNiaManager
            ' Book layout manager that answers section, book, page-count and page-template queries
            ' by key; the renderer below moves a layout between its pages.
            pMyMapFrameAndLayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
            pMyPageRenderer = New FENDEVEXPageRenderer

            ' The layout active when printing starts: its key is restored at the end of the book
            ' paths, and its type decides between the series and section-template branches.
            sLastKeyCheck = pMyTOCLayoutsManager.ActiveKey
            sLastPageLayout = pMyTOCLayoutsManager.ActiveType
            ' CInt on non-numeric text throws and ends in the Catch block; zero or a negative
            ' count makes every copy loop run no times, so nothing is printed.
            iNumCopies = CInt(txtCopies.Text)

            ' Cancelling is by key press only (ESC, per the status text); each loop level below
            ' checks Continue and exits, so one cancel unwinds copy, tile and page loops in turn.
            pTrackCancel = New ESRI.ArcGIS.Display.CancelTracker
            pTrackCancel.CancelOnClick = False
            pTrackCancel.CancelOnKeyPress = True
            pTrackCancel.Progressor = pApplicationProgressor

            ' All and current-section share one branch; the difference between them only matters
            ' for section templates, where it picks one section or every section of the book.
            If optPrintAll.Checked Or OptPrintCurrentSection.Checked Then
                ' Any active type other than the two handled here matches neither branch, and the
                ' job ends without printing.
                If sLastPageLayout = "SeriesLayout" Then
                    pPageLayout = pMxDocument.PageLayout
                    ' Applies the dialog's resample ratio to this layout and each of its map
                    ' frames before any output is drawn.
                    SetRasterOutputQuality(pPageLayout)


                    pMxApp = m_pApp
                    pPrinter = pMxApp.Printer

                    pPage = pPageLayout.Page

                    ' The mapping mode is set on the layout's page, so later calls to
                    ' PrinterPageCount and GetDeviceBounds reflect tile, scale-to-fit or crop.
                    If optTile.Checked = True Then
                        pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile
                    ElseIf optScale.Checked = True Then
                        pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingScale
                    ElseIf optProceed.Checked = True Then
                        pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingCrop
                    End If

                    ' Paper orientation follows the page each time, because different layouts may
                    ' differ in orientation.
                    pPrinter.Paper.Orientation = pPageLayout.Page.Orientation

                    With pMyPageRenderer
                        ' Set the page layout into the page renderer object.
                        .SetPageLayout(pPageLayout)

                        ' Loop through the page layouts
                        For i = 1 To .LayoutPageCount

                            ' print every page
                            If PrintSide(i) Then

                                ' Moves the layout to series page i; the page must be set before
                                ' CheckNumberOfPages, because the tile count depends on the page
                                ' as drawn.
                                .SetLayoutToPage(i)

                                ' Check number of copies of driver will give based on the current layout
                                Call CheckNumberOfPages(pPage, pPrinter, iNumPages)

                                lblPrintStatus.Text = "Printing page " & i & " of " & pMyPageRenderer.LayoutPageCount & " Press ESC to cancel..."
                                UpdateStatusBar("Printing page " & i & " of " & pMyPageRenderer.LayoutPageCount & " Press ESC to cancel...", False, False)

                                ' One pass per printer tile; with scale or crop mapping,
                                ' PrinterPageCount normally gives a single pass.
                                For n = 1 To iNumPages

                                    If iNumPages > 1 Then
                                        ' The spooled job name carries the layout, the page and,
                                        ' when there are several, the tile, so each pass shows
                                        ' separately in the print queue.
                                        pPrinter.SpoolFileName = pMyTOCLayoutsManager.ActiveName & " Page " & i & " Tile " & n
                                    Else
                                        pPrinter.SpoolFileName = pMyTOCLayoutsManager.ActiveName & " Page " & i
                                    End If

                                    ' File names encode page and tile, so base "book" and
                                    ' extension "ps" give "book_3_2.ps" for page 3 tile 2 when
                                    ' tiling, or "book_3.ps" otherwise.
                                    If chkPrintToFile.CheckState = CheckState.Checked Then
                                        If pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile Then
                                            pPrinter.PrintToFile = sFileName & "_" & i & "_" & n & "." & sFileExtension
                                        Else
                                            pPrinter.PrintToFile = sFileName & "_" & i & "." & sFileExtension
                                        End If
                                    End If

                                    ' Fills lDPI, rectDeviceBounds, pVisBounds and
                                    ' devFrameEnvelope by reference for tile n; all four are
                                    ' reused unchanged by every copy below.
                                    SetupToPrint(pPrinter, pPage, n, lDPI, rectDeviceBounds, pVisBounds, devFrameEnvelope)

                                    For iCopy = 1 To iNumCopies
                                        ' Each copy is a full StartPrinting, Output and
                                        ' FinishPrinting cycle, so copies are separate jobs drawn
                                        ' from the same bounds.
                                        hDC = pPrinter.StartPrinting(devFrameEnvelope, 0)
                                        ' Draws the active view into the printer device context at
                                        ' the printer resolution, limited to this tile's page area
                                        ' in pVisBounds.
                                        pMxDocument.ActiveView.Output(hDC, lDPI, rectDeviceBounds, pVisBounds, Nothing)
                                        pPrinter.FinishPrinting()

                                        ' txtPause.Text is compared with 0 by late-bound
                                        ' conversion; an empty or non-numeric entry throws here
                                        ' only when the pause box is checked, and the Catch block
                                        ' then ends the job.
                                        If chkPause.CheckState = CheckState.Checked AndAlso txtPause.Text > 0 Then
                                            lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                            UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                            ' Waits for the entered number of seconds between
                                            ' copies; the return value is kept but not read.
                                            varPixels = Pause(CDbl(txtPause.Text))
                                            lblPrintStatus.Text = ""
                                            UpdateStatusBar("", False, True)
                                        End If

                                        ' Continue is polled after every copy, so an ESC press
                                        ' takes effect once the current copy finishes.
                                        If pTrackCancel.Continue = False Then
                                            Exit For
                                        End If

                                    Next 'iCopy

                                    If pTrackCancel.Continue = False Then
                                        Exit For
                                    End If


                                Next 'n

                                If pTrackCancel.Continue = False Then
                                    Exit For
                                End If

                            End If 'If PrintSide(i) Then

                        Next 'i

                        'Reset the map properties to original extent
                        .SetLayoutToDefaultPage()
                        pMxDocument.ActiveView.Refresh()
                    End With


                ElseIf sLastPageLayout = "SectionTemplate" Then


                    ' get section key from page template
                    sSectionKey = pMyMapFrameAndLayoutManager.ParentSectionKey(sLastKeyCheck)
                    ' Walks up from the active page template to its section and then to its book;
                    ' the keys come from the book layout manager.
                    sBookKey = pMyMapFrameAndLayoutManager.ParentBookKey(sSectionKey)
                    lPageCount = pMyMapFrameAndLayoutManager.BookPageCount(sBookKey)
                    ' Running count of templates visited across all sections; it numbers status
                    ' text, spool names and output files for the whole job.
                    iPageNumConst = 0

                    If OptPrintCurrentSection.Checked Then

                        ' Current-section mode builds a one-key collection so that the same
                        ' section loop serves both modes.
                        pKeyCollection = New Collection
                        pKeyCollection.Add(sSectionKey)

                        lPageCount = pMyMapFrameAndLayoutManager.SectionPageCount(sSectionKey)

                    Else 'complete book


                        ' get collection of section keys for this section key
                        pKeyCollection = pMyMapFrameAndLayoutManager.SectionKeys(sBookKey)

                        ' get book page count
                        lPageCount = pMyMapFrameAndLayoutManager.BookPageCount(sBookKey)


                    End If

                    'loop through each section name in the collection

                    For k = 1 To pKeyCollection.Count
                        sSectionKey = pKeyCollection.Item(k)

                        ' First book page number of this section; adding the template's position
                        ' minus one gives its page number in the book.
                        iStartingPageNum = pMyMapFrameAndLayoutManager.SectionStartingPageNumber(sSectionKey)

                        sSectionName = pMyMapFrameAndLayoutManager.SectionName(sSectionKey)

                        ' get the page template keys for this section
                        pTemplateList = pMyMapFrameAndLayoutManager.SectionPageTemplateKeys(sSectionKey)

                        pPageLayout = pMxDocument.PageLayout
                        SetRasterOutputQuality(pPageLayout)

                        ' The With target is fixed when the block starts; code inside names
                        ' pMyPageRenderer directly so it reaches the renderer created after a
                        ' layout switch.
                        With pMyPageRenderer
                            ' set this page layout into the page renderer object
                            .SetPageLayout(pPageLayout)

                            ' Loop through the page layouts
                            For i = 1 To pTemplateList.Count

                                ' count up number of original page
                                iPageNumConst = iPageNumConst + 1

                                sThisPageLayout = pTemplateList.Item(i)

                                'parse the layer key and the page num in that layer
                                tileArray = Split(sThisPageLayout, "$")
                                sThisPageLayout = tileArray(0)
                                ' CInt throws if the part after "$" is missing or not numeric, and
                                ' the job then ends in the Catch block.
                                iLayoutPageNumber = CInt(tileArray(1))

                                ' Switches the table of contents only when the template belongs to
                                ' another layout; consecutive templates of one layout reuse the
                                ' current page layout and renderer.
                                If pMyTOCLayoutsManager.ActiveKey <> sThisPageLayout Then
                                    pMyMouseCursor.SetCursor(2)
                                    'set TOC layout to right key
                                    pMyTOCLayoutsManager.SetCurrent(sThisPageLayout)
                                    ' After Activate, the document's PageLayout is the newly
                                    ' active layout, so it is fetched again, given the raster
                                    ' quality and wrapped in a fresh renderer.
                                    pMyTOCLayoutsManager.Activate()
                                    'get PageLayout
                                    pPageLayout = pMxDocument.PageLayout
                                    SetRasterOutputQuality(pPageLayout)
                                    pMyPageRenderer = New FENDEVEXPageRenderer
                                    pMyPageRenderer.SetPageLayout(pPageLayout)
                                End If

                                pMxApp = m_pApp
                                pPrinter = pMxApp.Printer

                                pPage = pPageLayout.Page
                                If optTile.Checked = True Then
                                    pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile
                                ElseIf optScale.Checked = True Then
                                    pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingScale
                                ElseIf optProceed.Checked = True Then
                                    pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingCrop
                                End If

                                pPrinter.Paper.Orientation = pPageLayout.Page.Orientation

                                ' The odd/even test uses the book page number: a section starting
                                ' at page 9 tests template 2 as page 10.
                                If PrintSide(i + iStartingPageNum - 1) Then

                                    'get first page in layout
                                    pMyPageRenderer.SetLayoutToPage(iLayoutPageNumber)

                                    ' Check number of copies of driver will give based on the current layout
                                    Call CheckNumberOfPages(pPage, pPrinter, iNumPages)

                                    lblPrintStatus.Text = sSectionName & ": Printing page " & iPageNumConst & " of " & lPageCount & " Press ESC to cancel..."
                                    UpdateStatusBar(sSectionName & ": Printing page " & iPageNumConst & " of " & lPageCount & " Press ESC to cancel...", False, False)

                                    For n = 1 To iNumPages

                                        If iNumPages > 1 Then
                                            ' The spool name uses the book's name and the running
                                            ' count rather than the layout name used in series
                                            ' printing.
                                            pPrinter.SpoolFileName = pMyMapFrameAndLayoutManager.BookName(sBookKey) & " Page " & iPageNumConst & " Tile " & n
                                        Else
                                            pPrinter.SpoolFileName = pMyMapFrameAndLayoutManager.BookName(sBookKey) & " Page " & iPageNumConst
                                        End If

                                        If chkPrintToFile.CheckState = CheckState.Checked Then
                                            If pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile Then
                                                ' Output files are numbered by the running count, so
                                                ' the first template of a second section after four
                                                ' earlier ones writes "book_5.ps", and numbers are
                                                ' unique across sections.
                                                pPrinter.PrintToFile = sFileName & "_" & iPageNumConst & "_" & n & "." & sFileExtension
                                            Else
                                                pPrinter.PrintToFile = sFileName & "_" & iPageNumConst & "." & sFileExtension
                                            End If
                                        End If

                                        ' Bounds are recomputed for each tile, because each tile
                                        ' covers a different part of the page.
                                        SetupToPrint(pPrinter, pPage, n, lDPI, rectDeviceBounds, pVisBounds, devFrameEnvelope)


                                        For iCopy = 1 To iNumCopies
                                            hDC = pPrinter.StartPrinting(devFrameEnvelope, 0)
                                            pMxDocument.ActiveView.Output(hDC, lDPI, rectDeviceBounds, pVisBounds, Nothing)
                                            pPrinter.FinishPrinting()

                                            If chkPause.CheckState = CheckState.Checked AndAlso txtPause.Text > 0 Then
                                                lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                                UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                                varPixels = Pause(CDbl(txtPause.Text))
                                                lblPrintStatus.Text = ""
                                                UpdateStatusBar("", False, True)
                                            End If

                                            If pTrackCancel.Continue = False Then
                                                Exit For
                                            End If

                                        Next 'iCopy

                                        If pTrackCancel.Continue = False Then
                                            Exit For
                                        End If

                                    Next 'n

                                End If 'If PrintSide(i) Then

                                'Reset the map properties to original extent
                                pMyPageRenderer.SetLayoutToDefaultPage()

                                If pTrackCancel.Continue = False Then
                                    Exit For
                                End If

                            Next 'i

                            ' Cancel inside the template loop ends it; this check also ends the
                            ' section loop.
                            If pTrackCancel.Continue = False Then
                                Exit For
                            End If

                        End With 'pMyPageRenderer

                    Next 'k
                    ' Restores the layout that was active when printing began, so that the user's
                    ' view returns after the book prints.
                    If pMyTOCLayoutsManager.ActiveKey <> sLastKeyCheck Then
                        'set TOC layout to right key
                        pMyTOCLayoutsManager.SetCurrent(sLastKeyCheck)
                        pMyTOCLayoutsManager.Activate()
                    End If

                End If 'If sLastPageLayout = "SeriesLayout" Then
            ElseIf optPrintPages.Checked Then
                ' Gives a collection of page numbers already filtered by odd/even, or Nothing when
                ' the text is empty or yields no page.
                pPagesToPrint = ParseOutPages((txtPrintPages.Text))
                ' Nothing means nothing to print; drawing is resumed and the dialog stays open.
                If pPagesToPrint Is Nothing Then
                    If ChkPauseDrawing.Checked Then
                        pMxApp2.PauseDrawing = False
                    End If
                    Exit Sub
                End If

                If sLastPageLayout = "SeriesLayout" Then

                    pPageLayout = pMxDocument.PageLayout
                    SetRasterOutputQuality(pPageLayout)


                    pMxApp = m_pApp
                    pPrinter = pMxApp.Printer

                    pPage = pPageLayout.Page

                    If optTile.Checked = True Then
                        pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile
                    ElseIf optScale.Checked = True Then
                        pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingScale
                    ElseIf optProceed.Checked = True Then
                        pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingCrop
                    End If

                    pPrinter.Paper.Orientation = pPageLayout.Page.Orientation

                    With pMyPageRenderer
                        ' Set the page layout into the page renderer object.
                        .SetPageLayout(pPageLayout)

                        ' Loop through the page layouts
                        For i = 1 To .LayoutPageCount

                            ' print every page
                            If PrintSide(i) Then

                                ' Series pages print only when their number is in the typed list;
                                ' PrintSide is checked again here though ParseOutPages has already
                                ' applied it.
                                If ExistsInCollection(pPagesToPrint, i) Then

                                    .SetLayoutToPage(i)

                                    ' Check number of copies of driver will give based on the current layout
                                    Call CheckNumberOfPages(pPage, pPrinter, iNumPages)

                                    ' The status shows the series page number against the count of
                                    ' listed pages, so it can read "page 7 of 3".
                                    lblPrintStatus.Text = "Printing page " & i & " of " & pPagesToPrint.Count & " Press ESC to cancel..."
                                    UpdateStatusBar("Printing page " & i & " of " & pPagesToPrint.Count & " Press ESC to cancel...", False, False)

                                    For n = 1 To iNumPages

                                        If iNumPages > 1 Then
                                            pPrinter.SpoolFileName = pMyTOCLayoutsManager.ActiveName & " Page " & i & " Tile " & n
                                        Else
                                            pPrinter.SpoolFileName = pMyTOCLayoutsManager.ActiveName & " Page " & i
                                        End If

                                        If chkPrintToFile.CheckState = CheckState.Checked Then
                                            If pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile Then
                                                pPrinter.PrintToFile = sFileName & "_" & i & "_" & n & "." & sFileExtension
                                            Else
                                                pPrinter.PrintToFile = sFileName & "_" & i & "." & sFileExtension
                                            End If
                                        End If

                                        SetupToPrint(pPrinter, pPage, n, lDPI, rectDeviceBounds, pVisBounds, devFrameEnvelope)

                                        For iCopy = 1 To iNumCopies
                                            hDC = pPrinter.StartPrinting(devFrameEnvelope, 0)
                                            pMxDocument.ActiveView.Output(hDC, lDPI, rectDeviceBounds, pVisBounds, Nothing)
                                            pPrinter.FinishPrinting()

                                            If chkPause.CheckState = CheckState.Checked AndAlso txtPause.Text > 0 Then
                                                lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                                UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                                varPixels = Pause(CDbl(txtPause.Text))
                                                lblPrintStatus.Text = ""
                                                UpdateStatusBar("", False, True)
                                            End If

                                            If pTrackCancel.Continue = False Then
                                                Exit For
                                            End If


                                        Next 'iCopy

                                        If pTrackCancel.Continue = False Then
                                            Exit For
                                        End If


                                    Next 'n

                                End If

                            End If

                            If pTrackCancel.Continue = False Then
                                Exit For
                            End If

                        Next 'i

                        'Reset the map properties to original extent
                        .SetLayoutToDefaultPage()
                        pMxDocument.ActiveView.Refresh()
                    End With


                ElseIf sLastPageLayout = "SectionTemplate" Then

                    ' get collection of layer keys and page numbers from the string collection
                    pTemplateList = GetPageTemplateList(pPagesToPrint)

                    pPageLayout = pMxDocument.PageLayout
                    SetRasterOutputQuality(pPageLayout)

                    With pMyPageRenderer

                        ' set this page layout into the page renderer object
                        .SetPageLayout(pPageLayout)

                        ' Loop through the page layouts
                        i = 1
                        ' Counts how many entries of the current page number have been printed; it
                        ' chooses the suffix of the next key when a number repeats.
                        lPageFromSection = 0

                        'loop through each pagenumber
                        bSkipLastPage = False

                        ' A Do loop rather than For because i advances only after every entry
                        ' stored under one page number has been printed.
                        Do While i <= pPagesToPrint.Count

                            ' A number from the list with no key in pTemplateList makes Item
                            ' throw, and the Catch block then ends the job.
                            iNextPageNumber = pPagesToPrint.Item(i)

                            ' For page 12 stored under keys "12" and "12-1", the first pass reads
                            ' "12" and the second, with lPageFromSection at 1, reads "12-1".
                            If bSkipLastPage Then
                                sThisPageLayout = pTemplateList.Item(iNextPageNumber & "-" & lPageFromSection)
                            Else
                                sThisPageLayout = pTemplateList.Item(CStr(iNextPageNumber))
                            End If

                            tileArray = Split(sThisPageLayout, "$", , CompareMethod.Binary)
                            sThisPageLayout = tileArray(0)
                            iLayoutPageNumber = CInt(tileArray(1))

                            If pMyTOCLayoutsManager.ActiveKey <> sThisPageLayout Then
                                pMyMouseCursor.SetCursor(2)
                                'set TOC layout to right key
                                pMyTOCLayoutsManager.SetCurrent(sThisPageLayout)
                                pMyTOCLayoutsManager.Activate()
                                'get PageLayout
                                pPageLayout = pMxDocument.PageLayout
                                SetRasterOutputQuality(pPageLayout)
                                pMyPageRenderer = New FENDEVEXPageRenderer
                                pMyPageRenderer.SetPageLayout(pPageLayout)
                            End If

                            pMxApp = m_pApp
                            pPrinter = pMxApp.Printer

                            pPage = pPageLayout.Page
                            If optTile.Checked = True Then
                                pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile
                            ElseIf optScale.Checked = True Then
                                pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingScale
                            ElseIf optProceed.Checked = True Then
                                pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingCrop
                            End If

                            pPrinter.Paper.Orientation = pPageLayout.Page.Orientation

                            sSectionKey = pMyMapFrameAndLayoutManager.ParentSectionKey(sThisPageLayout)
                            sBookKey = pMyMapFrameAndLayoutManager.ParentBookKey(sSectionKey)
                            iStartingPageNum = pMyMapFrameAndLayoutManager.SectionStartingPageNumber(sSectionKey)

                            ' The renderer moves to the page named after "$" in the template
                            ' entry, inside the layout now active.
                            pMyPageRenderer.SetLayoutToPage(iLayoutPageNumber)


                            ' Check number of copies of driver will give based on the current layout
                            Call CheckNumberOfPages(pPage, pPrinter, iNumPages)

                            lblPrintStatus.Text = "Printing page " & iNextPageNumber & " in selection (total of " & pPagesToPrint.Count & " pages) Press ESC to cancel..."
                            UpdateStatusBar(sSectionName & ": Printing page " & iNextPageNumber & " Press ESC to cancel...", False, False)

                            For n = 1 To iNumPages

                                If iNumPages > 1 Then
                                    ' Spool and file names here use i, the position in the typed
                                    ' list, not the book page, so printing "3,8" gives files
                                    ' "book_1.ps" and "book_2.ps".
                                    pPrinter.SpoolFileName = pMyMapFrameAndLayoutManager.BookName(sBookKey) & " Page " & i & " Tile " & n
                                Else
                                    pPrinter.SpoolFileName = pMyMapFrameAndLayoutManager.BookName(sBookKey) & " Page " & i
                                End If

                                If chkPrintToFile.CheckState = CheckState.Checked Then
                                    If pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile Then
                                        ' A repeated page number adds its repeat index, so the
                                        ' second entry for the first listed page becomes
                                        ' "book_1-1.ps".
                                        pPrinter.PrintToFile = sFileName & "_" & i & If(bSkipLastPage, "-" & lPageFromSection, "") & "_" & n & "." & sFileExtension
                                    Else
                                        pPrinter.PrintToFile = sFileName & "_" & i & If(bSkipLastPage, "-" & lPageFromSection, "") & "." & sFileExtension
                                    End If
                                End If

                                SetupToPrint(pPrinter, pPage, n, lDPI, rectDeviceBounds, pVisBounds, devFrameEnvelope)

                                For iCopy = 1 To iNumCopies
                                    hDC = pPrinter.StartPrinting(devFrameEnvelope, 0)
                                    pMxDocument.ActiveView.Output(hDC, lDPI, rectDeviceBounds, pVisBounds, Nothing)
                                    pPrinter.FinishPrinting()

                                    If chkPause.CheckState = CheckState.Checked AndAlso txtPause.Text > 0 Then
                                        lblPrintStatus.Text = "Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds..."
                                        UpdateStatusBar("Pausing " & FormatNumber(CDbl(txtPause.Text), 0) & " seconds...", False, False)
                                        varPixels = Pause(CDbl(txtPause.Text))
                                        lblPrintStatus.Text = ""
                                        UpdateStatusBar("", False, True)
                                    End If

                                    If pTrackCancel.Continue = False Then
                                        Exit For
                                    End If
                                Next 'iCopy

                                If pTrackCancel.Continue = False Then
                                    Exit For
                                End If

                            Next 'n

                            ' Looks for another entry under the same page number; if one exists,
                            ' the loop goes round again with the same i and reads the suffixed
                            ' key.
                            lPageFromSection = lPageFromSection + 1

                            If KeyExists(CStr(iNextPageNumber) & "-" & lPageFromSection, pTemplateList) Then
                                bSkipLastPage = True
                                ' The renderer is reset before the repeat, because the repeat may
                                ' be on another layout or another page.
                                pMyPageRenderer.SetLayoutToDefaultPage()

                            Else
                                bSkipLastPage = False
                                lPageFromSection = 0
                                ' see if this is the last page of a layout series and if so go back to the first page before clearing it
                                If i < pPagesToPrint.Count Then
                                    iNextLayoutPageNumber = pPagesToPrint.Item(i + 1)
                                    'get template key
                                    sThisTemplateKey = pTemplateList.Item(CStr(iNextLayoutPageNumber))
                                    tileArray = Split(sThisTemplateKey, "$", , CompareMethod.Binary)
                                    sThisTemplateKey = tileArray(0)

                                    If sThisTemplateKey <> sThisPageLayout Then
                                        pMyPageRenderer.SetLayoutToDefaultPage()
                                    End If
                                Else
                                    pMyPageRenderer.SetLayoutToDefaultPage()
                                End If
                                ' i advances only once all suffixed entries of this number are
                                ' printed.
                                i = i + 1
                            End If

                            ' 100000 exceeds any list count, so the Do While condition fails on
                            ' the next test.
                            If pTrackCancel.Continue = False Then
                                ' Break out of the for loop
                                i = 100000
                            End If


                        Loop 'i
                        ' Returns the table of contents to the layout active before printing, as
                        ' in the section branch.
                        If pMyTOCLayoutsManager.ActiveKey <> sLastKeyCheck Then
                            'set TOC layout to right key
                            pMyTOCLayoutsManager.SetCurrent(sLastKeyCheck)
                            pMyTOCLayoutsManager.Activate()
                        End If

                    End With 'pMyPageRenderer

                End If

            ElseIf optPrintCurrentPage.Checked Then

                ' Current-page mode prints the document's page layout as shown: the renderer is
                ' not used, no layout switch is made and no odd/even filter applies.
                pPageLayout = pMxDocument.PageLayout
                SetRasterOutputQuality(pPageLayout)


                pMxApp = m_pApp
                pPrinter = pMxApp.Printer

                pPage = pPageLayout.Page

                If optTile.Checked = True Then
                    pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile
                ElseIf optScale.Checked = True Then
                    pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingScale
                ElseIf optProceed.Checked = True Then
                    pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingCrop
                End If

                pPrinter.Paper.Orientation = pPageLayout.Page.Orientation


                ' Tile count for the current page; the From/To limit in CheckNumberOfPages still
                ' applies.
                CheckNumberOfPages(pPage, pPrinter, iNumPages)

                lblPrintStatus.Text = "Printing page.  Press ESC to cancel..."

                For n = 1 To iNumPages

                    ' A single page writes the chosen base name and extension; tiles add "_n", so
                    ' tile 2 is "book_2.ps".
                    If chkPrintToFile.CheckState = CheckState.Checked Then
                        If pPage.PageToPrinterMapping = ESRI.ArcGIS.Carto.esriPageToPrinterMapping.esriPageMappingTile Then
                            pPrinter.PrintToFile = sFileName & "_" & n & "." & sFileExtension
                        Else
                            pPrinter.PrintToFile = sFileName & "." & sFileExtension
                        End If
                    End If


                    SetupToPrint(pPrinter, pPage, n, lDPI, rectDeviceBounds, pVisBounds, devFrameEnvelope)

                    ' This mode has no pause between copies and sets no spool name, but still
                    ' stops on cancel.
                    For iCopy = 1 To iNumCopies

                        hDC = pPrinter.StartPrinting(devFrameEnvelope, 0)

                        pMxDocument.ActiveView.Output(hDC, lDPI, rectDeviceBounds, pVisBounds, Nothing)

                        pPrinter.FinishPrinting()

                        If pTrackCancel.Continue = False Then
                            Exit For
                        End If

                    Next 'iCopy
                    If pTrackCancel.Continue = False Then
                        Exit For
                    End If
                Next 'n

            End If

            ' Normal completion: hide the animation, resume drawing and close the dialog.
            pApplicationProgressor.Hide()
            lblPrintStatus.Text = ""
            If ChkPauseDrawing.Checked Then
                pMxApp2.PauseDrawing = False
            End If

            ' Closing raises FormClosed, which clears m_pApp.
            Me.Close()

        Catch ex As Exception
            ' On any exception the same cleanup runs and the dialog closes before the error dialog
            ' appears, so the message is shown without the print form.
            pApplicationProgressor.Hide()
            lblPrintStatus.Text = ""
            ' check the property
            If ChkPauseDrawing.Checked Then
                pMxApp2.PauseDrawing = False
            End If
            Me.Close()
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to print pages." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FENDEVEXExceptionHandler.HandledExceptionManager.UserErrorDefaultButton.Default)

        End Try
    End Sub
    ''' <summary>
    ''' Passes the current list to the page selector through g_sPageListString and reads the
    ''' selection back; an empty result leaves the text box as it was.
    ''' </summary>
    Private Sub cmdSelectPages_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectPages.Click
        Dim frmSelectPages As New frmSelectPages

        ' Call the function that will select pages from the book
        g_sPageListString = txtPrintPages.Text
        frmSelectPages.ShowDialog()
        frmSelectPages.Dispose()
        If Len(g_sPageListString) > 0 Then
            ' Setting the text raises TextChanged, which also selects the print-pages option.
            txtPrintPages.Text = g_sPageListString
        End If


    End Sub
    Private Sub cmdSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetup.Click
        ' Display the Print Setup dialog.

        If m_pApp.IsDialogVisible(8) = False Then
            m_pApp.ShowDialog(8, True)
            ShowPrinterProperties()
        End If

    End Sub
    ''' <summary>
    ''' Gets the running application through AppRef, shows the printer, fills the odd/even choices,
    ''' reads the current raster quality and enables the current-section option only for section
    ''' templates.
    ''' </summary>
    Private Sub frmPrint_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim obj As Object
        Dim pDisplayTransformation As ESRI.ArcGIS.Display.IDisplayTransformation
        Dim pMxDocument As IMxDocument
        Dim pTOCLayoutsManager As DormeNia.DormeNiaManager
        Dim sPageLayoutType As String

        Dim pType As Type
        ' AppRef is created by ProgID and then instantiated from its type to reach the application
        ' that hosts this form.
        pType = CreateObject("esriFramework.AppRef").GetType()

        obj = Activator.CreateInstance(pType)
        m_pApp = CType(obj, ESRI.ArcGIS.Framework.IApplication)

        ShowPrinterProperties()

        ' PrintSide compares the combo text with these exact strings, so a change to one must be
        ' matched there.
        cmbPrintSides.Items.Add("All pages in range")
        cmbPrintSides.Items.Add("Odd Pages")
        cmbPrintSides.Items.Add("Even Pages")

        cmbPrintSides.Text = "All pages in range"

        chkPrintToFile.CheckState = CheckState.Unchecked

        ' Get the application object to get the default output raster settings
        pMxDocument = CType(m_pApp.Document, IMxDocument)
        pDisplayTransformation = pMxDocument.ActiveView.ScreenDisplay.DisplayTransformation
        ' The settings object belongs to the live screen display, so later slider moves change the
        ' on-screen resample ratio as well as printing.
        m_pOutputRasterSettings = CType(pDisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)

        ' The slider holds the negated ratio, so ratio 1 sits at slider value -1 and the slider
        ' runs in the opposite direction to the ratio.
        SliderImageQuality.Value = -(m_pOutputRasterSettings.ResampleRatio)
        txtImageQuality.Text = CStr(m_pOutputRasterSettings.ResampleRatio)
        ' Only ratios 1 to 5 have a preview bitmap, read from resources embedded beside this
        ' form's type; other values leave the picture unchanged.
        Select Case m_pOutputRasterSettings.ResampleRatio
            Case 5
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality5.bmp")
            Case 4
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality4.bmp")
            Case 3
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality3.bmp")
            Case 2
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality2.bmp")
            Case 1
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality1.bmp")

        End Select


        'Initialize the DormeNiaManager class object
        pTOCLayoutsManager = New DormeNia.DormeNiaManager
        'get page layout of active key
        sPageLayoutType = pTOCLayoutsManager.ActiveType

        ' Current-section printing needs a section template to be active, because cmdOK_Click
        ' looks up its parent section from the active key.
        If sPageLayoutType = "SectionTemplate" Then
            OptPrintCurrentSection.Enabled = True
        Else
            OptPrintCurrentSection.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Drops the application reference; the form cannot print again after this.
    ''' </summary>
    Private Sub frmPrint_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        m_pApp = Nothing

    End Sub
    Private Sub optProceed_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optProceed.CheckedChanged
        ' Handlers are bound to each radio button's change; eventSender.Checked is late bound and
        ' true only for the button becoming selected.
        If eventSender.Checked Then
            If optProceed.Checked Then
                ' Tile options apply only to tile mapping, so both scale and crop disable them.
                fraTileOptions.Enabled = False
            End If
        End If
    End Sub
    Private Sub optScale_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optScale.CheckedChanged
        If eventSender.Checked Then
            If optScale.Checked Then
                fraTileOptions.Enabled = False
            End If
        End If
    End Sub
    Private Sub optTile_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTile.CheckedChanged
        If eventSender.Checked Then
            If optTile.Checked Then
                fraTileOptions.Enabled = True
                ' Choosing tiling resets the tile range to all tiles, so a leftover range from
                ' earlier is not applied without the user seeing it.
                optTileAll.Checked = True
            Else
                fraTileOptions.Enabled = False
            End If
        End If
    End Sub
#End Region

#Region "Sub and Functions"
    ''' <summary>
    ''' Computes, for tile iCurrentPage, everything ActiveView.Output needs and passes the results
    ''' back by reference: the DPI, the device rectangle in printer pixels, the page-space area to
    ''' draw and the frame envelope for StartPrinting.
    ''' </summary>
    Private Sub SetupToPrint(ByRef pPrinter As ESRI.ArcGIS.Output.IPrinter, ByRef pPage As ESRI.ArcGIS.Carto.IPage, ByRef iCurrentPage As Short, ByRef lDPI As Integer, ByRef rectDeviceBounds As ESRI.ArcGIS.esriSystem.tagRECT, ByRef pVisBounds As ESRI.ArcGIS.Geometry.IEnvelope, ByRef devFrameEnvelope As ESRI.ArcGIS.Geometry.IEnvelope)
        Dim lVertical_Resolution As Short
        Dim dPaperWidth As Double
        Dim dPaperHeight As Double
        Dim pDeviceBounds As ESRI.ArcGIS.Geometry.IEnvelope

        ' The printer resolution serves as both DPI and device scale; it goes back to the caller
        ' as lDPI at the end.
        lVertical_Resolution = pPrinter.Resolution
        pDeviceBounds = New ESRI.ArcGIS.Geometry.Envelope
        ' The device bounds of this tile, computed at the printer's resolution, are copied into
        ' the integer rectangle that Output expects.
        pPage.GetDeviceBounds(pPrinter, iCurrentPage, 0, lVertical_Resolution, pDeviceBounds)
        rectDeviceBounds.left = CInt(pDeviceBounds.XMin)
        rectDeviceBounds.top = CInt(pDeviceBounds.YMin)
        rectDeviceBounds.right = CInt(pDeviceBounds.XMax)
        rectDeviceBounds.bottom = CInt(pDeviceBounds.YMax)


        ' EMF output is shifted to start at 0,0: left 50 and right 850 become left 0 and right
        ' 800, so the width stays 800.
        If TypeOf pPrinter Is ESRI.ArcGIS.Output.IEmfPrinter Then
            rectDeviceBounds.right = rectDeviceBounds.right - rectDeviceBounds.left
            rectDeviceBounds.bottom = rectDeviceBounds.bottom - rectDeviceBounds.top
            rectDeviceBounds.left = 0
            rectDeviceBounds.top = 0
        End If

        pVisBounds = New ESRI.ArcGIS.Geometry.Envelope
        ' The part of the page, in page units, that this tile covers; with tiling each n gives
        ' another part.
        pPage.GetPageBounds(pPrinter, iCurrentPage, 0, pVisBounds)
        pPrinter.QueryPaperSize(dPaperWidth, dPaperHeight)

        devFrameEnvelope = New Envelope
        ' The frame is the whole paper in device units: paper of 8.5 by 11 at 600 gives 5100 by
        ' 6600.
        devFrameEnvelope.PutCoords(0, 0, dPaperWidth * lVertical_Resolution, dPaperHeight * lVertical_Resolution)
        lDPI = lVertical_Resolution

    End Sub
    ''' <summary>
    ''' Sets iNumPages to the number of printer sheets the page needs under its current mapping,
    ''' then, for tiling with a page range, caps it at the To value.
    ''' </summary>
    Private Sub CheckNumberOfPages(ByRef pPage As ESRI.ArcGIS.Carto.IPage, ByRef pPrinter As ESRI.ArcGIS.Output.IPrinter, ByRef iNumPages As Short)
        Dim vTo As String
        Dim iTo As Short

        ' The count depends on the page's mapping mode and on the page the renderer is on, so
        ' callers set both first.
        pPage.PrinterPageCount(pPrinter, 0, iNumPages)

        If optTile.Checked = True Then
            If optPages.Checked = True Then
                vTo = txtTo.Text
                ' An empty or non-numeric To value is ignored; a To larger than the count changes
                ' nothing, while 6 tiles with To 4 prints tiles 1 to 4.
                If vTo <> "" Then
                    If IsNumeric(vTo) Then
                        iTo = CShort(vTo)
                        If iTo < iNumPages Then
                            iNumPages = iTo
                        End If
                    End If
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Turns text such as "1-3, 7" into page numbers: spaces are removed, groups are split on
    ''' commas, and each group is a single number or a from-to range. Pages rejected by PrintSide
    ''' are left out and duplicates are kept. The result is Nothing for empty text or when no page
    ''' survives.
    ''' </summary>
    Private Function ParseOutPages(ByRef sPagesToPrint As String) As Collection
        Dim sGroup() As String
        Dim iStartPg As Integer
        Dim iEndPg As Integer
        Dim iPagenum As Integer
        Dim iCheckPg As Integer
        Dim sInput() As String
        Dim pTileArray() As String
        Dim pPageArray As Collection

        ParseOutPages = Nothing

        If Len(sPagesToPrint) = 0 Then
            Exit Function
        End If

        sInput = Split(sPagesToPrint, " ")
        ' Joining on an empty string removes every space, so "1 - 3, 7" is read as "1-3" and "7".
        pTileArray = Split(Join(sInput, ""), ",")

        pPageArray = New Collection

        ' loop through each item in array
        For iCheckPg = 0 To UBound(pTileArray)

            sGroup = Split(pTileArray(iCheckPg), "-")

            ' A group with exactly one hyphen is a range; a group with two or more hyphens fails
            ' both tests and is ignored.
            If UBound(sGroup) = 1 Then
                If IsNumeric(sGroup(0)) And IsNumeric(sGroup(1)) Then
                    ' Check if the From Page Number is greater tha the To Page Number,
                    '   If it is, then the check if the page number of the card is within the range
                    iStartPg = CShort(sGroup(0))
                    ' CShort throws for values outside the Short range, which the caller's Try
                    ' passes to its Catch.
                    iEndPg = CShort(sGroup(1))
                    ' A range written backwards, such as "5-2", adds nothing because the loop
                    ' condition fails at once.
                    Do While iStartPg <= iEndPg
                        If PrintSide(iStartPg) Then
                            pPageArray.Add(iStartPg)
                        End If

                        iStartPg = iStartPg + 1
                    Loop

                End If
            Else
                If UBound(sGroup) < 1 Then
                    If UBound(sGroup) = 0 Then
                        ' A lone non-numeric group such as "a" is skipped silently; an empty group
                        ' from ",," fails IsNumeric the same way.
                        If IsNumeric(sGroup(0)) Then
                            iPagenum = CShort(sGroup(0))
                            If PrintSide(iPagenum) Then
                                pPageArray.Add(iPagenum)
                            End If
                        End If
                    End If
                End If
            End If

        Next iCheckPg

        ' Count is used as a Boolean, so zero pages returns Nothing and the caller stops.
        If pPageArray.Count Then
            ParseOutPages = pPageArray
        End If


    End Function
    
    ''' <summary>
    ''' Linear scan with late-bound equality, so an Integer item matches a stored Integer or numeric
    ''' value; it returns on the first match.
    ''' </summary>
    Private Function ExistsInCollection(ByRef pCollection As Collection, ByRef pItem As Object) As Boolean
        Dim i As Object
        Dim pCheckItem As Object

        ExistsInCollection = False
        For i = 1 To pCollection.Count
            pCheckItem = pCollection.Item(i)
            If pCheckItem = pItem Then
                ExistsInCollection = True
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Decides from the odd/even combo whether a page number prints; any text other than the two
    ''' named choices prints every page.
    ''' </summary>
    Private Function PrintSide(ByRef vPageNumber As Object) As Boolean
        Select Case cmbPrintSides.Text
            Case "Odd Pages"
                ' Half of an even number is whole and equals its rounding: 4/2 = 2 matches, while
                ' 3/2 = 1.5 rounds to 2 and does not, so 3 is odd.
                If vPageNumber / 2 = System.Math.Round(vPageNumber / 2) Then
                    PrintSide = False
                Else
                    PrintSide = True
                End If
            Case "Even Pages"
                If vPageNumber / 2 = System.Math.Round(vPageNumber / 2) Then
                    PrintSide = True
                Else
                    PrintSide = False
                End If
            Case Else
                PrintSide = True
        End Select
    End Function
    ''' <summary>
    ''' Refreshes the printer name and driver labels from the application's current printer; it runs
    ''' on load and after the setup dialog.
    ''' </summary>
    Private Sub ShowPrinterProperties()

        Dim pMxApp As IMxApplication
        Dim pPrinter As ESRI.ArcGIS.Output.IPrinter
        Dim sName As String

        pMxApp = m_pApp
        pPrinter = pMxApp.Printer

        chkPrintToFile.Enabled = True

        sName = pPrinter.Paper.PrinterName
        lblName.Text = sName
        lblType.Text = pPrinter.DriverName


    End Sub
    ''' <summary>
    ''' Builds a keyed collection over every section of the book that holds the active template.
    ''' Each requested book page is keyed by its number, and the value is its
    ''' "layoutKey$pageInLayout" template string. When the same page number comes up again in a
    ''' later section, the keys "-1", "-2" and "-3" are added in turn. cmdOK_Click walks those
    ''' suffixes with KeyExists.
    ''' </summary>
    Private Function GetPageTemplateList(ByRef pPagesToPrint As Collection) As Collection
        Dim sThisPageLayout As String
        Dim j As Object
        Dim sBookKey As String
        Dim pMyMapFrameAndLayoutManager As FENDEVEXBookLayoutManager
        Dim pTOCLayoutsManager As DormeNia.DormeNiaManager
        Dim sSectionKey As String
        Dim pKeyCollection As Collection
        Dim pPageTemplateCollection As Collection
        Dim iStartingPageNumber As Integer
        Dim k As Object


        pTOCLayoutsManager = New DormeNia.DormeNiaManager
        pMyMapFrameAndLayoutManager = New FENDEVEXBookLayoutManager

        'get page layout of active key
        sThisPageLayout = pTOCLayoutsManager.ActiveKey

        sSectionKey = pMyMapFrameAndLayoutManager.ParentSectionKey(sThisPageLayout)
        sBookKey = pMyMapFrameAndLayoutManager.ParentBookKey(sSectionKey)

        pKeyCollection = pMyMapFrameAndLayoutManager.SectionKeys(sBookKey)

        ' add section template page templates to collection
        GetPageTemplateList = New Collection

        For k = 1 To pKeyCollection.Count

            sSectionKey = pKeyCollection.Item(k)

            pPageTemplateCollection = pMyMapFrameAndLayoutManager.SectionPageTemplateKeys(sSectionKey)


            ' Template j of a section that starts at page 9 becomes book page j + 8, so template 1
            ' is page 9.
            iStartingPageNumber = pMyMapFrameAndLayoutManager.SectionStartingPageNumber(sSectionKey)


            For j = 1 To pPageTemplateCollection.Count
                If PrintSide(j + iStartingPageNumber - 1) Then
                    ' Only pages both requested and allowed by the odd/even choice are stored; the
                    ' order of storage follows sections, not the typed list, since lookups are by
                    ' key.
                    If ExistsInCollection(pPagesToPrint, j + iStartingPageNumber - 1) Then
                        sThisPageLayout = pPageTemplateCollection.Item(j)
                        ' Assign the order and template key to the string collection
                        If Not KeyExists(j + iStartingPageNumber - 1, GetPageTemplateList) Then
                            GetPageTemplateList.Add(sThisPageLayout, j + iStartingPageNumber - 1)
                        ElseIf Not KeyExists(j + iStartingPageNumber - 1 & "-1", GetPageTemplateList) Then
                            GetPageTemplateList.Add(sThisPageLayout, j + iStartingPageNumber - 1 & "-1")
                        ElseIf Not KeyExists(j + iStartingPageNumber - 1 & "-2", GetPageTemplateList) Then
                            GetPageTemplateList.Add(sThisPageLayout, j + iStartingPageNumber - 1 & "-2")
                        ElseIf Not KeyExists(j + iStartingPageNumber - 1 & "-3", GetPageTemplateList) Then
                            ' The fourth suffix is the last one; once "-3" exists, further entries
                            ' for the same number are not stored.
                            GetPageTemplateList.Add(sThisPageLayout, j + iStartingPageNumber - 1 & "-3")
                        End If
                    End If
                End If
            Next j

        Next 'k


    End Function
    ''' <summary>
    ''' Tests for a key by reading it: Collection.Item raises an error for an unknown key, and On
    ''' Error turns that into False.
    ''' </summary>
    Private Function KeyExists(ByRef Key As String, ByRef pStringCollection As Collection) As Boolean
        Dim item As String

        On Error GoTo ErrorHandler
        item = pStringCollection.Item(Key)
        KeyExists = True
        Exit Function

ErrorHandler:
        KeyExists = False
        Exit Function

    End Function
    ''' <summary>
    ''' Copies the dialog's resample ratio to the layout's own display and to the display of every
    ''' map frame in it, so both the layout's graphics and the maps draw at the chosen raster
    ''' quality.
    ''' </summary>
    Public Sub SetRasterOutputQuality(ByRef pPageLayout As ESRI.ArcGIS.Carto.IPageLayout)
        Dim pActiveView As IActiveView
        Dim pMap As IMap
        Dim pMapFrame As IMapFrame
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pOutputRasterSettings As IOutputRasterSettings
        Dim pEachFrameActiveView As ESRI.ArcGIS.Carto.IActiveView

        ' Set active view
        pActiveView = pPageLayout

        ' Check if we are dealing with a map view and get quality from there, if not leave it uncahnged
        If TypeOf pActiveView Is IMap Then
            ' Set output properties to the page
            pOutputRasterSettings = CType(pActiveView.ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)
            pOutputRasterSettings.ResampleRatio = m_pOutputRasterSettings.ResampleRatio
        ElseIf TypeOf pActiveView Is IPageLayout Then
            ' Set output properties to the page
            pOutputRasterSettings = CType(pActiveView.ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)
            pOutputRasterSettings.ResampleRatio = m_pOutputRasterSettings.ResampleRatio

            pGraphicsContainer = CType(pActiveView, IGraphicsContainer)

            ' Reset puts the container's enumerator back at its first element, so that every
            ' element is visited even if the container was walked before.
            pGraphicsContainer.Reset()
            pElement = pGraphicsContainer.Next

            While Not (pElement Is Nothing)
                If TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                    pMapFrame = CType(pElement, ESRI.ArcGIS.Carto.IMapFrame)
                    ' Each frame's map has its own display transformation, so the ratio set on the
                    ' layout does not reach the maps unless set here.
                    pEachFrameActiveView = CType(pMapFrame.Map, ESRI.ArcGIS.Carto.IActiveView)

                    pOutputRasterSettings = CType(pEachFrameActiveView.ScreenDisplay.DisplayTransformation, ESRI.ArcGIS.Display.IOutputRasterSettings)
                    pOutputRasterSettings.ResampleRatio = m_pOutputRasterSettings.ResampleRatio

                End If
                ' Lets window messages run while the elements are walked, so that the dialog keeps
                ' repainting on layouts with many elements.
                Application.DoEvents()
                pElement = pGraphicsContainer.Next
            End While

            pMap = Nothing
            pMapFrame = Nothing
            pGraphicsContainer = Nothing
            pEachFrameActiveView = Nothing
        End If
        pOutputRasterSettings = Nothing

    End Sub
#End Region

#Region "Text Box Events"
    ''' <summary>
    ''' Typing a page list selects the print-pages option, so the list is used without a separate
    ''' click.
    ''' </summary>
    Private Sub txtPrintPages_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrintPages.TextChanged
        optPrintPages.Checked = True
    End Sub
#End Region

#Region "Image Quality Events"
    ''' <summary>
    ''' The slider value is negated back into the ratio and written straight into the live settings,
    ''' so slider -3 gives ratio 3 and the third preview image.
    ''' </summary>
    Private Sub SliderImageQuality_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SliderImageQuality.Scroll

        m_pOutputRasterSettings.ResampleRatio = -(SliderImageQuality.Value)
        txtImageQuality.Text = CStr(m_pOutputRasterSettings.ResampleRatio)
        Select Case m_pOutputRasterSettings.ResampleRatio
            Case 5
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality5.bmp")
            Case 4
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality4.bmp")
            Case 3
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality3.bmp")
            Case 2
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality2.bmp")
            Case 1
                PicImageQuality.Image = New System.Drawing.Bitmap(Me.GetType(), "ImageQuality1.bmp")

        End Select
    End Sub

#End Region

End Class
