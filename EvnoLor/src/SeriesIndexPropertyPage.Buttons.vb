' Handles the buttons, list boxes and text boxes on the series index property page, and keeps the
' page's column settings in step with the form controls. Column state is held in four property
' sets keyed by column name: m_pColumnsProperties, m_pColumnNames, m_pColumnDisplayOrder and
' m_pColumnSortOrder. Removing a column must touch all four. Most change handlers exit while
' m_bInitializing is set, so filling controls from code does not write values back. Per-column
' edits go through UpdateColumnProperties and page-wide edits through UpdateProperties. The "to
' all" buttons write one setting into every column and then store a deep copy in
' m_SeriesIndexProperties. Choosing a dBASE file opens it as m_pDatabaseTable and reloads every
' list.
Imports Microsoft.VisualBasic.Compatibility
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry

Imports FENDEVEXMapSeries

Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ''' <summary>
    ''' Opens the expression builder on the current expression, offering four $$ pseudo-fields with
    ''' descriptions. When linked to a valid map series frame with database columns, or when not
    ''' linked, the builder reads m_pDatabaseTable. When linked without database columns, it reads
    ''' the attribute table of the frame's index layer. m_bNeedsFullUpdate is set on every path,
    ''' even when the builder is cancelled or the frame check fails.
    ''' </summary>
    Private Sub cmdExpression_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExpression.Click
        Dim pIndexFeatureClass As IFeatureClass
        Dim pIndexLayer As IFeatureLayer
        Dim m_pFields As Collection
        Dim m_pFieldDescriptions As Collection
        ' Both collections are new on every click, so each key is added only once and
        ' Collection.Add never sees a duplicate key.
        m_pFields = New Collection
        m_pFieldDescriptions = New Collection

        Dim pTable As ITable

        Dim sExpression As String

        SSTabSeriesIndexProperties.Focus()

        If chkLinkToMapSeriesFrame.CheckState = CheckState.Checked And m_bValidMapSeriesFrame = True Then

            If optColumnSourceDatabase.Checked = True Then
                m_pFields.Add("$$PAGE_NUMBER")
                m_pFields.Add("$$ROW")
                m_pFields.Add("$$COLUMN")
                m_pFields.Add("$$DOTS")
                ' The second argument is the collection key, so each description can be looked up
                ' by its pseudo-field name.
                m_pFieldDescriptions.Add("Corrected page number for index item", "$$PAGE_NUMBER")
                m_pFieldDescriptions.Add("Grid row name for index item", "$$ROW")
                m_pFieldDescriptions.Add("Grid column name for index item", "$$COLUMN")
                m_pFieldDescriptions.Add("Expand text to column width using dots. (i.e. 'Main St......3')", "$$DOTS")

                sExpression = m_pExpressionBuilder.EditExpression(m_pDatabaseTable, txtExpression.Text, m_pFields, m_pFieldDescriptions)
                ' An empty result counts as a cancel, and the existing expression text is left as
                ' it was.
                If Not sExpression = "" Then
                    txtExpression.Text = sExpression
                End If
            Else
                m_pFields.Add("$$PAGE_NUMBER")
                m_pFields.Add("$$ROW")
                m_pFields.Add("$$COLUMN")
                m_pFields.Add("$$DOTS")
                m_pFieldDescriptions.Add("Corrected page number for index item", "$$PAGE_NUMBER")
                m_pFieldDescriptions.Add("Grid row name for index item", "$$ROW")
                m_pFieldDescriptions.Add("Grid column name for index item", "$$COLUMN")
                m_pFieldDescriptions.Add("Expand text to column width using dots. (i.e. 'Main St......3')", "$$DOTS")


                ' The manager is reset and checked before SetMapFrame binds it to the frame, and
                ' IndexLayer is read only after that binding.
                m_pMapSeriesManager.Reset()
                If m_pMapSeriesManager.IsMapSeriesFrame(m_pMapSeriesFrame) = True Then
                    If m_pMapSeriesManager.CanDrawPages(m_pMapSeriesFrame) = True Then
                        m_pMapSeriesManager.SetMapFrame(m_pMapSeriesFrame)
                        pIndexLayer = m_pMapSeriesManager.IndexLayer
                        pIndexFeatureClass = pIndexLayer.FeatureClass
                        ' DirectCast throws InvalidCastException if the feature class does not
                        ' also implement ITable.
                        pTable = DirectCast(pIndexFeatureClass, ITable)
                        sExpression = m_pExpressionBuilder.EditExpression(pTable, txtExpression.Text, m_pFields, m_pFieldDescriptions)
                        If Not sExpression = "" Then
                            txtExpression.Text = sExpression
                        End If
                    Else
                        ' Both failure branches, a frame that is not a map series frame or one
                        ' that cannot draw pages, show the same message and leave the expression
                        ' unchanged.
                        MsgBox("Error attempting to access Map Series Frame's Index Layer Table", MsgBoxStyle.Critical, "Unable to Edit Expression!")
                    End If
                Else
                    MsgBox("Error attempting to access Map Series Frame's Index Layer Table", MsgBoxStyle.Critical, "Unable to Edit Expression!")
                End If
            End If
        Else
            m_pFields.Add("$$PAGE_NUMBER")
            m_pFields.Add("$$ROW")
            m_pFields.Add("$$COLUMN")
            m_pFields.Add("$$DOTS")
            ' Unlinked columns get the same four pseudo-fields, but the page, row and column
            ' descriptions omit the word "Corrected".
            m_pFieldDescriptions.Add("Page number for index item", "$$PAGE_NUMBER")
            m_pFieldDescriptions.Add("Grid row for index item", "$$ROW")
            m_pFieldDescriptions.Add("Grid column for index item", "$$COLUMN")
            m_pFieldDescriptions.Add("Expand text to column width using dots. (i.e. 'Main St......3')", "$$DOTS")

            sExpression = m_pExpressionBuilder.EditExpression(m_pDatabaseTable, txtExpression.Text, m_pFields, m_pFieldDescriptions)
            If Not sExpression = "" Then
                txtExpression.Text = sExpression
            End If

        End If

        m_bNeedsFullUpdate = True

    End Sub

    ''' <summary>
    ''' The four column-order buttons pass a direction word ("Bottom", "Down", "Top", "Up") to
    ''' RearrangeColumnOrder, which chooses the move from that string.
    ''' </summary>
    Private Sub cmdOrderBottom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOrderBottom.Click
        RearrangeColumnOrder("Bottom")

    End Sub

    Private Sub cmdOrderDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOrderDown.Click
        RearrangeColumnOrder("Down")

    End Sub

    Private Sub cmdOrderTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOrderTop.Click
        RearrangeColumnOrder("Top")

    End Sub

    Private Sub cmdOrderUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOrderUp.Click
        RearrangeColumnOrder("Up")

    End Sub

    ''' <summary>
    ''' Removes the selected column only if it is not the Page column and at least one other column
    ''' would remain, and only after the user confirms.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim lResponse As Object
        Dim sColumnNameOld As String

        ' lstListingColumns.Text is the selected item's text, compared case-insensitively, so
        ' "page" is also protected.
        If StrComp(lstListingColumns.Text, "Page", CompareMethod.Text) = 0 Then
            MsgBox("There 'Page' column can't be removed from index layout", MsgBoxStyle.Critical, "Can't Remove!")
            Exit Sub
        End If

        ' The Page column always counts toward this total. For example, a list holding Page and
        ' Street has two items, so removing Street is refused.
        If lstListingColumns.Items.Count <= 2 Then
            MsgBox("There must be at least one column defined in the index Layout besides the Page column", MsgBoxStyle.Critical, "Can't Remove!")
            Exit Sub
        End If

        lResponse = MsgBox("Remove selected Column?", MsgBoxStyle.YesNo, "Remove?")
        If lResponse = MsgBoxResult.No Then Exit Sub

        sColumnNameOld = lstListingColumns.Text
        ' The column name is the key in all four property sets, and it is removed from each so the
        ' sets keep matching keys.
        m_pColumnsProperties.RemoveProperty(sColumnNameOld)
        m_pColumnNames.RemoveProperty(sColumnNameOld)
        m_pColumnDisplayOrder.RemoveProperty(sColumnNameOld)
        m_pColumnSortOrder.RemoveProperty(sColumnNameOld)

        ' The flag stops the list and control change handlers from writing half-rebuilt values
        ' while the lists and controls are refilled.
        m_bInitializing = True

        Call UpdateColumnLists()
        Call PopulateColumnProperties()

        m_bInitializing = False

        ' Refreshed so it no longer holds the removed name when SetSelected below raises
        ' SelectedIndexChanged, whose handler saves the form fields under this name whenever it is
        ' non-empty.
        m_sLastColumnName = lstListingColumns.Text

        lstListingColumns.SetSelected(0, True)
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Shows a Catalog dialog filtered to dBASE files and builds a full .dbf path from the chosen
    ''' object and the typed name. It opens that table, builds or checks the columns against it, and
    ''' reloads the lists.
    ''' </summary>
    Private Sub cmdSetNewFileName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetNewFileName.Click
        Dim bResult As Boolean
        Dim lFieldIndex As Integer
        Dim bListingFound As Boolean
        Dim bPageFound As Boolean
        Dim oType As Type
        Dim oActiveRef As ESRI.ArcGIS.Framework.IApplication
        Dim oObj As Object
        Dim pEnumGx As ESRI.ArcGIS.Catalog.IEnumGxObject
        Dim pGxDialog As ESRI.ArcGIS.CatalogUI.IGxDialog
        Dim pObjFilter As ESRI.ArcGIS.Catalog.IGxObjectFilter
        pObjFilter = New ESRI.ArcGIS.Catalog.GxFilterdBASEFilesClass
        Dim pGxFile As ESRI.ArcGIS.Catalog.IGxObject
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim pFeatWorkspace As IFeatureWorkspace
        Dim pWorkspace As IWorkspace
        Dim pWorkspaceFactory As IWorkspaceFactory
        Dim sFullFilePath As String
        ' The running application is obtained through AppRef only so that its window handle can
        ' own the modal dialog.
        oType = CreateObject("esriFramework.AppRef").GetType()
        oObj = System.Activator.CreateInstance(oType)
        oActiveRef = CType(oObj, ESRI.ArcGIS.Framework.IApplication)

        pGxDialog = New ESRI.ArcGIS.CatalogUI.GxDialog
        pGxDialog.ObjectFilter = pObjFilter

        ' / Set the properties of the Catalog dialog object to suit your needs.
        pGxDialog.AllowMultiSelect = False
        pGxDialog.Title = "Output Table"


        ' / Call DoModalOpen method to open Catalog dialog.
        bResult = pGxDialog.DoModalOpen(oActiveRef.hWnd, pEnumGx)

        ' DoModalOpen returns False when the user cancels, and nothing on the page changes.
        If bResult = True Then
            pEnumGx.Reset()
            pGxFile = pEnumGx.Next()

            ' When a folder is returned, the dialog's Name is the typed file name. ".dbf" is
            ' appended unless the name already contains it anywhere, case-insensitively. For
            ' example, folder C:\Data with name "index" gives C:\Data\index.dbf, and "Index.DBF"
            ' is kept as typed.
            If UCase(pGxFile.Category) = "FOLDER" Then
                If InStr(1, pGxDialog.Name, ".dbf", CompareMethod.Text) > 0 Then
                    sFullFilePath = pGxFile.FullName & "\" & pGxDialog.Name
                Else
                    sFullFilePath = pGxFile.FullName & "\" & pGxDialog.Name & ".dbf"
                End If

            ElseIf UCase(pGxFile.Category) = "FOLDER CONNECTION" Then
                ' A UNC path starts with "\\", so collapsing doubled backslashes would damage its
                ' server prefix. Only non-UNC connections are collapsed, so a FullName that
                ' already ends in "\" does not produce "\\" before the file name.
                If Strings.Left(pGxFile.FullName, 2) = "\\" Then
                    If InStr(1, pGxDialog.Name, ".dbf", CompareMethod.Text) > 0 Then
                        sFullFilePath = pGxFile.FullName & "\" & pGxDialog.Name
                    Else
                        sFullFilePath = pGxFile.FullName & "\" & pGxDialog.Name & ".dbf"
                    End If
                Else
                    If InStr(1, pGxDialog.Name, ".dbf", CompareMethod.Text) > 0 Then
                        sFullFilePath = Replace(pGxFile.FullName & "\" & pGxDialog.Name, "\\", "\")
                    Else
                        sFullFilePath = Replace(pGxFile.FullName & "\" & pGxDialog.Name & ".dbf", "\\", "\")
                    End If

                End If
            Else
                ' Any other category, such as the dBASE file itself being picked, uses the
                ' object's full name unchanged.
                sFullFilePath = pGxFile.FullName
            End If

            ' RemoveFileName's result is opened as a file workspace and GetFileName's result as
            ' the table in it. A bad path makes OpenFromFile or OpenTable throw, leaving the page
            ' state unchanged.
            pWorkspaceFactory = New ESRI.ArcGIS.DataSourcesFile.ShapefileWorkspaceFactory
            pWorkspace = pWorkspaceFactory.OpenFromFile(RemoveFileName(sFullFilePath), 0)
            pFeatWorkspace = pWorkspace
            pTable = pFeatWorkspace.OpenTable(GetFileName(sFullFilePath))
            ' FindField returns -1 when the field is absent.
            lFieldIndex = pTable.FindField("Listing")
            If lFieldIndex >= 0 Then
                bListingFound = True
            Else
                bListingFound = False
            End If

            lFieldIndex = pTable.FindField("Page")
            If lFieldIndex >= 0 Then
                bPageFound = True
            Else
                bPageFound = False
            End If

            ' Setting the text under the flag keeps its TextChanged handler from running before
            ' m_pDatabaseTable and the columns are updated. The handler is raised explicitly once
            ' they are.
            m_bInitializing = True
            txtDatabaseFile.Text = sFullFilePath
            m_bInitializing = False

            m_pDatabaseTable = pTable
            ' With no columns yet, DefineColumns builds them from the new table. Otherwise the
            ' existing columns are kept and their expressions are checked against it.
            If lstListingColumns.Items.Count <= 0 Then
                DefineColumns(pTable)
            Else
                CheckColumnExpressions(True)
            End If

            txtDatabaseFile_TextChanged(txtDatabaseFile, New System.EventArgs())

            ' Set last, so it is reached only if opening the table and reloading the lists did not
            ' throw.
            m_bValidDatabaseFile = True

        End If

    End Sub

    ''' <summary>
    ''' The four sort buttons pass the same direction words to RearrangeSortOrder.
    ''' </summary>
    Private Sub cmdSortBottom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSortBottom.Click
        RearrangeSortOrder("Bottom")

    End Sub

    Private Sub cmdSortDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSortDown.Click
        RearrangeSortOrder("Down")

    End Sub

    Private Sub cmdSortTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSortTop.Click
        RearrangeSortOrder("Top")

    End Sub

    Private Sub cmdSortUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSortUp.Click
        RearrangeSortOrder("Up")

    End Sub

    ''' <summary>
    ''' Title alignment is a per-column setting, so it goes through UpdateColumnProperties rather
    ''' than UpdateProperties.
    ''' </summary>
    Private Sub cmbTitleAlignment_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTitleAlignment.SelectedIndexChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    ''' <summary>
    ''' Lets the user pick the title background symbol for the selected column, starting from the
    ''' current temporary symbol. It then refreshes the preview and saves the column.
    ''' </summary>
    Private Sub cmdTitleBackground_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTitleBackground.Click
        SSTabSeriesIndexProperties.Focus()

        ' With no temporary symbol there is nothing to seed the selector with, so the click does
        ' nothing.
        If m_pTmpTitleBackgroundSymbol Is Nothing Then Exit Sub

        Dim pSymbolSelector As ESRI.ArcGIS.DisplayUI.ISymbolSelector
        pSymbolSelector = New ESRI.ArcGIS.DisplayUI.SymbolSelector

        If pSymbolSelector.AddSymbol(m_pTmpTitleBackgroundSymbol) = False Then Exit Sub
        ' SelectSymbol returns False when the selector dialog is cancelled, which keeps the old
        ' symbol.
        If pSymbolSelector.SelectSymbol(Me.Handle.ToInt32) = False Then Exit Sub

        ' Index 0 is read because exactly one symbol was added to the selector.
        m_pTmpTitleBackgroundSymbol = pSymbolSelector.GetSymbolAt(0)
        picTitleBackground.Image = ImageFromSymbol(m_pTmpTitleBackgroundSymbol, picTitleBackground.ClientRectangle.Width, picTitleBackground.ClientRectangle.Height)

        Call UpdateColumnProperties()

    End Sub

    Private Sub cmdTitleFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTitleFont.Click
        SSTabSeriesIndexProperties.Focus()

        ' Same flow as the title background button, applied to the title text symbol.
        If m_pTmpTitleFontSymbol Is Nothing Then Exit Sub

        Dim pSymbolSelector As ESRI.ArcGIS.DisplayUI.ISymbolSelector
        pSymbolSelector = New ESRI.ArcGIS.DisplayUI.SymbolSelector

        If pSymbolSelector.AddSymbol(m_pTmpTitleFontSymbol) = False Then Exit Sub
        If pSymbolSelector.SelectSymbol(Me.Handle.ToInt32) = False Then Exit Sub

        m_pTmpTitleFontSymbol = pSymbolSelector.GetSymbolAt(0)
        ' The symbol's text becomes the font name and size so the preview shows them. Str pads
        ' positive numbers with a leading space, so Arial at size 10 gives "Arial  10" with two
        ' spaces.
        m_pTmpTitleFontSymbol.Text = m_pTmpTitleFontSymbol.Font.Name & " " & Str(m_pTmpTitleFontSymbol.Size)
        picTitleFont.Image = ImageFromSymbol(m_pTmpTitleFontSymbol, picTitleFont.ClientRectangle.Width, picTitleFont.ClientRectangle.Height)

        Call UpdateColumnProperties()

    End Sub

    ''' <summary>
    ''' Saves the controls under the previously selected column before refilling them for the new
    ''' one. Reversing the order would store the new column's values under the old name. The save is
    ''' skipped when no column was selected before.
    ''' </summary>
    Private Sub lstListingColumns_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstListingColumns.SelectedIndexChanged
        If m_bInitializing Then Exit Sub

        If Not m_sLastColumnName = "" Then
            Call UpdateColumnProperties()

            CheckColumnExpressions(False)
            CheckColumnSizing(False)
        End If

        ' The flag stops the text box handlers from writing each control back as
        ' PopulateColumnProperties fills it.
        m_bInitializing = True
        Call PopulateColumnProperties()
        m_bInitializing = False

        m_sLastColumnName = lstListingColumns.Text

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so GetItemChecked still returns the old
    ''' state and its negation is the new one. For example, checking an unchecked item reads False
    ''' and stores True.
    ''' </summary>
    Private Sub lstSortOrder_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles lstSortOrder.ItemCheck
        If m_bInitializing Then Exit Sub

        m_pColumnSortOrder.SetProperty(lstSortOrder.Items(eventArgs.Index).ToString, Not lstSortOrder.GetItemChecked(eventArgs.Index))
        UpdateProperties()

    End Sub

    Private Sub txtBottomMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBottomMargin.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    Private Sub txtBreakSpacing_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBreakSpacing.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    Private Sub txtColumnTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtColumnTitle.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    Private Sub txtColumnWidth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtColumnWidth.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    ''' <summary>
    ''' The combine delimiter, default page and group spacing are page-wide settings and call
    ''' UpdateProperties. Margins, width, title, expression and break spacing are per-column
    ''' settings and call UpdateColumnProperties.
    ''' </summary>
    Private Sub txtCombineDelimeter_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCombineDelimeter.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateProperties()

    End Sub

    ''' <summary>
    ''' Rebuilds the listing, display order and sort order lists from their property sets, selects
    ''' the first entry of each, and saves the page properties.
    ''' </summary>
    Private Sub txtDatabaseFile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDatabaseFile.TextChanged
        Dim vKeys As Object
        Dim vItems As Object
        Dim Ndx As Object

        If m_bInitializing Then Exit Sub

        ' The listing list shows the values of m_pColumnNames, while the other two lists show
        ' their sets' keys. The loop bound takes m_pColumnSortOrder's count, so it relies on that
        ' set holding as many entries as m_pColumnNames.
        Call m_pColumnNames.GetAllProperties(vKeys, vItems)

        m_bInitializing = True
        lstListingColumns.Items.Clear()
        For Ndx = 0 To m_pColumnSortOrder.Count - 1
            lstListingColumns.Items.Add(vItems(Ndx))
        Next
        m_bInitializing = False
        ' Selecting index 0 after the flag is cleared raises SelectedIndexChanged, which fills the
        ' column controls. The column tab is disabled when there are no columns.
        If lstListingColumns.Items.Count > 0 Then
            lstListingColumns.SelectedIndex = 0
            SSTabColumnProps.Enabled = True
        Else
            SSTabColumnProps.Enabled = False

        End If

        Call m_pColumnDisplayOrder.GetAllProperties(vKeys, vItems)
        lstDisplayOrder.Items.Clear()
        For Ndx = 0 To m_pColumnDisplayOrder.Count - 1
            lstDisplayOrder.Items.Add(vKeys(Ndx))
        Next
        If lstDisplayOrder.Items.Count > 0 Then
            lstDisplayOrder.SelectedIndex = 0
        End If

        Call m_pColumnSortOrder.GetAllProperties(vKeys, vItems)
        lstSortOrder.Items.Clear()
        For Ndx = 0 To m_pColumnSortOrder.Count - 1
            lstSortOrder.Items.Add(vKeys(Ndx))
            ' The flag is set around each SetItemChecked call so the ItemCheck handler does not
            ' write the loaded value back into m_pColumnSortOrder.
            m_bInitializing = True
            lstSortOrder.SetItemChecked(Ndx, m_pColumnSortOrder.GetProperty(vKeys(Ndx)))
            m_bInitializing = False
        Next
        If lstSortOrder.Items.Count > 0 Then
            lstSortOrder.SelectedIndex = 0
        End If

        Call UpdateProperties()

    End Sub

    Private Sub txtDefaultPage_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDefaultPage.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateProperties()

    End Sub

    ''' <summary>
    ''' Clicking in the expression box opens the expression builder, but only while its button is
    ''' enabled.
    ''' </summary>
    Private Sub txtExpression_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtExpression.MouseClick
        If cmdExpression.Enabled = True Then
            Call cmdExpression_Click(cmdExpression, New System.EventArgs())
        End If

    End Sub

    Private Sub txtExpression_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExpression.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    Private Sub txtGroupSpacing_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGroupSpacing.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateProperties()

    End Sub

    Private Sub txtLeftMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLeftMargin.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    Private Sub txtRightMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRightMargin.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub

    Private Sub txtTopMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTopMargin.TextChanged
        If m_bInitializing Then Exit Sub

        Call UpdateColumnProperties()

    End Sub


    ''' <summary>
    ''' Copies the temporary column font into every listed column, then stores a deep copy of all
    ''' column properties in m_SeriesIndexProperties.
    ''' </summary>
    Private Sub cmdColumnFontToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdColumnFontToAll.Click
        If m_pTmpColumnFontSymbol Is Nothing Then Exit Sub

        Dim sColumnName As String
        Dim pColumnProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pColumnFont As ESRI.ArcGIS.Display.ISymbol
        Dim pObjectClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pInputPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pOutputPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pCopy As ESRI.ArcGIS.esriSystem.IObjectCopy
        Dim lIndex As Object


        For lIndex = 0 To lstListingColumns.Items.Count - 1
            sColumnName = Compatibility.VB6.GetItemString(lstListingColumns, lIndex)
            ' GetProperty returns the column's own property set, which is changed and then stored
            ' again under the same name.
            pColumnProperties = m_pColumnsProperties.GetProperty(sColumnName)

            'add the font to the column name properties
            pObjectClone = m_pTmpColumnFontSymbol
            ' A fresh clone for each column means the columns never share one symbol object, so
            ' later editing one column's font leaves the others unchanged.
            pColumnFont = pObjectClone.Clone
            pColumnProperties.SetProperty("ColumnFontSymbol", pColumnFont)
            Call m_pColumnsProperties.SetProperty(sColumnName, pColumnProperties)
        Next

        'make a deep copy of columnproperties

        pCopy = New ObjectCopy
        pInputPropSet = m_pColumnsProperties
        ' The deep copy makes later edits to m_pColumnsProperties on this page leave the stored
        ' ColumnsProperties unaffected until the next save.
        pOutputPropSet = pCopy.Copy(pInputPropSet)

        Call m_SeriesIndexProperties.SetProperty("ColumnsProperties", pOutputPropSet)
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Copies both background symbols and both background check boxes into every column. It does
    ''' nothing unless both temporary symbols exist.
    ''' </summary>
    Private Sub cmdBackgroundToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBackgroundToAll.Click
        If m_pTmpBackgroundSymbol Is Nothing Then Exit Sub
        If m_pTmpAlternateBackgroundSymbol Is Nothing Then Exit Sub

        Dim pBackgroundSymbol As ESRI.ArcGIS.Display.ISymbol
        Dim pAlternateBackgroundSymbol As ESRI.ArcGIS.Display.ISymbol

        Dim bColorBackground As Boolean
        Dim bColorAlternate As Boolean

        Dim sColumnName As String
        Dim pColumnProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pObjectClone As ESRI.ArcGIS.esriSystem.IClone
        Dim pInputPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pOutputPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pCopy As ESRI.ArcGIS.esriSystem.IObjectCopy
        Dim lIndex As Object

        For lIndex = 0 To lstListingColumns.Items.Count - 1
            sColumnName = Compatibility.VB6.GetItemString(lstListingColumns, lIndex)
            pColumnProperties = m_pColumnsProperties.GetProperty(sColumnName)

            bColorBackground = (chkColumnBackground.CheckState = CheckState.Checked)
            bColorAlternate = (chkAlternateBackground.CheckState = CheckState.Checked)
            ' Each column gets its own clones of the two symbols, for the same reason as in the
            ' font button.
            pObjectClone = m_pTmpBackgroundSymbol
            pBackgroundSymbol = pObjectClone.Clone
            pObjectClone = m_pTmpAlternateBackgroundSymbol
            pAlternateBackgroundSymbol = pObjectClone.Clone

            'add the properties to the column name properties
            pColumnProperties.SetProperty("ColorBackground", bColorBackground)
            pColumnProperties.SetProperty("BackgroundSymbol", pBackgroundSymbol)
            pColumnProperties.SetProperty("AlternateBackground", bColorAlternate)
            pColumnProperties.SetProperty("AlternateBackgroundSymbol", pAlternateBackgroundSymbol)

            Call m_pColumnsProperties.SetProperty(sColumnName, pColumnProperties)
        Next

        'make a deep copy of columnproperties

        pCopy = New ObjectCopy
        pInputPropSet = m_pColumnsProperties
        pOutputPropSet = pCopy.Copy(pInputPropSet)

        Call m_SeriesIndexProperties.SetProperty("ColumnsProperties", pOutputPropSet)
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Copies the four margins from the text boxes into every column, then stores a deep copy in
    ''' m_SeriesIndexProperties.
    ''' </summary>
    Private Sub cmdMarginsToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMarginsToAll.Click
        If m_pTmpBackgroundSymbol Is Nothing Then Exit Sub
        If m_pTmpAlternateBackgroundSymbol Is Nothing Then Exit Sub

        Dim dblTopMargin As Double
        Dim dblBottomMargin As Double
        Dim dblLeftMargin As Double
        Dim dblRightMargin As Double

        Dim sColumnName As String
        Dim pColumnProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pInputPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pOutputPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pCopy As ESRI.ArcGIS.esriSystem.IObjectCopy
        Dim lIndex As Object

        For lIndex = 0 To lstListingColumns.Items.Count - 1
            sColumnName = Compatibility.VB6.GetItemString(lstListingColumns, lIndex)
            pColumnProperties = m_pColumnsProperties.GetProperty(sColumnName)

            ' Each margin defaults to 0.05 and is replaced only when its text box holds a number.
            ' For example, a top margin of "abc" stores 0.05, while "0.1" stores 0.1, and each
            ' margin is checked separately.
            dblTopMargin = 0.05
            dblBottomMargin = 0.05
            dblLeftMargin = 0.05
            dblRightMargin = 0.05

            If IsNumeric(txtTopMargin.Text) = True Then dblTopMargin = CDbl(txtTopMargin.Text)
            If IsNumeric(txtBottomMargin.Text) = True Then dblBottomMargin = CDbl(txtBottomMargin.Text)
            If IsNumeric(txtLeftMargin.Text) = True Then dblLeftMargin = CDbl(txtLeftMargin.Text)
            If IsNumeric(txtRightMargin.Text) = True Then dblRightMargin = CDbl(txtRightMargin.Text)

            'add the properties to the column name properties
            pColumnProperties.SetProperty("MarginTop", dblTopMargin)
            pColumnProperties.SetProperty("MarginBottom", dblBottomMargin)
            pColumnProperties.SetProperty("MarginLeft", dblLeftMargin)
            pColumnProperties.SetProperty("MarginRight", dblRightMargin)

            Call m_pColumnsProperties.SetProperty(sColumnName, pColumnProperties)
        Next

        'make a deep copy of columnproperties

        pCopy = New ObjectCopy
        pInputPropSet = m_pColumnsProperties
        pOutputPropSet = pCopy.Copy(pInputPropSet)

        Call m_SeriesIndexProperties.SetProperty("ColumnsProperties", pOutputPropSet)

        UpdateProperties()

    End Sub

End Class
