' Builds, edits and validates the column definitions of a series index property page, storing one
' property set per column in m_pColumnsProperties, keyed by column name. DefineColumns derives the
' columns from a table's fields and calls MakeColumnProperties for each one. MakeColumnProperties
' takes its values either from built-in defaults or, once PopulateColumnProperties has loaded a
' column, from the dialog controls and the m_pTmp* symbol clones. CheckColumnExpressions and
' CheckColumnSizing walk the names in m_pColumnNames and set m_bValidColumnDefinitions and
' m_bValidSizing. Both checks need DefineColumns to have filled those sets first. RemoveFileName
' and GetFileName split the database path so that its shapefile table can be opened.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Carto

<ComClass(SeriesIndexPropertyPage.ClassId, SeriesIndexPropertyPage.InterfaceId, SeriesIndexPropertyPage.EventsId), _
 ProgId("EvnoLor.SeriesIndexPropertyPage")> _
Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "5845713D-C629-4FCA-A45C-78FED89BB1D4"
    Public Const InterfaceId As String = "B0696CB5-D2B7-415D-9F61-572125DAD523"
    Public Const EventsId As String = "D7A71B79-A02D-4C0C-A182-C86B07094EBA"
#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Turns the table's fields into column definitions. Each remaining field becomes a column
    ''' whose expression is the bracketed field name, in field order, but "Page" is always placed
    ''' last. When a "Page" field exists, "Row" and "Column" are folded into the page expression
    ''' instead of getting columns of their own.
    ''' </summary>
    Private Sub DefineColumns(ByRef pTable As ITable)

        Dim iFieldIndex As Integer
        Dim i As Object
        Dim pField As IField
        Dim pFields As IFields

        Dim bListingField As Boolean
        Dim bPageField As Boolean
        Dim bRowField As Boolean
        Dim bColumnField As Boolean
        Dim pPropertySet As IPropertySet


        ' FindField returns -1 for a missing field, so these four flags only record presence; they
        ' are needed before the loop because Row and Column handling depends on whether Page
        ' exists anywhere in the table.
        iFieldIndex = pTable.FindField("Listing")
        If iFieldIndex >= 0 Then bListingField = True Else bListingField = False

        iFieldIndex = pTable.FindField("Page")
        If iFieldIndex >= 0 Then bPageField = True Else bPageField = False

        iFieldIndex = pTable.FindField("Row")
        If iFieldIndex >= 0 Then bRowField = True Else bRowField = False

        iFieldIndex = pTable.FindField("Column")
        If iFieldIndex >= 0 Then bColumnField = True Else bColumnField = False

        'Create the column property sets...
        m_pColumnNames = New PropertySet
        ' Only the names, display order and sort order sets are replaced here;
        ' m_pColumnsProperties is reused as it stands, so it must already exist before this runs,
        ' and entries are written into it by column name.
        m_pColumnDisplayOrder = New PropertySet
        m_pColumnSortOrder = New PropertySet

        pFields = pTable.Fields
        For i = 0 To pFields.FieldCount - 1
            pField = pFields.Field(i)

            ' System fields named exactly "OID", "FID" or "SHAPE" never become columns.
            If (pField.Name <> "OID") And (pField.Name <> "FID") And (pField.Name <> "SHAPE") Then

                ' Listing is the only column built with Break set to True, so only it gets break
                ' columns and break headings turned on.
                If pField.Name = "Listing" Then
                    pPropertySet = MakeColumnProperties("Listing", "[Listing]", True, True)
                    m_pColumnsProperties.SetProperty("Listing", pPropertySet)
                    m_pColumnNames.SetProperty("Listing", "Listing")
                    m_pColumnDisplayOrder.SetProperty("Listing", "Listing")
                    m_pColumnSortOrder.SetProperty("Listing", True)
                ElseIf pField.Name = "Page" Then
                    'Don't do anything because we want Page to be the last column
                ElseIf pField.Name = "Row" Then
                    ' With a Page field present, Row is left out here because its value is shown
                    ' through the Page column's expression instead.
                    If bPageField = False Then
                        pPropertySet = MakeColumnProperties(pField.Name, "[" & pField.Name & "]", True, False)
                        m_pColumnsProperties.SetProperty(pField.Name, pPropertySet)

                        m_pColumnNames.SetProperty(pField.Name, pField.Name)
                        m_pColumnDisplayOrder.SetProperty(pField.Name, pField.Name)
                        m_pColumnSortOrder.SetProperty(pField.Name, True)
                    End If
                ElseIf pField.Name = "Column" Then
                    ' Same rule as Row: a standalone Column column exists only when the table has
                    ' no Page field.
                    If bPageField = False Then
                        pPropertySet = MakeColumnProperties(pField.Name, "[" & pField.Name & "]", True, False)
                        m_pColumnsProperties.SetProperty(pField.Name, pPropertySet)

                        m_pColumnNames.SetProperty(pField.Name, pField.Name)
                        m_pColumnDisplayOrder.SetProperty(pField.Name, pField.Name)
                        m_pColumnSortOrder.SetProperty(pField.Name, True)
                    End If
                Else
                    ' Any other field becomes a plain, non-breaking column that reads its value
                    ' straight from the field.
                    pPropertySet = MakeColumnProperties(pField.Name, "[" & pField.Name & "]", True, False)
                    m_pColumnsProperties.SetProperty(pField.Name, pPropertySet)

                    m_pColumnNames.SetProperty(pField.Name, pField.Name)
                    m_pColumnDisplayOrder.SetProperty(pField.Name, pField.Name)
                    m_pColumnSortOrder.SetProperty(pField.Name, True)
                End If
            End If
        Next

        ' Page is added after the loop so that it ends up as the last entry in every set. Example:
        ' with fields FID, Listing, Name, Page, Row and Column, the columns are Listing, Name,
        ' Page, and Page uses the row-column form. With Page and Row but no Column field, Row is
        ' dropped and Page shows the page number alone.
        If bPageField = True Then
            If (bRowField = True) And (bColumnField = True) Then
                ' Both Row and Column are needed for the combined form; if either is missing, only
                ' the page-number token is used.
                pPropertySet = MakeColumnProperties("Page", "$$PAGE_NUMBER $$ROW-$$COLUMN", True, False)
                m_pColumnsProperties.SetProperty("Page", pPropertySet)
            Else
                pPropertySet = MakeColumnProperties("Page", "$$PAGE_NUMBER", True, False)
                m_pColumnsProperties.SetProperty("Page", pPropertySet)
            End If

            m_pColumnNames.SetProperty("Page", "Page")
            m_pColumnDisplayOrder.SetProperty("Page", "Page")
            m_pColumnSortOrder.SetProperty("Page", True)
        End If

    End Sub

    ''' <summary>
    ''' Builds the full property set for one column. Expression, FromDatabase, title and break flags
    ''' always come from the arguments. Fonts, backgrounds, sizes and alignments come from defaults
    ''' until the dialog has been loaded once, and from the dialog after that. The keys written at
    ''' the end are the ones PopulateColumnProperties reads back.
    ''' </summary>
    Private Function MakeColumnProperties(ByVal Name_Renamed As String, ByVal Expression As String, ByVal FromDatabase As Boolean, ByVal Break As Boolean) As IPropertySet

        Dim pPropSet As IPropertySet
        Dim sExpression As String
        Dim bFromDatabase As Boolean
        Dim pColumnFontSymbol As ISymbol
        Dim pColor As IColor
        Dim bColorBackground As Boolean
        Dim pBackgroundSymbol As ISymbol
        Dim bAlternateBackground As Boolean
        Dim pAlternateBackgroundSymbol As ISymbol
        Dim dblColumnWidth As Double
        Dim dblTopMargin As Double
        Dim dblBottomMargin As Double
        Dim dblLeftMargin As Double
        Dim dblRightMargin As Double
        Dim sAlignment As String

        Dim bBreakColumn As Boolean
        Dim bBreakHeader As Boolean
        Dim bShowMissingLetters As Boolean
        Dim dblBreakSpacing As Double
        Dim pBreakFontSymbol As ISymbol

        Dim sTitle As String
        Dim bShowTitle As Boolean
        Dim pTitleFontSymbol As ISymbol
        Dim pTitleBackgroundSymbol As ISymbol
        Dim sTitleAlignment As String

        Dim pFontSymbol As ITextSymbol
        Dim pSimpleFillSymbol As IFillSymbol
        Dim pFont As stdole.StdFont

        Dim pClone As IClone

        ' m_pTmpColumnFontSymbol stays Nothing until PopulateColumnProperties has run, so it
        ' decides between built-in defaults and the values currently shown in the dialog.
        If m_pTmpColumnFontSymbol Is Nothing Then

            'Defaults
            '----------------------
            'Column Font Symbol
            sExpression = Expression
            bFromDatabase = FromDatabase
            pFont = New stdole.StdFont
            pFont.Size = 10
            pFont.Name = "Helvetica"
            pColor = New RgbColor
            pColor.RGB = Convert.ToUInt32(RGB(0, 0, 0))
            pFontSymbol = New TextSymbol
            pFontSymbol.Font = pFont
            pFontSymbol.Color = pColor
            ' Str pads positive numbers with a leading space, so the sample text becomes
            ' "Helvetica  10", with two spaces.
            pFontSymbol.Text = pFont.Name & " " & Str(pFontSymbol.Size)
            pFontSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            pFontSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pColumnFontSymbol = pFontSymbol
            '----------------------
            bColorBackground = True
            bAlternateBackground = False
            '----------------------
            pColor = New RgbColor
            pColor.RGB = Convert.ToUInt32(RGB(255, 255, 255))
            pSimpleFillSymbol = New SimpleFillSymbol
            pSimpleFillSymbol.Color = pColor
            pBackgroundSymbol = pSimpleFillSymbol
            '----------------------
            pColor = New RgbColor
            pColor.RGB = Convert.ToUInt32(RGB(225, 225, 225))
            pSimpleFillSymbol = New SimpleFillSymbol
            pSimpleFillSymbol.Color = pColor
            pAlternateBackgroundSymbol = pSimpleFillSymbol
            '----------------------
            dblColumnWidth = 2
            dblTopMargin = 0.05
            dblBottomMargin = 0.05
            dblLeftMargin = 0.05
            dblRightMargin = 0.05
            '----------------------
            sAlignment = "Left"
            '----------------------
            If Break = True Then
                bBreakColumn = True
                bBreakHeader = True
                bShowMissingLetters = False
            Else
                bBreakColumn = False
                bBreakHeader = False
                bShowMissingLetters = False
            End If

            dblBreakSpacing = 0.1
            'Break Font Symbol
            pFont = New stdole.StdFont
            pFont.Size = 10
            pFont.Name = "Helvetica"
            pFont.Bold = True
            pColor = New RgbColor
            pColor.RGB = Convert.ToUInt32(RGB(0, 0, 0))
            pFontSymbol = New TextSymbol
            pFontSymbol.Font = pFont
            pFontSymbol.Color = pColor
            pFontSymbol.Text = pFont.Name & " " & Str(pFontSymbol.Size)
            pFontSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            pFontSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pBreakFontSymbol = pFontSymbol
            '----------------------
            sTitle = Name_Renamed
            bShowTitle = True
            'Title Font Symbol
            pFont = New stdole.StdFont
            pFont.Size = 12
            pFont.Name = "Helvetica"
            pFont.Bold = True
            pColor = New RgbColor
            pColor.RGB = Convert.ToUInt32(RGB(0, 0, 0))
            pFontSymbol = New TextSymbol
            pFontSymbol.Font = pFont
            pFontSymbol.Color = pColor
            pFontSymbol.Text = pFont.Name & " " & Str(pFontSymbol.Size)
            pFontSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            pFontSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTitleFontSymbol = pFontSymbol
            '----------------------
            pColor = New RgbColor
            pColor.RGB = Convert.ToUInt32(RGB(225, 225, 225))
            pSimpleFillSymbol = New SimpleFillSymbol
            pSimpleFillSymbol.Color = pColor
            pTitleBackgroundSymbol = pSimpleFillSymbol
            sTitleAlignment = "Left"
            '----------------------

        Else

            'Values From Dialog
            bFromDatabase = FromDatabase
            ' In this branch the font and background symbols are cloned from the dialog's working
            ' copies. A new column therefore inherits the formatting currently shown, but later
            ' edits to those working copies do not change it.
            sExpression = Expression
            pClone = m_pTmpColumnFontSymbol
            pColumnFontSymbol = pClone.Clone
            If chkColumnBackground.CheckState = System.Windows.Forms.CheckState.Checked Then
                bColorBackground = True
            Else
                bColorBackground = False
            End If
            If chkAlternateBackground.CheckState = System.Windows.Forms.CheckState.Checked Then
                bAlternateBackground = True
            Else
                bAlternateBackground = False
            End If
            pClone = m_pTmpBackgroundSymbol
            pBackgroundSymbol = pClone.Clone
            pClone = m_pTmpAlternateBackgroundSymbol
            pAlternateBackgroundSymbol = pClone.Clone

            dblColumnWidth = 2
            dblTopMargin = 0.05
            dblBottomMargin = 0.05
            dblLeftMargin = 0.05
            dblRightMargin = 0.05

            ' Each size starts from its default and is replaced only when the box holds a number.
            ' Example: a width box reading "abc" leaves the width at 2, and "1.5" makes it 1.5.
            If IsNumeric(txtColumnWidth.Text) = True Then
                dblColumnWidth = CDbl(txtColumnWidth.Text)
            End If

            If IsNumeric(txtTopMargin.Text) = True Then
                dblTopMargin = CDbl(txtTopMargin.Text)
            End If
            If IsNumeric(txtBottomMargin.Text) = True Then
                dblBottomMargin = CDbl(txtBottomMargin.Text)
            End If
            If IsNumeric(txtLeftMargin.Text) = True Then
                dblLeftMargin = CDbl(txtLeftMargin.Text)
            End If
            If IsNumeric(txtRightMargin.Text) = True Then
                dblRightMargin = CDbl(txtRightMargin.Text)
            End If

            ' Alignments are copied as the combo text, unchecked, so any text typed there is
            ' stored as is.
            sAlignment = cmbAlignment.Text

            If Break = True Then
                bBreakColumn = True
                bBreakHeader = True
                bShowMissingLetters = False
            Else
                bBreakColumn = False
                bBreakHeader = False
                bShowMissingLetters = False
            End If
            ' An empty or non-numeric spacing box falls back to 0.1, matching the default branch.
            If IsNumeric(txtBreakSpacing.Text) = True Then dblBreakSpacing = CDbl(txtBreakSpacing.Text) Else dblBreakSpacing = 0.1
            pClone = m_pTmpBreakFontSymbol
            pBreakFontSymbol = pClone.Clone

            ' Title and title visibility ignore the dialog, so every column made here starts
            ' titled with its own name and with the title shown.
            sTitle = Name_Renamed
            bShowTitle = True
            pClone = m_pTmpTitleFontSymbol
            pTitleFontSymbol = pClone.Clone
            pClone = m_pTmpTitleBackgroundSymbol
            pTitleBackgroundSymbol = pClone.Clone
            sTitleAlignment = cmbTitleAlignment.Text

        End If

        ' These key strings must match the ones PopulateColumnProperties reads; renaming one on
        ' only one side breaks the round trip.
        pPropSet = New PropertySet
        pPropSet.SetProperty("FromDatabase", bFromDatabase)
        pPropSet.SetProperty("Expression", sExpression)
        pPropSet.SetProperty("ColumnFontSymbol", pColumnFontSymbol)
        pPropSet.SetProperty("ColorBackground", bColorBackground)
        pPropSet.SetProperty("BackgroundSymbol", pBackgroundSymbol)
        pPropSet.SetProperty("AlternateBackground", bAlternateBackground)
        pPropSet.SetProperty("AlternateBackgroundSymbol", pAlternateBackgroundSymbol)
        pPropSet.SetProperty("ColumnWidth", dblColumnWidth)
        pPropSet.SetProperty("MarginTop", dblTopMargin)
        pPropSet.SetProperty("MarginBottom", dblBottomMargin)
        pPropSet.SetProperty("MarginLeft", dblLeftMargin)
        pPropSet.SetProperty("MarginRight", dblRightMargin)
        pPropSet.SetProperty("Alignment", sAlignment)
        pPropSet.SetProperty("BreakColumn", bBreakColumn)
        ' The key is "BreakHeading", even though the local variable here says Header; readers must
        ' use the key spelling.
        pPropSet.SetProperty("BreakHeading", bBreakHeader)
        pPropSet.SetProperty("ShowMissingLetters", bShowMissingLetters)
        pPropSet.SetProperty("BreakSpacing", dblBreakSpacing)
        pPropSet.SetProperty("BreakFontSymbol", pBreakFontSymbol)
        pPropSet.SetProperty("Title", sTitle)
        pPropSet.SetProperty("ShowTitle", bShowTitle)
        pPropSet.SetProperty("TitleFontSymbol", pTitleFontSymbol)
        pPropSet.SetProperty("TitleBackgroundSymbol", pTitleBackgroundSymbol)
        pPropSet.SetProperty("TitleAlignment", sTitleAlignment)
        ' Stored as an Integer 1 so that the property set carries a version value alongside the
        ' column settings.
        pPropSet.SetProperty("Version", CInt(1))

        MakeColumnProperties = pPropSet

    End Function

    ''' <summary>
    ''' Loads the column selected in lstListingColumns into every control. Each symbol is cloned
    ''' into its m_pTmp* field and drawn into its picture box. Once this has run,
    ''' MakeColumnProperties takes its formatting from these controls and clones.
    ''' </summary>
    Private Sub PopulateColumnProperties()

        Dim pPropSet As IPropertySet

        Dim sExpression As String
        Dim bFromDatabase As Boolean
        Dim pColumnFontSymbol As ISymbol
        Dim bColorBackground As Boolean
        Dim pBackgroundSymbol As ISymbol
        Dim bAlternateBackground As Boolean
        Dim pAlternateBackgroundSymbol As ISymbol
        Dim dblColumnWidth As Double
        Dim dblTopMargin As Double
        Dim dblBottomMargin As Double
        Dim dblLeftMargin As Double
        Dim dblRightMargin As Double
        Dim sAlignment As String
        Dim bBreakColumn As Boolean
        Dim bBreakHeading As Boolean
        Dim bShowMissingLetters As Boolean
        Dim dblBreakSpacing As Double
        Dim pBreakFontSymbol As ISymbol
        Dim sTitle As String
        Dim bShowTitle As Boolean
        Dim pTitleFontSymbol As ISymbol
        Dim pTitleBackgroundSymbol As ISymbol
        Dim sTitleAlignment As String
        Dim pClone As IClone

        Dim sSelectedColumn As String = lstListingColumns.Text
        ' The list text must be a name stored in m_pColumnsProperties; the reads below assume a
        ' property set came back.
        pPropSet = m_pColumnsProperties.GetProperty(sSelectedColumn)

        bFromDatabase = pPropSet.GetProperty("FromDatabase")
        sExpression = pPropSet.GetProperty("Expression")
        pColumnFontSymbol = pPropSet.GetProperty("ColumnFontSymbol")
        bColorBackground = pPropSet.GetProperty("ColorBackground")
        pBackgroundSymbol = pPropSet.GetProperty("BackgroundSymbol")
        bAlternateBackground = pPropSet.GetProperty("AlternateBackground")
        pAlternateBackgroundSymbol = pPropSet.GetProperty("AlternateBackgroundSymbol")

        dblColumnWidth = pPropSet.GetProperty("ColumnWidth")
        dblTopMargin = pPropSet.GetProperty("MarginTop")
        dblBottomMargin = pPropSet.GetProperty("MarginBottom")
        dblLeftMargin = pPropSet.GetProperty("MarginLeft")
        dblRightMargin = pPropSet.GetProperty("MarginRight")
        sAlignment = pPropSet.GetProperty("Alignment")

        bBreakColumn = pPropSet.GetProperty("BreakColumn")
        bBreakHeading = pPropSet.GetProperty("BreakHeading")
        bShowMissingLetters = pPropSet.GetProperty("ShowMissingLetters")
        dblBreakSpacing = pPropSet.GetProperty("BreakSpacing")
        pBreakFontSymbol = pPropSet.GetProperty("BreakFontSymbol")

        sTitle = pPropSet.GetProperty("Title")
        bShowTitle = pPropSet.GetProperty("ShowTitle")
        pTitleFontSymbol = pPropSet.GetProperty("TitleFontSymbol")
        pTitleBackgroundSymbol = pPropSet.GetProperty("TitleBackgroundSymbol")
        sTitleAlignment = pPropSet.GetProperty("TitleAlignment")

        '----------------

        If bFromDatabase = True Then
            ' The two source options are set opposite each other so that exactly one shows as
            ' chosen for the stored FromDatabase value.
            optColumnSourceDatabase.Checked = True
            optColumnSourceMapSeries.Checked = False
        Else
            optColumnSourceDatabase.Checked = False
            optColumnSourceMapSeries.Checked = True
        End If
        txtExpression.Text = sExpression

        pClone = pColumnFontSymbol
        ' The working copy is a clone, so editing it in the dialog does not change the stored
        ' column until a new property set is built from it.
        m_pTmpColumnFontSymbol = pClone.Clone
        ' The preview is rendered at the picture box's client size, so resizing the box changes
        ' the preview scale.
        picColumnFont.Image = General_Functions.ImageFromSymbol(m_pTmpColumnFontSymbol, picColumnFont.ClientRectangle.Width, picColumnFont.ClientRectangle.Height)

        If bColorBackground = True Then
            chkColumnBackground.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkColumnBackground.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If bAlternateBackground = True Then
            chkAlternateBackground.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkAlternateBackground.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        pClone = pBackgroundSymbol
        m_pTmpBackgroundSymbol = pClone.Clone
        picBackgroundSymbol.Image = General_Functions.ImageFromSymbol(m_pTmpBackgroundSymbol, picBackgroundSymbol.ClientRectangle.Width, picBackgroundSymbol.ClientRectangle.Height)
        pClone = pAlternateBackgroundSymbol
        m_pTmpAlternateBackgroundSymbol = pClone.Clone
        picAlternateBackgroundSymbol.Image = General_Functions.ImageFromSymbol(m_pTmpAlternateBackgroundSymbol, picAlternateBackgroundSymbol.ClientRectangle.Width, picAlternateBackgroundSymbol.ClientRectangle.Height)

        ' The numbers are converted implicitly to text here; MakeColumnProperties later reads them
        ' back with IsNumeric and CDbl.
        txtColumnWidth.Text = dblColumnWidth
        txtTopMargin.Text = dblTopMargin
        txtBottomMargin.Text = dblBottomMargin
        txtLeftMargin.Text = dblLeftMargin
        txtRightMargin.Text = dblRightMargin
        cmbAlignment.Text = sAlignment
        If bBreakColumn = True Then
            chkBreakColumn.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkBreakColumn.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If bBreakHeading = True Then
            chkBreakHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkBreakHeader.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If bShowMissingLetters = True Then
            chkMissingHeaders.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkMissingHeaders.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        txtBreakSpacing.Text = dblBreakSpacing
        pClone = pBreakFontSymbol
        m_pTmpBreakFontSymbol = pClone.Clone
        picBreakFont.Image = General_Functions.ImageFromSymbol(m_pTmpBreakFontSymbol, picBreakFont.ClientRectangle.Width, picBreakFont.ClientRectangle.Height)

        txtColumnTitle.Text = sTitle
        If bShowTitle = True Then
            chkDisplayTitle.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkDisplayTitle.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        pClone = pTitleFontSymbol
        m_pTmpTitleFontSymbol = pClone.Clone
        picTitleFont.Image = General_Functions.ImageFromSymbol(m_pTmpTitleFontSymbol, picTitleFont.ClientRectangle.Width, picTitleFont.ClientRectangle.Height)
        pClone = pTitleBackgroundSymbol
        m_pTmpTitleBackgroundSymbol = pClone.Clone
        picTitleBackground.Image = General_Functions.ImageFromSymbol(m_pTmpTitleBackgroundSymbol, picTitleBackground.ClientRectangle.Width, picTitleBackground.ClientRectangle.Height)
        cmbTitleAlignment.Text = sTitleAlignment

    End Sub

    ''' <summary>
    ''' Returns everything before the last backslash. Example: "C:\data\index.shp" splits into C:,
    ''' data and index.shp, and the first two rejoin as "C:\data". A path with no backslash returns
    ''' an empty string.
    ''' </summary>
    Private Function RemoveFileName(ByVal sPath As String) As String
        'Returns: the directory name to later convert to a workspace object via the esri workspace facotry

        Dim sTmpArray() As String
        Dim sTMP As String
        Dim i As Short

        sTmpArray = Split(sPath, "\")

        sTMP = ""
        For i = 0 To UBound(sTmpArray) - 1
            ' Empty leading parts are skipped while sTMP is still empty, which is why a UNC prefix
            ' has to be restored below.
            If sTMP = "" Then
                sTMP = sTmpArray(i)
            Else
                sTMP = sTMP & "\" & sTmpArray(i)
            End If
        Next
        ' Example: "\\srv\share\f.shp" splits with two empty leading parts, rejoins as
        ' "srv\share", and regains its prefix here as "\\srv\share".
        If Strings.Left(sPath, 2) = "\\" Then
            sTMP = "\\" & sTMP
        End If

        RemoveFileName = sTMP

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash, such as "index.shp" from "C:\data\index.shp". A
    ''' trailing backslash gives an empty string, and a path with no backslash is returned whole.
    ''' </summary>
    Private Function GetFileName(ByVal sPath As String) As String
        'Returns: the file name to later convert to a workspace object via the esri workspace facotry
        Dim sTmpArray() As String

        sTmpArray = Split(sPath, "\")
        GetFileName = sTmpArray(UBound(sTmpArray))

    End Function

    ''' <summary>
    ''' Checks every column's expression against the table it will draw from and sets
    ''' m_bValidColumnDefinitions. The check covers all columns, but the result is a single flag for
    ''' the whole set. The message box is shown only when bPopUpStatus is True.
    ''' </summary>
    Private Sub CheckColumnExpressions(ByRef bPopUpStatus As Boolean)

        'In each column, check the text that is written for that column

        If m_bValidDatabaseFile = False Then
            ' Without a valid database file there is no table to verify against, so every
            ' definition is treated as invalid.
            m_bValidColumnDefinitions = False
            Exit Sub
        End If

        Dim bFromDatabase As Boolean
        Dim bValidDefinitions As Boolean
        Dim pPropertySet As IPropertySet
        Dim i As Object
        Dim sColumnName As String
        Dim sExpression As String

        Dim pFeatLayer As IFeatureLayer
        Dim pFeatClass As IFeatureClass
        Dim pIndexTable As ITable
        Dim pTable As ITable

        Dim pFeatWorkspace As IFeatureWorkspace
        Dim pWorkspace As IWorkspace
        Dim pWorkspaceFactory As IWorkspaceFactory

        Dim n, v As Object

        'Set the Property page into temporary variables
        m_pColumnNames.GetAllProperties(n, v)
        'Set up a temp expresssion builder in this class to check the expressions
        pWorkspaceFactory = New ShapefileWorkspaceFactory
        ' The folder part opens a shapefile workspace and the file-name part opens the table
        ' inside it, using the two path helpers above.
        pWorkspace = pWorkspaceFactory.OpenFromFile(RemoveFileName(txtDatabaseFile.Text), 0)
        pFeatWorkspace = pWorkspace
        pTable = pFeatWorkspace.OpenTable(GetFileName(txtDatabaseFile.Text))

        ' A fresh evaluator is created on every call and stored in m_pExpressionBuilder, replacing
        ' any earlier one.
        m_pExpressionBuilder = New LorlaVan.FENDEVEXExpressionEvaluator
        bValidDefinitions = True

        ' n holds the column names from m_pColumnNames, so only columns listed there are checked,
        ' even if m_pColumnsProperties holds more.
        For i = 0 To m_pColumnNames.Count - 1
            sColumnName = n(i)
            'Get the property set for each column
            pPropertySet = m_pColumnsProperties.GetProperty(sColumnName)
            'Get the expression and source from each column
            sExpression = pPropertySet.GetProperty("Expression")
            bFromDatabase = pPropertySet.GetProperty("FromDatabase")

            ' Database-sourced columns are verified against the shapefile table's fields.
            If bFromDatabase = True Then
                'Use the database's table definition to evaluate the expression
                If m_pExpressionBuilder.VerifyExpression(pTable, sExpression) = False Then
                    bValidDefinitions = False
                End If
            Else
                ' A map-series column is valid only if the series is linked, its frame is valid,
                ' the manager can draw pages for it, and the expression verifies against the index
                ' layer's table. Failing any of these marks the whole set invalid.
                If m_bLinkToMapSeries = True Then
                    'If the source is the Map Series, check the definition against the index layer's feature class
                    If m_bValidMapSeriesFrame = True Then
                        If m_pMapSeriesManager.CanDrawPages(m_pMapSeriesFrame) = True Then
                            ' The manager is reset and given the frame again for each map-series
                            ' column before its index layer is read.
                            m_pMapSeriesManager.Reset()
                            'Set the map frame into the manager
                            m_pMapSeriesManager.SetMapFrame(m_pMapSeriesFrame)
                            pFeatLayer = m_pMapSeriesManager.IndexLayer
                            pFeatClass = pFeatLayer.FeatureClass
                            'cast to itable
                            pIndexTable = pFeatClass
                            'Use the map series atlasindex layer's table definition to evaluate the expression
                            If m_pExpressionBuilder.VerifyExpression(pIndexTable, sExpression) = False Then
                                bValidDefinitions = False
                            End If
                        Else
                            bValidDefinitions = False
                        End If
                    Else
                        bValidDefinitions = False
                    End If
                Else
                    bValidDefinitions = False
                End If
            End If
        Next

        ' A single failing column makes the whole set invalid, and the loop above keeps going
        ' after a failure rather than stopping early.
        If bValidDefinitions = False Then
            m_bValidColumnDefinitions = False
        Else
            m_bValidColumnDefinitions = True
        End If

        ' Invalid definitions are reported only when a pop-up was asked for; the flag is set
        ' either way.
        If bPopUpStatus = True And bValidDefinitions = False Then
            MsgBox("Some of the column expression definitions are invalid for the selected Database File and/or Linked Map Series Frame." & vbNewLine & vbNewLine & _
                    "Please update column properties!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Invalid Column Text Expression!")
        End If

    End Sub

    ''' <summary>
    ''' Compares the summed widths of the listed columns with the width of the series index
    ''' element's envelope and sets m_bValidSizing.
    ''' </summary>
    Private Sub CheckColumnSizing(ByRef bPopUpStatus As Boolean)

        'Check the width of the defined columns against the width of the frame/range that is defined in the geolayout

        Dim dblFrameWidth As Double
        Dim i As Object
        Dim sColumnName As String
        Dim pPropertySet As IPropertySet
        Dim dblTotalWidth As Double

        'Get the index frame page size
        Dim pIndexElement As IElement = m_SeriesIndexElement
        ' m_SeriesIndexElement must already be set, since its geometry envelope supplies the
        ' available width.
        dblFrameWidth = pIndexElement.Geometry.Envelope.Width

        'Set the Property page into temporary variables
        Dim n, v As Object
        m_pColumnNames.GetAllProperties(n, v)

        ' Only columns named in m_pColumnNames are summed, and each stored ColumnWidth is added as
        ' it stands.
        dblTotalWidth = 0
        For i = 0 To m_pColumnNames.Count - 1
            sColumnName = n(i)
            'Get the property set for each column
            pPropertySet = m_pColumnsProperties.GetProperty(sColumnName)
            'Get the width for each column and add it to the running total
            dblTotalWidth = dblTotalWidth + pPropertySet.GetProperty("ColumnWidth")
        Next

        'If the tota width of the defined columns is larger than the width of the frame, then flag it
        If dblTotalWidth > dblFrameWidth Then
            ' The check is strictly greater-than. Example: three columns of width 2 total 6, which
            ' fails against a frame of 5 and passes against a frame of 6.
            m_bValidSizing = False
            If bPopUpStatus = True Then
                MsgBox("The total width of the defined columns is wider than the width of the Series Index Frame." & vbNewLine & vbNewLine & _
                        "Please update column widths!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Invalid Column Text Expression!")
                ' The flag is already cleared before the message, so leaving here does not change
                ' the result.
                Exit Sub
            End If
        Else
            m_bValidSizing = True
        End If

    End Sub

#End Region

End Class
