' Loads a series index element's stored property set into this property page's controls and writes
' the controls back into it. SetupForActivation copies the stored values into member fields and
' gives defaults to keys that older versions lack. It then resets the validity flags, has
' PopulateForm fill the controls, and enables parts of the page by license level. PopulateForm
' builds the section, template and frame lists from the book layout manager, opens the index table
' and sets each control from the fields. UpdateProperties goes the other way: it reads the
' controls, decides whether the index can be drawn, stores everything as version 3 and marks the
' page dirty. The m_bInitializing flag ties these together, because UpdateProperties does nothing
' while the form is being filled.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Catalog ' changed from 9.2 to 10
Imports ESRI.ArcGIS.CatalogUI ' changed from 9.2 to 10
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataSourcesFile
Imports Microsoft.Win32
Imports FENDEVEXMapSeries
Imports FENDEVEXBookLayouts
Imports DormeNia
Imports LorlaVan.FENDEVEXExpressionEvaluator
Imports LorlaVan.FENDEVEXExpressionBuilderForm
Imports LorlaVan

Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

    ''' <summary>
    ''' Raises m_bInitializing before any control is touched, so UpdateProperties, which exits while
    ''' the flag is set, cannot write a half-filled form back into m_SeriesIndexProperties.
    ''' </summary>
    Private Sub SetupForActivation()

        m_bInitializing = True

        'Set the property page chosen...
        m_bLinkToMapSeries = m_SeriesIndexProperties.GetProperty("LinkToMapSeries")
        m_sMapSeriesSectionKey = m_SeriesIndexProperties.GetProperty("MapSeriesSectionKey")
        m_sMapSeriesTemplateKey = m_SeriesIndexProperties.GetProperty("MapSeriesTemplateKey")
        m_sMapSeriesFrameName = m_SeriesIndexProperties.GetProperty("MapSeriesFrameName")
        m_sIndexDatabaseFile = m_SeriesIndexProperties.GetProperty("IndexDatabaseFile")
        m_pColumnNames = m_SeriesIndexProperties.GetProperty("ColumnNames")
        Dim pTempSet As IPropertySet
        ' ColumnsProperties is deep-copied through ObjectCopy, so per-column edits on the page
        ' change only this copy until UpdateProperties stores a fresh copy; the other property
        ' sets read here are assigned as GetProperty returns them.
        pTempSet = m_SeriesIndexProperties.GetProperty("ColumnsProperties")
        Dim pObjectCopy As IObjectCopy
        pObjectCopy = New ObjectCopy
        m_pColumnsProperties = pObjectCopy.Copy(pTempSet)
        m_bDisplayLeftToRight = m_SeriesIndexProperties.GetProperty("DisplayLeftToRight")
        m_pColumnDisplayOrder = m_SeriesIndexProperties.GetProperty("ColumnDisplayOrder")
        m_bSortColumns = m_SeriesIndexProperties.GetProperty("SortColumns")
        m_pColumnSortOrder = m_SeriesIndexProperties.GetProperty("ColumnSortOrder")
        m_bSortAscending = m_SeriesIndexProperties.GetProperty("SortAscending")
        m_bRepeatColumns = m_SeriesIndexProperties.GetProperty("RepeatColumns")
        m_dRepeatSpacing = m_SeriesIndexProperties.GetProperty("RepeatSpacing")
        m_lDefaultPage = m_SeriesIndexProperties.GetProperty("DefaultPage")
        m_bCombineListings = m_SeriesIndexProperties.GetProperty("CombineListings")
        m_bCombineWithNewLine = m_SeriesIndexProperties.GetProperty("CombineWithNewLine")
        m_sCombineDelimeter = m_SeriesIndexProperties.GetProperty("CombineDelimeter")
        m_bAutoRefreshListings = m_SeriesIndexProperties.GetProperty("AutoRefreshListings")
        m_bHaveSavedListings = m_SeriesIndexProperties.GetProperty("HaveSavedListings")
        m_pSavedListings = m_SeriesIndexProperties.GetProperty("SavedListings")
        m_pPageGroups = m_SeriesIndexProperties.GetProperty("PageGroups")
        m_pPageFirstListings = m_SeriesIndexProperties.GetProperty("PageFirstListings")
        m_pPageLastListings = m_SeriesIndexProperties.GetProperty("PageLastListings")

        'Added for version 2 (Build 135)
        Select Case CInt(m_SeriesIndexProperties.GetProperty("Version"))
            Case 1
                m_bSamplePage = False
                m_bClearRepeatingText = False
                m_bAddStartingBreak = False
                m_bCombineFirstAndLast = False
            Case 2
                m_bSamplePage = m_SeriesIndexProperties.GetProperty("SamplePage")
                m_bClearRepeatingText = False
                m_bAddStartingBreak = False
                m_bCombineFirstAndLast = False
            Case 3
                m_bSamplePage = m_SeriesIndexProperties.GetProperty("SamplePage")
                m_bClearRepeatingText = m_SeriesIndexProperties.GetProperty("ClearRepeatingText")
                m_bAddStartingBreak = m_SeriesIndexProperties.GetProperty("AddStartingBreak")
                m_bCombineFirstAndLast = m_SeriesIndexProperties.GetProperty("CombineFirstAndLast")
        End Select

        ' The validity flags start False on each activation; PopulateForm sets the frame and
        ' database flags only when those resolve, and UpdateProperties needs them to decide
        ' CanDrawIndex.
        m_bValidDatabaseFile = False
        m_bValidMapSeriesFrame = False
        m_bValidColumnDefinitions = False
        m_bValidSizing = False

        m_bNeedsFullUpdate = False

        PopulateForm()

        m_bInitializing = False

        'Make some initial display settings
        If lstListingColumns.Items.Count > 0 Then
            lstListingColumns_SelectedIndexChanged(lstListingColumns, New System.EventArgs())
        End If

        SSTabSeriesIndexProperties.SelectedIndex = 0
        SSTabColumnProps.SelectedIndex = 0

        ' Level below 2 disables the whole tab control; level below 3 disables only adding and
        ' removing columns, so level 2 gives an editable page whose column list cannot grow or
        ' shrink.
        Dim bHasLicense As Boolean = False
        Select Case LicenseLevel(bHasLicense)
            Case Is < 2
                SSTabSeriesIndexProperties.Enabled = False
            Case Else
                SSTabSeriesIndexProperties.Enabled = True
        End Select
        bHasLicense = False
        Select Case LicenseLevel(bHasLicense)
            Case Is < 3
                cmdAdd.Enabled = False
                cmdRemove.Enabled = False
            Case Else
                cmdAdd.Enabled = True
                cmdRemove.Enabled = True
        End Select

        Me.Refresh()
        m_bInitializing = False
    End Sub

    ''' <summary>
    ''' Builds new manager objects on each call, then fills every control from the member fields
    ''' that SetupForActivation loaded. The combos list "&lt;None&gt;" at index 0, so 1-based key
    ''' collections line up with combo indexes: the third section key appears at combo index 3.
    ''' </summary>
    Private Sub PopulateForm()

        'Initialize the FENDEVEXMapSeriesManager object
        m_pMapSeriesManager = New FENDEVEXMapSeriesManager

        'Initialize the BookManager object
        m_pBookLayoutManager = New FENDEVEXBookLayoutManager

        'Initialize the TOCLayoutManager object
        m_pTOCLayoutsManager = New DormeNiaManager

        'Initialize the ExpressionBuilder object
        m_pExpressionBuilder = New FENDEVEXExpressionEvaluator

        'Set the link to MapSeries checkbox
        If m_bLinkToMapSeries = True Then
            chkLinkToMapSeriesFrame.CheckState = CheckState.Checked
        Else
            chkLinkToMapSeriesFrame.CheckState = CheckState.Unchecked
        End If

        'Added these to the top for use by other methods
        Dim bHaveMapSeriesSection As Boolean
        Dim bHaveMapSeriesTemplate As Boolean
        Dim bHaveMapSeriesFrames As Boolean

        m_pSectionKeys = New Microsoft.VisualBasic.Collection
        m_pTemplateKeys = New Microsoft.VisualBasic.Collection
        m_pMapSeriesFrames = New Microsoft.VisualBasic.Collection

        'Add the sections in the book to the combo box
        Dim i As Object
        Dim lMapSeriesSectionIndex As Integer
        Dim lMapSeriesTemplateIndex As Integer

        Dim sTOCLayoutsActiveKey As String
        Dim sActiveBookKey As String
        Dim sActiveSectionKey As String

        ' The book is found by walking up from the active TOC layout key to its parent section and
        ' then to that section's parent book, so only sections of that one book are offered.
        sTOCLayoutsActiveKey = m_pTOCLayoutsManager.ActiveKey
        sActiveSectionKey = m_pBookLayoutManager.ParentSectionKey(sTOCLayoutsActiveKey)
        sActiveBookKey = m_pBookLayoutManager.ParentBookKey(sActiveSectionKey)

        m_pSectionKeys = m_pBookLayoutManager.SectionKeys(sActiveBookKey)
        cmbSection.Items.Clear()

        cmbSection.Items.Add("<None>")

        bHaveMapSeriesSection = False
        Dim sSectionName As String
        ' Every section name is added, but the combo index is recorded only for the stored section
        ' key; if keys repeated, the last match would be kept.
        For i = 1 To m_pSectionKeys.Count
            If m_sMapSeriesSectionKey = m_pSectionKeys(i) Then
                bHaveMapSeriesSection = True
                lMapSeriesSectionIndex = i
            End If

            sSectionName = m_pBookLayoutManager.SectionName(m_pSectionKeys(i))
            cmbSection.Items.Add(sSectionName)
        Next i

        ' Templates and frames are loaded only when the stored section exists in this book.
        ' Otherwise the template and frame combos are not refilled, and m_bValidMapSeriesFrame
        ' stays False.
        If bHaveMapSeriesSection = True Then
            cmbSection.SelectedIndex = lMapSeriesSectionIndex

            'Get the templates in this section
            Dim sTemplateName As String
            Dim j As Object
            m_pTemplateKeys = m_pBookLayoutManager.TemplateKeys(m_sMapSeriesSectionKey)
            CmbTemplate.Items.Clear()
            CmbTemplate.Items.Add("<None>")
            bHaveMapSeriesTemplate = False
            For j = 1 To m_pTemplateKeys.Count
                If m_sMapSeriesTemplateKey = m_pTemplateKeys(j) Then
                    bHaveMapSeriesTemplate = True
                    lMapSeriesTemplateIndex = j
                End If
                sTemplateName = m_pBookLayoutManager.TemplateName(m_pTemplateKeys(j))
                CmbTemplate.Items.Add(sTemplateName)
            Next j

            If bHaveMapSeriesTemplate = True Then
                CmbTemplate.SelectedIndex = lMapSeriesTemplateIndex

                'Get the map frames in the template
                cmbMapSeriesFrame.Items.Clear()
                cmbMapSeriesFrame.Items.Add("<None>")
                Dim pPageLayout As IPageLayout
                pPageLayout = m_pBookLayoutManager.Template(m_sMapSeriesTemplateKey)
                ' m_pMapSeriesFrames was emptied just above, so any frames the loop below sees
                ' come through this call on the template's page layout.
                GetMapSeriesFrames(pPageLayout)

                bHaveMapSeriesFrames = False
                Dim k As Object
                Dim pMapFrame As IMapFrame
                Dim pElement As IElement
                Dim pElementProps As IElementProperties
                Dim sElementName As String

                Dim lMapSeriesFrameIndex As Integer
                For k = 1 To m_pMapSeriesFrames.Count
                    ' Each frame is matched to the stored frame name through its element name,
                    ' reached by casting the map frame to IElement and then to IElementProperties;
                    ' a match also sets m_pMapSeriesFrame and the combo index, offset by the
                    ' leading "<None>".
                    pMapFrame = m_pMapSeriesFrames(k)

                    pElement = pMapFrame
                    pElementProps = pElement
                    sElementName = pElementProps.Name

                    If sElementName = m_sMapSeriesFrameName Then
                        m_pMapSeriesFrame = pMapFrame
                        bHaveMapSeriesFrames = True
                        lMapSeriesFrameIndex = k
                    End If
                    cmbMapSeriesFrame.Items.Add(sElementName)
                Next k

                If bHaveMapSeriesFrames = True Then
                    cmbMapSeriesFrame.SelectedIndex = lMapSeriesFrameIndex
                    m_bValidMapSeriesFrame = True
                End If
            End If
        End If

        ' Columns can be sourced from the map series only when linking is checked and the stored
        ' frame was found in the stored template.
        If chkLinkToMapSeriesFrame.CheckState = CheckState.Checked And m_bValidMapSeriesFrame = True Then
            optColumnSourceMapSeries.Enabled = True
        Else
            optColumnSourceMapSeries.Enabled = False
        End If
        'Make the database reference
        If m_sIndexDatabaseFile <> "" Then

            ' A stored path whose file is gone clears the text box and leaves m_bValidDatabaseFile
            ' False, so the index cannot be drawn until a file is chosen again.
            If IO.File.Exists(m_sIndexDatabaseFile) Then
                txtDatabaseFile.Text = m_sIndexDatabaseFile
                Dim pDatabaseFileWorkspaceFactory As IWorkspaceFactory
                ' The table is opened through a shapefile workspace on the file's folder, with the
                ' path split by RemoveFileName and GetFileName; the valid flag is set only after
                ' OpenTable returns.
                pDatabaseFileWorkspaceFactory = New ShapefileWorkspaceFactory
                Dim pDatabaseFileWorkspace As IWorkspace
                pDatabaseFileWorkspace = pDatabaseFileWorkspaceFactory.OpenFromFile(RemoveFileName(txtDatabaseFile.Text), 0)
                Dim pDatabaseFileFeatureWorkspace As IFeatureWorkspace
                pDatabaseFileFeatureWorkspace = pDatabaseFileWorkspace
                m_pDatabaseTable = pDatabaseFileFeatureWorkspace.OpenTable(GetFileName(txtDatabaseFile.Text))
                m_bValidDatabaseFile = True
            Else
                txtDatabaseFile.Text = ""
            End If
        Else
            txtDatabaseFile.Text = ""
        End If

        If m_bSortColumns = True Then
            chkSortIndex.CheckState = CheckState.Checked
        Else
            chkSortIndex.CheckState = CheckState.Unchecked
        End If

        ' Both alignment lists use the same fixed order, so Left, Center, Right and Justify are
        ' always indexes 0 to 3 in either combo.
        cmbAlignment.Items.Clear()
        cmbAlignment.Items.Add("Left")
        cmbAlignment.Items.Add("Center")
        cmbAlignment.Items.Add("Right")
        cmbAlignment.Items.Add("Justify")

        cmbTitleAlignment.Items.Clear()
        cmbTitleAlignment.Items.Add("Left")
        cmbTitleAlignment.Items.Add("Center")
        cmbTitleAlignment.Items.Add("Right")
        cmbTitleAlignment.Items.Add("Justify")

        m_sLastColumnName = ""

        'Populate the column names list
        Dim vNames As Object
        Dim vValues As Object
        ' GetAllProperties returns the names in vNames and the values in vValues. The column
        ' list shows the values of ColumnNames, while the display and sort order lists below show
        ' the names.
        m_pColumnNames.GetAllProperties(vNames, vValues)
        lstListingColumns.Items.Clear()
        ' Indexes 0 to Count-1 read the zero-based arrays filled by GetAllProperties, in the order
        ' the property set returns them.
        For i = 0 To m_pColumnNames.Count - 1
            lstListingColumns.Items.Add(vValues(i))
        Next i

        If lstListingColumns.Items.Count > 0 Then
            lstListingColumns.SelectedIndex = 0
            SSTabColumnProps.Enabled = True
        Else
            SSTabColumnProps.Enabled = False
        End If

        'Populate the column display order boxes
        m_pColumnDisplayOrder.GetAllProperties(vNames, vValues)
        lstDisplayOrder.Items.Clear()
        For i = 0 To m_pColumnDisplayOrder.Count - 1
            lstDisplayOrder.Items.Add(vNames(i))
        Next i
        If lstDisplayOrder.Items.Count > 0 Then
            lstDisplayOrder.SelectedIndex = 0
        End If

        'Populate the display direction options
        OptDisplayDirectionLtoR.Checked = m_bDisplayLeftToRight
        OptDisplayDirectionRtoL.Checked = Not (m_bDisplayLeftToRight)

        'Populate the sort order boxes
        m_pColumnSortOrder.GetAllProperties(vNames, vValues)

        lstSortOrder.Items.Clear()
        For i = 0 To m_pColumnSortOrder.Count - 1
            lstSortOrder.Items.Add(vNames(i))
            ' Each sort entry's stored value is used as its check state, so the set maps a column
            ' name to whether that column takes part in sorting.
            lstSortOrder.SetItemChecked(i, m_pColumnSortOrder.GetProperty(vNames(i)))
        Next i
        If lstSortOrder.Items.Count > 0 Then
            lstSortOrder.SelectedIndex = 0
        End If

        'Populate the sort order options
        OptSortOrderAscending.Checked = m_bSortAscending
        OptSortOrderDescending.Checked = (Not m_bSortAscending)

        'Populate the repeat group options
        If m_bRepeatColumns = True Then
            chkMultipleColumnGroups.CheckState = CheckState.Checked
        Else
            chkMultipleColumnGroups.CheckState = CheckState.Unchecked
        End If
        ' The Double is turned into text by implicit conversion, which formats it with the current
        ' culture.
        txtGroupSpacing.Text = m_dRepeatSpacing

        'Populate the page options
        txtDefaultPage.Text = m_lDefaultPage

        'Populate the listing options
        If m_bCombineListings = True Then
            chkCombineListings.CheckState = CheckState.Checked
        Else
            chkCombineListings.CheckState = CheckState.Unchecked
        End If
        optCombineListingsNewLine.Checked = m_bCombineWithNewLine
        optCombineListingsChar.Checked = (Not m_bCombineWithNewLine)
        txtCombineDelimeter.Text = m_sCombineDelimeter

        'Added all this with version 3
        'Repeating Listing Controls
        If m_bCombineFirstAndLast = True Then
            ChkCombineFirstAndLast.CheckState = CheckState.Checked
        Else
            ChkCombineFirstAndLast.CheckState = CheckState.Unchecked
        End If

        'Starting Page Break Control
        If m_bAddStartingBreak = True Then
            ChkAddStartingBreak.CheckState = CheckState.Checked
        Else
            ChkAddStartingBreak.CheckState = CheckState.Unchecked
        End If

        'Clear Repeating Text Control
        If m_bClearRepeatingText = True Then
            ChkClearRepeatingText.CheckState = CheckState.Checked
        Else
            ChkClearRepeatingText.CheckState = CheckState.Unchecked
        End If

        If m_bSamplePage = True Then
            chkSamplePage.CheckState = CheckState.Checked
        Else
            chkSamplePage.CheckState = CheckState.Unchecked
        End If

        If m_bAutoRefreshListings = True Then
            chkAutoRefreshListings.CheckState = CheckState.Checked
        Else
            chkAutoRefreshListings.CheckState = CheckState.Unchecked
        End If

        'Since want to override the stored error settings and maintain these on activation
        CheckColumnExpressions(True)
        CheckColumnSizing(True)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole stored property set from the controls and fields and returns at once
    ''' while m_bInitializing is set. Section, template and frame are taken from the member fields,
    ''' not from the combo boxes, so a combo change reaches storage only through those fields.
    ''' </summary>
    Private Sub UpdateProperties()
        If m_bInitializing = True Then Exit Sub

        Dim bLinkToMapSeries As Boolean = chkLinkToMapSeriesFrame.CheckState = CheckState.Checked
        Dim sMapSeriesSectionKey As String = m_sMapSeriesSectionKey
        Dim sMapSeriesTemplateKey As String = m_sMapSeriesTemplateKey
        Dim sMapSeriesFrameName As String = m_sMapSeriesFrameName
        Dim sDatabaseFile As String = txtDatabaseFile.Text
        Dim pColumnNames As IPropertySet = m_pColumnNames

        ' The new PropertySet is replaced at once by a deep copy of the working column settings,
        ' so the stored set and the page's working set stay separate objects.
        Dim pColumnsProperties As IPropertySet = New PropertySet
        Dim pObjectCopy As IObjectCopy
        pObjectCopy = New ObjectCopy
        pColumnsProperties = pObjectCopy.Copy(m_pColumnsProperties)


        Dim pColumnDisplayOrder As IPropertySet = m_pColumnDisplayOrder
        Dim bDisplayLeftToRight As Boolean = OptDisplayDirectionLtoR.Checked
        Dim bSortColumns As Boolean = chkSortIndex.CheckState = CheckState.Checked
        Dim pColumnSortOrder As IPropertySet = m_pColumnSortOrder
        Dim bSortAscending As Boolean = OptSortOrderAscending.Checked
        Dim bRepeatColumns As Boolean = chkMultipleColumnGroups.CheckState = CheckState.Checked
        Dim dRepeatSpacing As Double
        ' Text that IsNumeric rejects falls back to 0.1 for spacing and 1 for the default page.
        ' Accepted text is converted implicitly, so a default page of "2.5" becomes 2 and "3.5"
        ' becomes 4 under rounding to even.
        If IsNumeric(txtGroupSpacing.Text) = True Then
            dRepeatSpacing = txtGroupSpacing.Text
        Else
            dRepeatSpacing = 0.1
        End If
        Dim lDefaultPage As Integer
        If IsNumeric(txtDefaultPage.Text) = True Then
            lDefaultPage = txtDefaultPage.Text
        Else
            lDefaultPage = 1
        End If
        Dim bCombineListings As Boolean = chkCombineListings.CheckState = CheckState.Checked
        Dim bCombineWithNewLine As Boolean = optCombineListingsNewLine.Checked
        Dim sCombineDelimeter As String = txtCombineDelimeter.Text

        'repeating listing property page
        Dim bCombineFirstAndLast As Boolean = ChkCombineFirstAndLast.CheckState = CheckState.Checked
        Dim bClearRepeatingText As Boolean = ChkClearRepeatingText.CheckState = CheckState.Checked
        Dim BAddStartingBreak As Boolean = ChkAddStartingBreak.CheckState = CheckState.Checked

        Dim bAutoRefreshListings As Boolean = chkAutoRefreshListings.CheckState = CheckState.Checked
        ' Saved listings are discarded on every update: the flag is stored as False with empty
        ' sets for listings, page groups and first and last listings, so listings computed for the
        ' old settings are not reused.
        Dim bHaveSavedListings As Boolean = False
        Dim pSavedListings As IPropertySet = New PropertySet
        Dim pPageGroups As IPropertySet = New PropertySet
        Dim pPageFirstListings As IPropertySet = New PropertySet
        Dim pPageLastListings As IPropertySet = New PropertySet

        Dim bSamplePage As Boolean = (chkSamplePage.CheckState = CheckState.Checked)
        Dim bCanDrawIndex As Boolean

        ' Drawing needs a valid database, valid column definitions and valid sizing; a resolved
        ' map series frame is also needed only when linking is on. An unlinked page with no frame
        ' but the other three valid can therefore draw.
        If bLinkToMapSeries = True Then
            If m_bValidDatabaseFile = True And m_bValidMapSeriesFrame = True And m_bValidColumnDefinitions = True And m_bValidSizing = True Then
                bCanDrawIndex = True
            Else
                bCanDrawIndex = False
            End If
        Else
            If m_bValidDatabaseFile = True And m_bValidColumnDefinitions = True And m_bValidSizing = True Then
                bCanDrawIndex = True
            Else
                bCanDrawIndex = False
            End If
        End If

        m_SeriesIndexProperties.SetProperty("LinkToMapSeries", bLinkToMapSeries)
        m_SeriesIndexProperties.SetProperty("MapSeriesSectionKey", sMapSeriesSectionKey)
        m_SeriesIndexProperties.SetProperty("MapSeriesTemplateKey", sMapSeriesTemplateKey)
        m_SeriesIndexProperties.SetProperty("MapSeriesFrameName", sMapSeriesFrameName)
        m_SeriesIndexProperties.SetProperty("IndexDatabaseFile", sDatabaseFile)
        m_SeriesIndexProperties.SetProperty("ColumnNames", pColumnNames)
        m_SeriesIndexProperties.SetProperty("ColumnsProperties", pColumnsProperties)
        m_SeriesIndexProperties.SetProperty("DisplayLeftToRight", bDisplayLeftToRight)
        m_SeriesIndexProperties.SetProperty("ColumnDisplayOrder", pColumnDisplayOrder)
        m_SeriesIndexProperties.SetProperty("SortColumns", bSortColumns)
        m_SeriesIndexProperties.SetProperty("ColumnSortOrder", pColumnSortOrder)
        m_SeriesIndexProperties.SetProperty("SortAscending", bSortAscending)
        m_SeriesIndexProperties.SetProperty("RepeatColumns", bRepeatColumns)
        m_SeriesIndexProperties.SetProperty("RepeatSpacing", dRepeatSpacing)
        m_SeriesIndexProperties.SetProperty("DefaultPage", lDefaultPage)
        m_SeriesIndexProperties.SetProperty("CombineListings", bCombineListings)
        m_SeriesIndexProperties.SetProperty("CombineWithNewLine", bCombineWithNewLine)
        m_SeriesIndexProperties.SetProperty("CombineDelimeter", sCombineDelimeter)

        'added with third version... prop page
        m_SeriesIndexProperties.SetProperty("CombineFirstAndLast", bCombineFirstAndLast)
        m_SeriesIndexProperties.SetProperty("ClearRepeatingText", bClearRepeatingText)
        m_SeriesIndexProperties.SetProperty("AddStartingBreak", BAddStartingBreak)

        m_SeriesIndexProperties.SetProperty("AutoRefreshListings", bAutoRefreshListings)
        m_SeriesIndexProperties.SetProperty("HaveSavedListings", bHaveSavedListings)
        m_SeriesIndexProperties.SetProperty("SavedListings", pSavedListings)
        m_SeriesIndexProperties.SetProperty("PageGroups", pPageGroups)
        m_SeriesIndexProperties.SetProperty("PageFirstListings", pPageFirstListings)
        m_SeriesIndexProperties.SetProperty("PageLastListings", pPageLastListings)

        m_SeriesIndexProperties.SetProperty("SamplePage", bSamplePage)

        m_SeriesIndexProperties.SetProperty("CanDrawIndex", bCanDrawIndex)

        ' Every key that a version-3 read expects is written above, so storing 3 lets the next
        ' SetupForActivation read SamplePage and the three later options instead of defaulting
        ' them.
        m_SeriesIndexProperties.SetProperty("Version", 3)

        Dim pFrameElement As IFrameElement
        ' The series index element is reached through IFrameElement to switch draft mode off
        ' whenever its properties are stored.
        pFrameElement = m_SeriesIndexElement
        pFrameElement.DraftMode = False

        ' state is dirty - needs to be updated
        m_dirtyFlag = True
        ' Without a page site the change is recorded only in m_dirtyFlag, and the site is not
        ' notified.
        If m_pageSite Is Nothing = False Then
            ' this call back to the site will set the dirty property to true
            m_pageSite.PageChanged()
        End If

    End Sub

End Class
