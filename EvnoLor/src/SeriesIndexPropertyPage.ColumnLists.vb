' Collects the settings of the selected listing column into a property set, reorders the display
' and sort lists, refills the column lists from the form-level property sets, and gathers drawable
' map series frames from the page layout. Control changes follow two paths. Column-level options
' go through UpdateColumnProperties, which stores a fresh set under m_sLastColumnName and copies
' the whole column collection into m_SeriesIndexProperties. Index-wide options call
' UpdateProperties directly. Every change handler returns early while m_bInitializing is set, so
' code that fills the controls must set that flag first, as cmdAdd_Click does.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports LorlaVan.ExpressionEngine
Imports LorlaVan.MapsExpressionEngine
Imports FENDEVEXExceptionHandler
Imports EvnoLor.General_Functions
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog

Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

    ''' <summary>
    ''' Builds a new property set from the current state of the column tab controls and saves it as
    ''' the settings of the column named by m_sLastColumnName, so that name must already identify
    ''' the column being edited. It then copies the whole column collection into
    ''' m_SeriesIndexProperties, takes the frame out of draft mode, runs UpdateProperties and marks
    ''' the page dirty.
    ''' </summary>
    Private Sub UpdateColumnProperties()
        Dim pFrameElement As IFrameElement
        Dim pSymbolClone As IClone
        Dim pTmpBackgroundSymbol As ISymbol
        Dim pTmpTitleBackgroundSymbol As ISymbol
        Dim pTmpAlternateBackgroundSymbol As ISymbol
        Dim pObjCopy As IObjectCopy
        Dim pColumnsProperty As IPropertySet
        Dim bBreakColumn As Boolean
        Dim bBreakHeading As Boolean
        Dim bShowTitle As Boolean
        Dim bShowMissingLetters As Boolean
        Dim bFromDatabase As Boolean
        Dim bColorBackground As Boolean
        Dim bAlternateBackground As Boolean
        Dim dColumnWidth As Double
        Dim dBreakSpacing As Double
        Dim dMarginTop As Double
        Dim dMarginBottom As Double
        Dim dMarginLeft As Double
        Dim dMarginRight As Double

        Dim sExpression As String
        Dim sAlignment As String
        Dim sTitleAlignment As String
        Dim sTitle As String
        Dim oFontSymbol As ISymbol
        Dim oTitleFontSymbol As ISymbol
        Dim oBreakFontSymbol As ISymbol
        ' The radio button choice is stored as a Boolean, True when the database source option is
        ' checked.
        bFromDatabase = optColumnSourceDatabase.Checked
        'Save expression to property set
        sExpression = txtExpression.Text
        'Save symbology to propertyset
        pSymbolClone = m_pTmpColumnFontSymbol
        ' Each working symbol is cloned before it is stored, so the saved set holds its own copy
        ' and later edits to the working symbol through the selector buttons do not change
        ' settings already saved. Clone is called without a Nothing check on every working symbol
        ' read in this method.
        oFontSymbol = pSymbolClone.Clone

        If chkColumnBackground.CheckState = CheckState.Checked Then
            bColorBackground = True
        Else
            bColorBackground = False
        End If

        If chkAlternateBackground.CheckState = CheckState.Checked Then
            bAlternateBackground = True
        Else
            bAlternateBackground = False
        End If

        'Symbol for the background
        pSymbolClone = m_pTmpBackgroundSymbol
        pTmpBackgroundSymbol = pSymbolClone.Clone
        'Symbol for the alternate background
        pSymbolClone = m_pTmpAlternateBackgroundSymbol
        pTmpAlternateBackgroundSymbol = pSymbolClone.Clone
        'These dimension are stored in inches, so need to set constant values
        dColumnWidth = 2
        dMarginTop = 0.05
        dMarginBottom = 0.05
        dMarginLeft = 0.05
        dMarginRight = 0.05

        ' With Option Strict Off the text converts implicitly to Double, so "1.5" stores 1.5; the
        ' IsNumeric test keeps that conversion from throwing on non-numeric text.
        If IsNumeric(txtColumnWidth.Text) Then
            dColumnWidth = txtColumnWidth.Text
        End If
        If IsNumeric(txtTopMargin.Text) Then
            dMarginTop = txtTopMargin.Text
        End If
        If IsNumeric(txtBottomMargin.Text) Then
            dMarginBottom = txtBottomMargin.Text
        End If
        If IsNumeric(txtLeftMargin.Text) Then
            dMarginLeft = txtLeftMargin.Text
        End If
        If IsNumeric(txtRightMargin.Text) Then
            dMarginRight = txtRightMargin.Text
        End If
        ' Alignment is stored as the combo's displayed text, not its index.
        sAlignment = cmbAlignment.Text

        If chkBreakColumn.CheckState = CheckState.Checked Then
            bBreakColumn = True
        Else
            bBreakColumn = False
        End If

        If chkBreakHeader.CheckState = CheckState.Checked Then
            bBreakHeading = True
        Else
            bBreakHeading = False
        End If

        If chkMissingHeaders.CheckState = CheckState.Checked Then
            bShowMissingLetters = True
        Else
            bShowMissingLetters = False
        End If

        ' Unlike the margins, break spacing gets its fallback of 0.1 in an Else branch rather than
        ' a preset.
        If IsNumeric(txtBreakSpacing.Text) Then
            dBreakSpacing = txtBreakSpacing.Text
        Else
            dBreakSpacing = 0.1
        End If

        pSymbolClone = m_pTmpBreakFontSymbol
        oBreakFontSymbol = pSymbolClone.Clone
        sTitle = txtColumnTitle.Text

        If chkDisplayTitle.CheckState = CheckState.Checked Then
            bShowTitle = True
        Else
            bShowTitle = False
        End If
        'Save symbology to propertyset
        pSymbolClone = m_pTmpTitleFontSymbol
        oTitleFontSymbol = pSymbolClone.Clone

        pSymbolClone = m_pTmpTitleBackgroundSymbol
        pTmpTitleBackgroundSymbol = pSymbolClone.Clone

        sTitleAlignment = cmbTitleAlignment.Text

        ' A new set is built on every call, so the column's stored entry is replaced whole rather
        ' than edited key by key.
        pColumnsProperty = New PropertySet
        pColumnsProperty.SetProperty("FromDatabase", bFromDatabase)
        pColumnsProperty.SetProperty("Expression", sExpression)
        pColumnsProperty.SetProperty("ColumnFontSymbol", oFontSymbol)
        pColumnsProperty.SetProperty("ColorBackground", bColorBackground)
        pColumnsProperty.SetProperty("BackgroundSymbol", pTmpBackgroundSymbol)
        pColumnsProperty.SetProperty("AlternateBackground", bAlternateBackground)
        pColumnsProperty.SetProperty("AlternateBackgroundSymbol", pTmpAlternateBackgroundSymbol)
        pColumnsProperty.SetProperty("ColumnWidth", dColumnWidth)
        pColumnsProperty.SetProperty("MarginTop", dMarginTop)
        pColumnsProperty.SetProperty("MarginBottom", dMarginBottom)
        pColumnsProperty.SetProperty("MarginLeft", dMarginLeft)
        pColumnsProperty.SetProperty("MarginRight", dMarginRight)
        pColumnsProperty.SetProperty("Alignment", sAlignment)
        pColumnsProperty.SetProperty("BreakColumn", bBreakColumn)
        pColumnsProperty.SetProperty("BreakHeading", bBreakHeading)
        pColumnsProperty.SetProperty("ShowMissingLetters", bShowMissingLetters)
        pColumnsProperty.SetProperty("BreakSpacing", dBreakSpacing)
        pColumnsProperty.SetProperty("BreakFontSymbol", oBreakFontSymbol)
        pColumnsProperty.SetProperty("Title", sTitle)
        pColumnsProperty.SetProperty("ShowTitle", bShowTitle)
        pColumnsProperty.SetProperty("TitleFontSymbol", oTitleFontSymbol)
        pColumnsProperty.SetProperty("TitleBackgroundSymbol", pTmpTitleBackgroundSymbol)
        pColumnsProperty.SetProperty("TitleAlignment", sTitleAlignment)
        pColumnsProperty.SetProperty("Version", 1)

        'Store property set for the selected column
        m_pColumnsProperties.SetProperty(m_sLastColumnName, pColumnsProperty)
        'Create a new ProperySet object from the column properties property set
        pObjCopy = New ObjectCopy
        ' ObjectCopy makes a deep copy, so m_SeriesIndexProperties does not share the form-level
        ' m_pColumnsProperties object and receives later edits only when this line runs again.
        m_SeriesIndexProperties.SetProperty("ColumnsProperties", pObjCopy.Copy(m_pColumnsProperties))
        'Update the map and the old data frame

        pFrameElement = m_SeriesIndexElement
        ' The element is set out of draft mode before UpdateProperties refreshes it.
        pFrameElement.DraftMode = False
        UpdateProperties()
        m_dirtyFlag = True
        'Ensure that the page becomes dirty.
        If m_pageSite IsNot Nothing Then m_pageSite.PageChanged()
    End Sub
    ''' <summary>
    ''' Moves the selected item of lstDisplayOrder according to Move_Renamed ("Up", "Down", "Top" or
    ''' "Bottom") and then rebuilds m_pColumnDisplayOrder from the list, with each column name as
    ''' both key and value. Any other string leaves the list unchanged but still rebuilds the set
    ''' and calls UpdateProperties.
    ''' </summary>
    Private Sub RearrangeColumnOrder(ByRef Move_Renamed As String)
        Dim l_iCol As Object
        Dim l_iSelectedColumn As Integer
        Dim l_iNumColumns As Integer
        Dim sTmpColumnName As String

        ' An empty list exits before the set is rebuilt or UpdateProperties runs.
        If lstDisplayOrder.Items.Count = 0 Then Exit Sub

        l_iSelectedColumn = lstDisplayOrder.SelectedIndex
        ' The name is saved before removal so it can be reinserted and then reselected.
        sTmpColumnName = lstDisplayOrder.Text
        l_iNumColumns = lstDisplayOrder.Items.Count

        'Reset the form level column display order property set
        If Move_Renamed = "Up" Then
            ' Moves past an edge are ignored, for example "Up" on index 0 does nothing.
            If l_iSelectedColumn > 0 Then
                lstDisplayOrder.Items.RemoveAt(l_iSelectedColumn)
                lstDisplayOrder.Items.Insert(l_iSelectedColumn - 1, sTmpColumnName)
            End If

        ElseIf Move_Renamed = "Down" Then
            If l_iSelectedColumn < l_iNumColumns - 1 Then
                lstDisplayOrder.Items.RemoveAt(l_iSelectedColumn)
                lstDisplayOrder.Items.Insert(l_iSelectedColumn + 1, sTmpColumnName)
            End If

        ElseIf Move_Renamed = "Top" Then
            ' With [A,B,C] and C selected at index 2, Top removes it to give [A,B] and inserts at
            ' 0 to give [C,A,B].
            If l_iSelectedColumn > 0 Then
                lstDisplayOrder.Items.RemoveAt(l_iSelectedColumn)
                lstDisplayOrder.Items.Insert(0, sTmpColumnName)
            End If
        ElseIf Move_Renamed = "Bottom" Then
            If l_iSelectedColumn < l_iNumColumns - 1 Then
                lstDisplayOrder.Items.RemoveAt(l_iSelectedColumn)
                ' After RemoveAt the list holds l_iNumColumns - 1 items, so inserting at that
                ' index appends; with [A,B,C] and A selected, Bottom gives [B,C,A].
                lstDisplayOrder.Items.Insert(l_iNumColumns - 1, sTmpColumnName)
            End If
        End If
        ' Setting Text reselects the moved item by name, so repeated clicks keep moving the same
        ' column.
        lstDisplayOrder.Text = sTmpColumnName

        ' The set is rebuilt from scratch in list order instead of being edited in place.
        m_pColumnDisplayOrder = New PropertySet
        For l_iCol = 0 To lstDisplayOrder.Items.Count - 1
            m_pColumnDisplayOrder.SetProperty(VB6.GetItemString(lstDisplayOrder, l_iCol), VB6.GetItemString(lstDisplayOrder, l_iCol))
        Next

        UpdateProperties()

    End Sub
    ''' <summary>
    ''' Performs the same moves as RearrangeColumnOrder on the checked list lstSortOrder, carrying
    ''' the item's check state to its new position. Afterwards m_pColumnSortOrder is rebuilt to map
    ''' each column name to its checked state.
    ''' </summary>
    Private Sub RearrangeSortOrder(ByRef Move_Renamed As String)
        Dim l_iCol As Object
        Dim l_iSelectedColumn As Integer
        Dim l_iNumColumns As Integer
        Dim sTmpColumnName As String
        Dim bIsChecked As Boolean

        If lstSortOrder.Items.Count = 0 Then Exit Sub

        l_iSelectedColumn = lstSortOrder.SelectedIndex
        sTmpColumnName = lstSortOrder.Text
        l_iNumColumns = lstSortOrder.Items.Count
        ' The check state is read before the move because an item inserted into a checked list box
        ' starts unchecked.
        bIsChecked = lstSortOrder.GetItemChecked(l_iSelectedColumn)

        'Reset the form level column display order property set
        If Move_Renamed = "Up" Then
            If l_iSelectedColumn > 0 Then
                lstSortOrder.Items.RemoveAt(l_iSelectedColumn)
                lstSortOrder.Items.Insert(l_iSelectedColumn - 1, sTmpColumnName)
                lstSortOrder.SetItemChecked(l_iSelectedColumn - 1, bIsChecked)
            End If

        ElseIf Move_Renamed = "Down" Then
            If l_iSelectedColumn < l_iNumColumns - 1 Then
                lstSortOrder.Items.RemoveAt(l_iSelectedColumn)
                lstSortOrder.Items.Insert(l_iSelectedColumn + 1, sTmpColumnName)
                lstSortOrder.SetItemChecked(l_iSelectedColumn + 1, bIsChecked)
            End If

        ElseIf Move_Renamed = "Top" Then
            If l_iSelectedColumn > 0 Then
                lstSortOrder.Items.RemoveAt(l_iSelectedColumn)
                lstSortOrder.Items.Insert(0, sTmpColumnName)
                lstSortOrder.SetItemChecked(0, bIsChecked)
            End If
        ElseIf Move_Renamed = "Bottom" Then
            If l_iSelectedColumn < l_iNumColumns - 1 Then
                lstSortOrder.Items.RemoveAt(l_iSelectedColumn)
                lstSortOrder.Items.Insert(l_iNumColumns - 1, sTmpColumnName)
                lstSortOrder.SetItemChecked(l_iNumColumns - 1, bIsChecked)
            End If
        End If
        lstSortOrder.Text = sTmpColumnName

        ' Each value is the item's checked Boolean, which UpdateColumnLists reads back to restore
        ' the checks.
        m_pColumnSortOrder = New PropertySet
        For l_iCol = 0 To lstSortOrder.Items.Count - 1
            m_pColumnSortOrder.SetProperty(VB6.GetItemString(lstSortOrder, l_iCol), lstSortOrder.GetItemChecked(l_iCol))
        Next

        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Refills the three column lists from form-level sets. Listing columns come from the values of
    ''' m_pColumnNames, display order from the names in m_pColumnDisplayOrder, and sort order from
    ''' the names in m_pColumnSortOrder, with checks restored from its values.
    ''' </summary>
    Private Sub UpdateColumnLists()
        Dim l_icol As Object
        Dim vNames, vValues As Object 'These variables are just to fill the array.


        'Get the Column Names from the PropertySet
        m_pColumnNames.GetAllProperties(vNames, vValues)
        lstListingColumns.Items.Clear()

        For l_icol = 0 To m_pColumnSortOrder.Count - 1
            lstListingColumns.Items.Add(vValues(l_icol))
        Next l_icol

        ' The column property tab is enabled only when at least one column exists; the first
        ' column is then selected and its selection handler is called directly.
        If lstListingColumns.Items.Count > 0 Then
            lstListingColumns.SelectedIndex = 0
            Me.SSTabColumnProps.Enabled = True
            lstListingColumns_SelectedIndexChanged(lstListingColumns, New System.EventArgs())
        Else
            Me.SSTabColumnProps.Enabled = False
        End If

        'Get the Column Names from the PropertySet
        m_pColumnDisplayOrder.GetAllProperties(vNames, vValues)
        lstDisplayOrder.Items.Clear()

        For l_icol = 0 To m_pColumnDisplayOrder.Count - 1
            lstDisplayOrder.Items.Add(vNames(l_icol))
        Next l_icol

        If lstDisplayOrder.Items.Count > 0 Then lstDisplayOrder.SelectedIndex = 0


        'Get the Column sort order from the PropertySet
        m_pColumnSortOrder.GetAllProperties(vNames, vValues)
        lstSortOrder.Items.Clear()
        For l_icol = 0 To m_pColumnSortOrder.Count - 1
            lstSortOrder.Items.Add(vNames(l_icol))
            ' The stored value for that name is the Boolean saved by the sort-order code,
            ' converted to the checked state under Option Strict Off.
            lstSortOrder.SetItemChecked(CInt(l_icol), m_pColumnSortOrder.GetProperty(CStr(vNames(l_icol))))
        Next l_icol

        If lstSortOrder.Items.Count > 0 Then lstSortOrder.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Walks every element of the page layout's graphics container and adds to m_pMapSeriesFrames
    ''' each map frame that the map series manager reports as a series frame able to draw pages with
    ''' the current settings. Frames are taken from the top level, from elements enumerated through
    ''' IEnumElement, or from the direct children of an IGroupElement, with the same two checks in
    ''' each case.
    ''' </summary>
    Private Sub GetMapSeriesFrames(ByRef PageLayout As IPageLayout)
        Dim pMapFrame As IMapFrame
        Dim l_igroupElement As IGroupElement
        Dim pPageLayoutGC As IGraphicsContainer
        Dim l_icount As Object
        Dim pGroupEnumElement As IEnumElement
        Dim pGroupElement As IElement
        Dim pElement As IElement

        pPageLayoutGC = PageLayout
        ' Reset puts the container's cursor before the first element so the walk covers the whole
        ' layout.
        pPageLayoutGC.Reset()
        pElement = pPageLayoutGC.Next

        Do While Not pElement Is Nothing
            'Is the element a single mapframe element
            If TypeOf pElement Is IMapFrame Then
                pMapFrame = pElement
                If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                    'Only add the map frame if it can be drawn with the current settings
                    If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then
                        'Add the mapframe object to the property set.
                        m_pMapSeriesFrames.Add(pMapFrame, , , )
                    End If
                End If
                'Is the element a group of map frames
            ElseIf TypeOf pElement Is IEnumElement Then
                ' The group's own enumerator is reset before its members are walked.
                pGroupEnumElement = pElement
                pGroupEnumElement.Reset()
                pGroupElement = pGroupEnumElement.Next
                'Loop once for each element stored in the group
                Do While Not pGroupElement Is Nothing
                    If TypeOf pGroupElement Is IMapFrame Then
                        pMapFrame = pGroupElement
                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            'Only add the map frame if it can be drawn with the current settings
                            If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then
                                'Add the mapframe object to the property set.
                                m_pMapSeriesFrames.Add(pMapFrame, , , )
                            End If
                        End If
                    End If
                    pGroupElement = pGroupEnumElement.Next
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                l_igroupElement = pElement
                ' Children are read by index; only direct IMapFrame children are tested, and a
                ' child that is itself a group is not opened.
                For l_icount = 0 To l_igroupElement.ElementCount - 1
                    'Assign the current element to pElement
                    pGroupElement = l_igroupElement.Element(l_icount)

                    If TypeOf pGroupElement Is IMapFrame Then
                        pMapFrame = pGroupElement
                        'Only process if this element is a member of the current map series
                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            'Only add the map frame if it can be drawn with the current settings
                            If m_pMapSeriesManager.CanDrawPages(pMapFrame) Then
                                'Add the mapframe object to the property set.
                                m_pMapSeriesFrames.Add(pMapFrame, , , )
                            End If
                        End If
                    End If
                Next 'l_icount
            End If
            ' Advancing the cursor ends the loop when Next returns Nothing after the last element.
            pElement = pPageLayoutGC.Next
        Loop
    End Sub


    ''' <summary>
    ''' Index-wide options like this call UpdateProperties directly, and the m_bInitializing check
    ''' stops every handler here from writing settings while controls are being filled.
    ''' </summary>
    Private Sub ChkAddStartingBreak_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAddStartingBreak.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    ''' <summary>
    ''' Column-level options like this rewrite the current column's property set through
    ''' UpdateColumnProperties.
    ''' </summary>
    Private Sub chkAlternateBackground_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAlternateBackground.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    Private Sub chkAutoRefreshListings_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAutoRefreshListings.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub chkBreakColumn_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBreakColumn.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    Private Sub chkBreakHeader_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBreakHeader.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    Private Sub ChkClearRepeatingText_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkClearRepeatingText.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub chkColumnBackground_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkColumnBackground.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    Private Sub ChkCombineFirstAndLast_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkCombineFirstAndLast.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub chkCombineListings_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCombineListings.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub chkDisplayTitle_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayTitle.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    Private Sub chkMissingHeaders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMissingHeaders.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    Private Sub chkMultipleColumnGroups_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultipleColumnGroups.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub chkSamplePage_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSamplePage.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub chkSortIndex_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSortIndex.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
    Private Sub cmbAlignment_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAlignment.SelectedIndexChanged
        If m_bInitializing = True Then Exit Sub
        UpdateColumnProperties()
    End Sub
    ''' <summary>
    ''' Asks for a new column name and normalizes it, then rejects duplicates. It saves the edits of
    ''' the column being left, adds the new column with default settings to the four form-level
    ''' sets, and refreshes the lists and tab controls.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim l_icol As Object
        Dim sNewColumn As String
        Dim sTmpString As String
        Dim pColumnProp As IPropertySet

        sNewColumn = InputBox("Enter Column Name (Maximum of 8 characters, no spaces):", "Add", "")
        ' The name is trimmed, its spaces become underscores, and it is cut to 8 characters, so "
        ' Street Name " becomes "Street_N". A blank entry, or Cancel on InputBox, which returns an
        ' empty string, exits at the check below.
        sNewColumn = Trim(sNewColumn)
        sNewColumn = Replace(sNewColumn, " ", "_")
        sNewColumn = VB.Left(sNewColumn, 8)
        If sNewColumn = "" Then Exit Sub

        For l_icol = 0 To lstListingColumns.Items.Count - 1
            sTmpString = VB6.GetItemString(Me.lstListingColumns, l_icol)
            ' The comparison ignores case, so "street_n" is rejected when "Street_N" already
            ' exists.
            If StrComp(sNewColumn, sTmpString, CompareMethod.Text) = 0 Then
                MsgBox("Column name already in use!", MsgBoxStyle.Critical, "Invalid Name")
                Exit Sub
            End If
        Next l_icol

        'Update the properties for the previous selected column
        If m_sLastColumnName <> "" Then
            'Add changes to last selectedd column if we can
            UpdateColumnProperties()
            'Check the column expressions
            CheckColumnExpressions(False)
            'Undo sizng va;ues for invalid columns sizes
            CheckColumnSizing(False)
        End If

        'Place default values to the property set and make the form level property set
        pColumnProp = MakeColumnProperties(sNewColumn, "", True, False)
        'Add the property set object And list name To the property set
        m_pColumnsProperties.SetProperty(sNewColumn, pColumnProp)
        ' The new column is also added to the name, display order and sort order sets, with its
        ' sort check set to True.
        m_pColumnNames.SetProperty(sNewColumn, sNewColumn)
        m_pColumnDisplayOrder.SetProperty(sNewColumn, sNewColumn)
        m_pColumnSortOrder.SetProperty(sNewColumn, True)

        ' The flag stops this page's change handlers from writing the controls into a column's set
        ' while the lists and tab controls are refilled and before m_sLastColumnName names the new
        ' selection.
        m_bInitializing = True
        UpdateColumnLists()
        PopulateColumnProperties()
        m_bInitializing = False

        ' From here on UpdateColumnProperties writes to the column selected after the refill.
        m_sLastColumnName = lstListingColumns.Text
        UpdateProperties()

    End Sub
    ''' <summary>
    ''' Each symbol button moves focus to the tab control and returns if its working symbol is
    ''' Nothing. When the user confirms the selector, its first symbol replaces the working symbol,
    ''' which is then stored and previewed.
    ''' </summary>
    Private Sub cmdAlternateBackgroundSymbol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAlternateBackgroundSymbol.Click
        Dim pSymbolSel As ISymbolSelector

        SSTabSeriesIndexProperties.Focus()
        If m_pTmpAlternateBackgroundSymbol Is Nothing Then Exit Sub

        pSymbolSel = New SymbolSelector

        If pSymbolSel.AddSymbol(m_pTmpAlternateBackgroundSymbol) Then
            ' SelectSymbol shows the dialog owned by this control's window and returns True only
            ' when the user accepts.
            If pSymbolSel.SelectSymbol(Me.Handle.ToInt32) Then
                m_pTmpAlternateBackgroundSymbol = pSymbolSel.GetSymbolAt(0)
                UpdateColumnProperties()
                picAlternateBackgroundSymbol.Image = ImageFromSymbol(m_pTmpAlternateBackgroundSymbol, picAlternateBackgroundSymbol.ClientRectangle.Width, picAlternateBackgroundSymbol.ClientRectangle.Height)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs the same selector sequence for the break font. The chosen symbol's text is also set to
    ''' its font name and size so the preview shows them.
    ''' </summary>
    Private Sub cmdBreakFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBreakFont.Click
        Dim pSymbolSel As ISymbolSelector

        SSTabSeriesIndexProperties.Focus()
        If m_pTmpBreakFontSymbol Is Nothing Then Exit Sub

        pSymbolSel = New SymbolSelector

        If pSymbolSel.AddSymbol(m_pTmpBreakFontSymbol) Then
            If pSymbolSel.SelectSymbol(Me.Handle.ToInt32) Then
                m_pTmpBreakFontSymbol = pSymbolSel.GetSymbolAt(0)
                ' Str puts a leading space before a positive number, so Arial at size 10 gives
                ' "Arial  10" with two spaces.
                m_pTmpBreakFontSymbol.Text = m_pTmpBreakFontSymbol.Font.Name & " " & Str(m_pTmpBreakFontSymbol.Size)
                picBreakFont.Image = ImageFromSymbol(m_pTmpBreakFontSymbol, picBreakFont.ClientRectangle.Width, picBreakFont.ClientRectangle.Height)
                UpdateColumnProperties()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs the same selector sequence for the column background, refreshing the preview before the
    ''' column settings are saved.
    ''' </summary>
    Private Sub cmdColumnBackgroundsymbol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdColumnBackgroundsymbol.Click
        Dim pSymbolSel As ISymbolSelector

        SSTabSeriesIndexProperties.Focus()
        If m_pTmpBackgroundSymbol Is Nothing Then Exit Sub

        pSymbolSel = New SymbolSelector

        If pSymbolSel.AddSymbol(m_pTmpBackgroundSymbol) Then
            If pSymbolSel.SelectSymbol(Me.Handle.ToInt32) Then
                m_pTmpBackgroundSymbol = pSymbolSel.GetSymbolAt(0)
                picBackgroundSymbol.Image = ImageFromSymbol(m_pTmpBackgroundSymbol, picBackgroundSymbol.ClientRectangle.Width, picBackgroundSymbol.ClientRectangle.Height)
                UpdateColumnProperties()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs the same selector sequence for the column font, labelling the symbol with its font name
    ''' and size as cmdBreakFont_Click does.
    ''' </summary>
    Private Sub cmdColumnFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdColumnFont.Click
        Dim pSymbolSel As ISymbolSelector

        SSTabSeriesIndexProperties.Focus()
        If m_pTmpColumnFontSymbol Is Nothing Then Exit Sub

        pSymbolSel = New SymbolSelector

        If pSymbolSel.AddSymbol(m_pTmpColumnFontSymbol) Then
            If pSymbolSel.SelectSymbol(Me.Handle.ToInt32) Then
                m_pTmpColumnFontSymbol = pSymbolSel.GetSymbolAt(0)
                m_pTmpColumnFontSymbol.Text = m_pTmpColumnFontSymbol.Font.Name & " " & Str(m_pTmpColumnFontSymbol.Size)
                picColumnFont.Image = ImageFromSymbol(m_pTmpColumnFontSymbol, picColumnFont.ClientRectangle.Width, picColumnFont.ClientRectangle.Height)
                UpdateColumnProperties()
            End If
        End If

    End Sub
End Class
