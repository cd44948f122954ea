' Handles the series index property page's control events: it copies the controls' state into the
' page's shared fields and property sets, then calls UpdateProperties, or UpdateColumnProperties
' when the column source changes. Most handlers exit at once while m_bInitializing is True, so
' filling the controls in code does not write settings back. The section, template and map frame
' combo boxes form a chain. Picking a section refills the template list from m_pBookLayoutManager,
' picking a template refills the frame list through GetMapSeriesFrames, and picking a frame sets
' m_pMapSeriesFrame and m_bValidMapSeriesFrame. The map-series column source option is enabled
' only while the link checkbox is checked and m_bValidMapSeriesFrame is True.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports FENDEVEXBookLayouts
Imports DormeNia
Imports ESRI.ArcGIS.Geodatabase
Imports LorlaVan

Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ''' <summary>
    ''' Applies the current title font and title background symbols to every column in
    ''' lstListingColumns. It exits without changes if either symbol has not been set. The column's
    ''' property set is looked up by the list item's text in m_pColumnsProperties, so that text must
    ''' match a key stored there.
    ''' </summary>
    Private Sub cmdTitleSymbolsToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTitleSymbolsToAll.Click
        Dim pTmpTitleFontSymbol As ISymbol
        Dim pTmpTitleBackgroundSymbol As ISymbol
        Dim pCloneFontSymbol As IClone
        Dim pCloneBackgroundSymbol As IClone
        Dim pColumnProperties As IPropertySet
        Dim i As Object
        Dim sColumnName As String


        If m_pTmpTitleFontSymbol Is Nothing Then
            Return
        End If

        If m_pTmpTitleBackgroundSymbol Is Nothing Then
            Return
        End If

        ' ListBox indexes start at 0, so this visits each listed column once.
        For i = 0 To lstListingColumns.Items.Count - 1
            sColumnName = Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemString(lstListingColumns, i)

            pColumnProperties = m_pColumnsProperties.GetProperty(sColumnName)
            ' Each column gets its own clones of the two symbols, so a later edit to one column's
            ' title symbols does not change the other columns or the page's template symbols.
            pCloneFontSymbol = m_pTmpTitleFontSymbol
            pTmpTitleFontSymbol = pCloneFontSymbol.Clone()

            pCloneBackgroundSymbol = m_pTmpTitleBackgroundSymbol
            pTmpTitleBackgroundSymbol = pCloneBackgroundSymbol.Clone()

            pColumnProperties.SetProperty("TitleFontSymbol", pTmpTitleFontSymbol)
            pColumnProperties.SetProperty("TitleBackgroundSymbol", pTmpTitleBackgroundSymbol)

            m_pColumnsProperties.SetProperty(sColumnName, pColumnProperties)
        Next

        ' Stores a separate copy made by IObjectCopy in m_SeriesIndexProperties, so later edits to
        ' the working m_pColumnsProperties do not reach the saved settings until the next copy.
        Dim pObjectCopy As IObjectCopy = New ObjectCopyClass
        Dim pProps As IPropertySet = pObjectCopy.Copy(m_pColumnsProperties)
        m_SeriesIndexProperties.SetProperty("ColumnsProperties", pProps)

        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Enables the map-series column source only if the link box is checked and a real frame is
    ''' chosen, the same rule cmbMapSeriesFrame_SelectedIndexChanged applies.
    ''' </summary>
    Private Sub chkLinkToMapSeriesFrame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLinkToMapSeriesFrame.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        If chkLinkToMapSeriesFrame.CheckState = System.Windows.Forms.CheckState.Checked And m_bValidMapSeriesFrame = True Then
            optColumnSourceMapSeries.Enabled = True
        Else
            optColumnSourceMapSeries.Enabled = False
        End If
        UpdateProperties()
    End Sub

    Private Sub cmbSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedIndexChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        ' "<None>" is item 0 of each combo box. Choosing it empties both dependent lists back to
        ' that one item and resets the stored keys and frame name to the "<None>" marker.
        If (cmbSection.Text = "<None>") Then

            CmbTemplate.Items.Clear()
            CmbTemplate.Items.Add("<None>")

            cmbMapSeriesFrame.Items.Clear()
            cmbMapSeriesFrame.Items.Add("<None>")

            m_pTemplateKeys = New Collection
            m_pMapSeriesFrames = New Collection
            m_sMapSeriesSectionKey = "<None>"
            m_sMapSeriesTemplateKey = "<None>"
            m_sMapSeriesFrameName = "<None>"

        Else

            Dim i As Object
            ' Relies on item N of the section combo lining up with item N of m_pSectionKeys.
            m_sMapSeriesSectionKey = m_pSectionKeys.Item(cmbSection.SelectedIndex)
            m_pTemplateKeys = m_pBookLayoutManager.TemplateKeys(m_sMapSeriesSectionKey)

            Dim sTemplateName As String
            CmbTemplate.Items.Clear()
            CmbTemplate.Items.Add("<None>")
            Dim bFoundTemplateKey As Boolean = False
            Dim iTemplateIndex As Integer
            ' m_pTemplateKeys is a 1-based Collection and item 0 of the combo is "<None>", so key
            ' N becomes combo index N. Example: if the stored key equals Item(3), iTemplateIndex
            ' is 3 and combo index 3 shows that template. When keys repeat, the last match wins.
            For i = 1 To m_pTemplateKeys.Count

                If m_sMapSeriesTemplateKey = m_pTemplateKeys.Item(i) Then
                    bFoundTemplateKey = True
                    iTemplateIndex = i
                End If

                sTemplateName = m_pBookLayoutManager.TemplateName(CStr(m_pTemplateKeys.Item(i)))
                CmbTemplate.Items.Add(sTemplateName)
            Next
            If bFoundTemplateKey = True Then

                'User selected this section last time the page was open
                CmbTemplate.SelectedIndex = iTemplateIndex

                cmbMapSeriesFrame.Items.Clear()
                cmbMapSeriesFrame.Items.Add("<None>")

                Dim pCurPageLayout As IPageLayout
                ' The frame list is refilled from the template's page layout. The loop below reads
                ' m_pMapSeriesFrames only after GetMapSeriesFrames has run.
                pCurPageLayout = m_pBookLayoutManager.Template(m_sMapSeriesTemplateKey)
                GetMapSeriesFrames(pCurPageLayout)

                Dim bFoundMapFrame As Boolean
                bFoundMapFrame = False
                Dim iMapFrameIndex As Integer
                ' Each frame's name is read through its element's IElementProperties. A frame
                ' whose name equals the remembered m_sMapSeriesFrameName is reselected, and combo
                ' index i again matches collection item i because "<None>" holds index 0.
                For i = 1 To m_pMapSeriesFrames.Count

                    Dim pTmpMapFrame As IMapFrame
                    pTmpMapFrame = m_pMapSeriesFrames.Item(i)

                    Dim pTmpElement As IElement
                    pTmpElement = pTmpMapFrame
                    Dim pTmpProps As IElementProperties
                    pTmpProps = pTmpElement

                    Dim sTmpName As String
                    sTmpName = pTmpProps.Name


                    If sTmpName = m_sMapSeriesFrameName Then
                        m_pMapSeriesFrame = pTmpMapFrame
                        bFoundMapFrame = True
                        iMapFrameIndex = i
                    End If

                    cmbMapSeriesFrame.Items.Add((sTmpName))
                Next
                If bFoundMapFrame = True Then
                    cmbMapSeriesFrame.SelectedIndex = iMapFrameIndex
                Else
                    ' No frame in this template has the remembered name, so the frame choice falls
                    ' back to "<None>".
                    m_sMapSeriesFrameName = "<None>"
                End If
            Else
                ' The remembered template is not in the new section, so both the template key and
                ' the frame name are cleared.
                m_sMapSeriesTemplateKey = "<None>"
                m_sMapSeriesFrameName = "<None>"
            End If
        End If

        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Rebuilds the map frame list for the chosen template and reselects the remembered frame by
    ''' name if the template has one. The matching works as in the section handler.
    ''' </summary>
    Private Sub CmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbTemplate.SelectedIndexChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        If (CmbTemplate.Text = "<None>") Then

            cmbMapSeriesFrame.Items.Clear()
            cmbMapSeriesFrame.Items.Add("<None>")

            m_pMapSeriesFrames = New Collection

            m_sMapSeriesTemplateKey = "<None>"
            m_sMapSeriesFrameName = "<None>"

        Else

            ' Index N of the combo maps to Item(N) of the 1-based m_pTemplateKeys, because
            ' "<None>" holds index 0.
            m_sMapSeriesTemplateKey = m_pTemplateKeys.Item(CmbTemplate.SelectedIndex)

            cmbMapSeriesFrame.Items.Clear()
            cmbMapSeriesFrame.Items.Add("<None>")

            m_pMapSeriesFrames = New Collection
            Dim i As Object
            Dim pCurPageLayout As IPageLayout
            pCurPageLayout = m_pBookLayoutManager.Template(m_sMapSeriesTemplateKey)
            GetMapSeriesFrames(pCurPageLayout)

            Dim bFoundMapFrame As Boolean
            bFoundMapFrame = False
            Dim iMapFrameIndex As Integer
            ' As in the section handler, combo index i lines up with collection item i, and the
            ' last frame with a matching name is kept.
            For i = 1 To m_pMapSeriesFrames.Count

                Dim pTmpMapFrame As IMapFrame
                pTmpMapFrame = m_pMapSeriesFrames.Item(i)

                Dim pTmpElement As IElement
                pTmpElement = pTmpMapFrame
                Dim pTmpProps As IElementProperties
                pTmpProps = pTmpElement

                Dim sTmpName As String
                sTmpName = pTmpProps.Name


                If sTmpName = m_sMapSeriesFrameName Then
                    m_pMapSeriesFrame = pTmpMapFrame
                    bFoundMapFrame = True
                    iMapFrameIndex = i
                End If

                cmbMapSeriesFrame.Items.Add((sTmpName))
            Next
            If bFoundMapFrame = True Then
                cmbMapSeriesFrame.SelectedIndex = iMapFrameIndex
            Else
                m_sMapSeriesFrameName = "<None>"
            End If
        End If

        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Records the chosen frame and sets m_bValidMapSeriesFrame, which together with the link
    ''' checkbox decides whether the map-series column source can be picked.
    ''' </summary>
    Private Sub cmbMapSeriesFrame_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMapSeriesFrame.SelectedIndexChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        If cmbMapSeriesFrame.Text <> "<None>" Then

            ' Uses the Collection's default Item member, which is 1-based, so the index lines up
            ' with the combo list whose item 0 is "<None>".
            m_pMapSeriesFrame = m_pMapSeriesFrames(cmbMapSeriesFrame.SelectedIndex)
            m_sMapSeriesFrameName = cmbMapSeriesFrame.Text
            m_bValidMapSeriesFrame = True

        Else

            m_sMapSeriesFrameName = "<None>"
            m_bValidMapSeriesFrame = False

        End If

        If chkLinkToMapSeriesFrame.CheckState = System.Windows.Forms.CheckState.Checked And m_bValidMapSeriesFrame = True Then
            optColumnSourceMapSeries.Enabled = True
        Else
            optColumnSourceMapSeries.Enabled = False
        End If
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Changing the column source sets m_bNeedsFullUpdate before UpdateColumnProperties runs, so
    ''' that call sees the flag.
    ''' </summary>
    Private Sub optColumnSourceDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColumnSourceDatabase.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If
        m_bNeedsFullUpdate = True
        UpdateColumnProperties()
    End Sub

    Private Sub optColumnSourceMapSeries_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColumnSourceMapSeries.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If
        m_bNeedsFullUpdate = True
        UpdateColumnProperties()
    End Sub

    ''' <summary>
    ''' The combine, direction and sort option handlers only store the new choice through
    ''' UpdateProperties.
    ''' </summary>
    Private Sub optCombineListingsNewLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCombineListingsNewLine.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        UpdateProperties()
    End Sub

    Private Sub optCombineListingsChar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCombineListingsChar.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        UpdateProperties()
    End Sub

    Private Sub OptDisplayDirectionLtoR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDisplayDirectionLtoR.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        UpdateProperties()
    End Sub

    Private Sub OptDisplayDirectionRtoL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDisplayDirectionRtoL.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        UpdateProperties()
    End Sub

    Private Sub OptSortOrderAscending_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortOrderAscending.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        UpdateProperties()
    End Sub

    Private Sub OptSortOrderDescending_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortOrderDescending.CheckedChanged
        If (m_bInitializing = True) Then
            Exit Sub
        End If

        UpdateProperties()
    End Sub

    ''' <summary>
    ''' The picture boxes act as extra click targets for their buttons. They forward to the button's
    ''' handler only while that button is enabled, so a disabled button cannot be bypassed by
    ''' clicking its preview.
    ''' </summary>
    Private Sub picColumnFont_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picColumnFont.MouseClick

        If cmdColumnFont.Enabled = True Then
            cmdColumnFont_Click(cmdColumnFont, New System.EventArgs())
        End If

    End Sub

    Private Sub picBackgroundSymbol_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBackgroundSymbol.MouseClick
        If cmdColumnBackgroundsymbol.Enabled = True Then
            cmdColumnBackgroundsymbol_Click(cmdColumnBackgroundsymbol, New System.EventArgs())
        End If
    End Sub
    Private Sub picAlternateBackgroundSymbol_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAlternateBackgroundSymbol.MouseClick
        If cmdAlternateBackgroundSymbol.Enabled = True Then
            cmdAlternateBackgroundSymbol_Click(cmdAlternateBackgroundSymbol, New System.EventArgs())
        End If
    End Sub


    Private Sub picBreakFont_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBreakFont.MouseClick

        If cmdBreakFont.Enabled = True Then
            cmdBreakFont_Click(cmdBreakFont, New System.EventArgs())
        End If

    End Sub

    Private Sub picTitleFont_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTitleFont.MouseClick
        If cmdTitleFont.Enabled = True Then
            cmdTitleFont_Click(cmdTitleFont, New System.EventArgs())
        End If
    End Sub

    Private Sub picTitleBackground_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTitleBackground.MouseClick

        If cmdTitleBackground.Enabled = True Then
            cmdTitleBackground_Click(cmdTitleBackground, New System.EventArgs())
        End If
    End Sub

End Class
