' Lists the layout elements of the current ArcMap document that carry SelriNex properties, and
' lets the user flash them, edit them or strip those properties. On load the form creates one
' manager per property kind. RefreshSelriNexElementList then walks the page layout's graphics
' container three times, asking those managers which roles each element or child element has.
' Every grid row is added together with its element in m_pSelriNexElements, so a row's zero-based
' index plus one is that element's key in the one-based collection. The edit, delete and flash
' handlers all depend on that pairing, and delete rebuilds both through a refresh once it has
' finished.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geometry

Public Class frmElementBrowser

    ''' <summary>
    ''' Host application, read for its document in each refresh and each flash, and for its window
    ''' handle when the property sheet is shown.
    ''' </summary>
    Private m_application As IApplication

    Private m_bInitializing As Boolean = True

    ''' <summary>
    ''' Role checkers, one per kind of SelriNex property. Refresh, edit and delete ask these same
    ''' instances about each element, and delete also removes properties through them. They are
    ''' created in Load and released in FormClosed.
    ''' </summary>
    Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
    Private m_pThematicSeriesManager As ElveVex.FENDEVEXThematicSeriesManager
    Private m_pSeriesLocatorManager As FENDEVEXLocator.FENDEVEXSeriesLocatorManager
    Private m_pSeriesKeyManager As FENDEVEXKey.FENDEVEXSeriesKeyManager
    Private m_pSeriesTextManager As FENDEVEXSeriesText.FENDEVEXSeriesTextManager
    Private m_pSeriesIndexManager As EvnoLor.EvnoLorManager
    Private m_pPageIndexManager As FENDEVEXPageIndex.FENDEVEXPageIndexManager
    Private m_pAnchorManager As FENDEVEXAnchor.FENDEVEXAnchorManager

    ''' <summary>
    ''' Elements behind the grid rows, kept in row order. It is a one-based VB Collection, so grid
    ''' row r maps to Item(r + 1). It is replaced wholesale on each refresh.
    ''' </summary>
    Private m_pSelriNexElements As Collection

    ''' <summary>
    ''' Must be set before the form loads, because Load refreshes the list at once and the refresh
    ''' reads the document from this application.
    ''' </summary>
    Public WriteOnly Property ArcGISApplication() As IApplication
        Set(ByVal value As IApplication)
            m_application = value
        End Set
    End Property

    Private Sub frmElementBrowser_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Releases the references taken in Load and through ArcGISApplication, so a reopened form
        ' needs the property set again before it loads.
        m_application = Nothing

        m_pMapSeriesManager = Nothing
        m_pThematicSeriesManager = Nothing
        m_pSeriesLocatorManager = Nothing
        m_pSeriesKeyManager = Nothing
        m_pSeriesTextManager = Nothing
        m_pSeriesIndexManager = Nothing
        m_pPageIndexManager = Nothing
        m_pAnchorManager = Nothing

        m_pSelriNexElements = Nothing

    End Sub

    Private Sub frmElementBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The managers are built before the first refresh because RefreshSelriNexElementList calls
        ' into every one of them.
        m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager
        m_pThematicSeriesManager = New ElveVex.FENDEVEXThematicSeriesManager
        m_pSeriesLocatorManager = New FENDEVEXLocator.FENDEVEXSeriesLocatorManager
        m_pSeriesKeyManager = New FENDEVEXKey.FENDEVEXSeriesKeyManager
        m_pSeriesTextManager = New FENDEVEXSeriesText.FENDEVEXSeriesTextManager
        m_pSeriesIndexManager = New EvnoLor.EvnoLorManager
        m_pPageIndexManager = New FENDEVEXPageIndex.FENDEVEXPageIndexManager
        m_pAnchorManager = New FENDEVEXAnchor.FENDEVEXAnchorManager

        m_pSelriNexElements = New Collection

        Call RefreshSelriNexElementList()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid and m_pSelriNexElements from the page layout in three passes. The first
    ''' pass covers frames, text, enumerated and group children, and plain anchors; the second
    ''' covers series index groups; the third covers page index groups, and that order is the row
    ''' order. Each pass adds a row and its element in the same step, so the two stay index-aligned
    ''' for the button handlers. It ends by setting the button states and the info label from the
    ''' row count.
    ''' </summary>
    Sub RefreshSelriNexElementList()

        Dim pMXD As IMxDocument
        Dim pPageLayout As IPageLayout

        Dim pElement As IElement
        Dim pElementProps As IElementProperties
        Dim pEnumElement As IEnumElement

        Dim pGraphicsContainer As IGraphicsContainer

        Dim pMapFrame As IMapFrame
        Dim pTextElement As ITextElement
        Dim pGroupElement As IGroupElement

        Dim lngIndex As Object
        Dim vElement As IElement

        Dim strElementName As String = ""
        Dim strTypeList As String = ""
        Dim bListElement As Boolean = False

        Dim strElementName_SE As String = ""
        Dim strTypeList_SE As String = ""
        Dim bIsSeriesElement_SE As Boolean = False
        Dim bIsChildSeriesElement_SE As Boolean = False

        Dim vValues() As Object

        ' m_application.Document is assigned straight to IMxDocument, so the host must have a map
        ' document open.
        pMXD = m_application.Document
        pPageLayout = pMXD.PageLayout
        ' Leaving here happens before the collection and grid are reset, so the previous list
        ' stays paired with its elements.
        If pPageLayout Is Nothing Then Exit Sub

        ' The collection and the rows are cleared together; a leftover row would shift every later
        ' row off its collection item.
        m_pSelriNexElements = New Collection

        Me.DataGridElementList.Rows.Clear()

        pGraphicsContainer = pPageLayout
        ' Reset moves the enumerator back to the first element before the Next loop starts.
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next

        Do Until pElement Is Nothing

            ' This flag marks the top-level element for listing, whatever its type.
            bListElement = False
            strElementName = ""
            strTypeList = ""

            ' Map series, locator and key are tested with ElseIf, so a frame gets at most one of
            ' them, while the thematic test below runs independently. For example, a frame that is
            ' both a map series frame and a thematic series frame is typed "Map Series Frame,
            ' Thematic Series Frame".
            If TypeOf pElement Is IMapFrame Then

                pMapFrame = pElement

                If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then

                    bListElement = True

                    ' Labels are joined with ", ": the first label stands alone and each later one
                    ' follows a comma, as in "Series Locator Frame, Anchor".
                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Map Series Frame"
                    Else
                        strTypeList = strTypeList & ", Map Series Frame"
                    End If

                    ' Here Anchor is appended only to an element already listed for a series role;
                    ' anchors with no other role are handled after the type branches.
                    If m_pAnchorManager.IsAnchorElement(pElement) Then

                        If Len(strTypeList) <= 0 Then
                            strTypeList = "Anchor"
                        Else
                            strTypeList = strTypeList & ", Anchor"
                        End If

                    End If

                ElseIf m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then

                    bListElement = True

                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Series Locator Frame"
                    Else
                        strTypeList = strTypeList & ", Series Locator Frame"
                    End If

                    If m_pAnchorManager.IsAnchorElement(pElement) Then

                        If Len(strTypeList) <= 0 Then
                            strTypeList = "Anchor"
                        Else
                            strTypeList = strTypeList & ", Anchor"
                        End If

                    End If

                    bListElement = True

                ElseIf m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then

                    bListElement = True

                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Series Key Frame"
                    Else
                        strTypeList = strTypeList & ", Series Key Frame"
                    End If

                    If m_pAnchorManager.IsAnchorElement(pElement) Then

                        If Len(strTypeList) <= 0 Then
                            strTypeList = "Anchor"
                        Else
                            strTypeList = strTypeList & ", Anchor"
                        End If

                    End If

                End If

                ' This test runs whether or not one of the three above matched. An anchor frame
                ' that is both a map series frame and a thematic series frame therefore gets
                ' "Anchor" after each role, so the label appears twice.
                If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then

                    bListElement = True

                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Thematic Series Frame"
                    Else
                        strTypeList = strTypeList & ", Thematic Series Frame"
                    End If

                    If m_pAnchorManager.IsAnchorElement(pElement) Then

                        If Len(strTypeList) <= 0 Then
                            strTypeList = "Anchor"
                        Else
                            strTypeList = strTypeList & ", Anchor"
                        End If

                    End If

                End If

            ElseIf TypeOf pElement Is ITextElement Then

                pTextElement = pElement

                ' Only text elements that the series text manager recognises are listed here;
                ' other text elements fall through to the anchor test further down.
                If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then

                    bListElement = True

                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Series Text"
                    Else
                        strTypeList = strTypeList & ", Series Text"
                    End If

                    If m_pAnchorManager.IsAnchorElement(pElement) Then

                        If Len(strTypeList) <= 0 Then
                            strTypeList = "Anchor"
                        Else
                            strTypeList = strTypeList & ", Anchor"
                        End If

                    End If

                End If

            ElseIf TypeOf pElement Is IEnumElement Then

                ' When the element is itself an enumeration, each child is tested and listed on
                ' its own row if it has a role. The enumerating element gets a row only through
                ' the anchor test further down.
                pEnumElement = pElement
                pEnumElement.Reset()
                vElement = pEnumElement.Next

                Do Until vElement Is Nothing

                    bIsSeriesElement_SE = False
                    strElementName_SE = ""
                    strTypeList_SE = ""

                    ' Children use the same frame and text tests as top-level elements, but their
                    ' labels go into the _SE variables so the parent's own label is untouched.
                    If TypeOf vElement Is IMapFrame Then

                        pMapFrame = vElement

                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then

                            bIsSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Map Series Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Map Series Frame"
                            End If

                        ElseIf m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then

                            bIsSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Series Locator Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Series Locator Frame"
                            End If

                        ElseIf m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then

                            bIsSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Series Key Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Series Key Frame"
                            End If

                        End If

                        If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then

                            bIsSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Thematic Series Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Thematic Series Frame"
                            End If

                        End If

                    ElseIf TypeOf vElement Is ITextElement Then

                        pTextElement = vElement

                        If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then

                            bIsSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Series Text"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Series Text"
                            End If

                        End If

                    End If

                    ' An anchor child is listed even when it has no other role; its type column is
                    ' then empty, since no label is appended here.
                    If m_pAnchorManager.IsAnchorElement(vElement) Then
                        bIsSeriesElement_SE = True
                    End If

                    If bIsSeriesElement_SE = True Then

                        ' The child whose name is shown is stored, so flash, edit and delete act on
                        ' it.
                        m_pSelriNexElements.Add(vElement)

                        pElementProps = vElement
                        strElementName_SE = pElementProps.Name
                        ' An empty name is shown as "Unnamed Element" in the grid, while the edit
                        ' sheet title is built from the raw name instead.
                        If Len(strElementName_SE) <= 0 Then strElementName_SE = "Unnamed Element"

                        ' ReDim gives a two-item array, one value per grid column: the name, then
                        ' the type list.
                        ReDim vValues(1)
                        vValues(0) = strElementName_SE
                        vValues(1) = strTypeList_SE
                        Me.DataGridElementList.Rows.Add(vValues)

                    End If

                    vElement = pEnumElement.Next

                Loop

            ElseIf TypeOf pElement Is IGroupElement Then

                ' Group children are listed one row each, like enumerated children, but a child is
                ' not tested as an anchor. The group itself is considered only by the anchor test
                ' below or by the index passes that follow. A group with an ElementCount of 0 runs
                ' no iterations.
                pGroupElement = pElement

                For lngIndex = 0 To pGroupElement.ElementCount - 1

                    bIsChildSeriesElement_SE = False
                    strElementName_SE = ""
                    strTypeList_SE = ""

                    ' Element takes a zero-based position, which matches the range 0 to
                    ' ElementCount - 1.
                    vElement = pGroupElement.Element(lngIndex)

                    If TypeOf vElement Is IMapFrame Then

                        pMapFrame = vElement

                        If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then

                            bIsChildSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Map Series Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Map Series Frame"
                            End If

                        ElseIf m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then

                            bIsChildSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Series Locator Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Series Locator Frame"
                            End If

                        ElseIf m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then

                            bIsChildSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Series Key Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Series Key Frame"
                            End If

                        End If

                        If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then

                            bIsChildSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Thematic Series Frame"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Thematic Series Frame"
                            End If

                        End If

                    ElseIf TypeOf vElement Is ITextElement Then

                        pTextElement = vElement

                        If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then

                            bIsChildSeriesElement_SE = True

                            If Len(strTypeList_SE) <= 0 Then
                                strTypeList_SE = "Series Text"
                            Else
                                strTypeList_SE = strTypeList_SE & ", Series Text"
                            End If

                        End If

                    End If

                    If bIsChildSeriesElement_SE = True Then

                        ' As with enumerated children, the child is stored.
                        m_pSelriNexElements.Add(vElement)

                        pElementProps = vElement
                        strElementName_SE = pElementProps.Name
                        If Len(strElementName_SE) <= 0 Then strElementName_SE = "Unnamed Element"

                        ReDim vValues(1)
                        vValues(0) = strElementName_SE
                        vValues(1) = strTypeList_SE
                        Me.DataGridElementList.Rows.Add(vValues)


                    End If

                Next lngIndex

            End If

            ' Lists anchors that no role test above has listed. A group that is a series index or
            ' a page index is skipped here because the second or third pass lists it with "Anchor"
            ' appended; listing it here as well would give it two rows.
            If m_pAnchorManager.IsAnchorElement(pElement) And Not bListElement Then
                If TypeOf pElement Is IGroupElement Then
                    pGroupElement = pElement
                    If Not (m_pSeriesIndexManager.IsSeriesIndexElement(pGroupElement)) And Not (m_pPageIndexManager.IsPageIndexElement(pGroupElement)) Then
                        bListElement = True
                        If Len(strTypeList) <= 0 Then
                            strTypeList = "Anchor"
                        Else
                            strTypeList = strTypeList & ", Anchor"
                        End If
                    End If
                Else
                    bListElement = True
                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Anchor"
                    Else
                        strTypeList = strTypeList & ", Anchor"
                    End If
                End If
            End If

            If bListElement Then

                ' Added in the same step as the row below, which keeps row r at collection item r
                ' + 1.
                m_pSelriNexElements.Add(pElement)

                pElementProps = pElement
                strElementName = pElementProps.Name
                If Len(strElementName) <= 0 Then strElementName = "Unnamed Element"

                ReDim vValues(1)
                vValues(0) = strElementName
                vValues(1) = strTypeList
                Me.DataGridElementList.Rows.Add(vValues)

            End If

            pElement = pGraphicsContainer.Next

        Loop

        ' Second pass: only groups recognised as a series index are listed, with "Anchor" appended
        ' when the anchor manager also claims them. Their rows follow all first-pass rows.
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next

        Do Until pElement Is Nothing

            bListElement = False
            strElementName = ""
            strTypeList = ""

            If TypeOf pElement Is IGroupElement Then

                pGroupElement = pElement

                If m_pSeriesIndexManager.IsSeriesIndexElement(pGroupElement) Then
                    bListElement = True
                    strTypeList = "Series Index"
                End If

                ' The anchor label on its own does not list the group, because bListElement is set
                ' only by the series index test. Anchor groups without that role were already
                ' handled in the first pass.
                If m_pAnchorManager.IsAnchorElement(pElement) Then

                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Anchor"
                    Else
                        strTypeList = strTypeList & ", Anchor"
                    End If

                End If

                pGroupElement = Nothing

            End If

            If bListElement Then

                m_pSelriNexElements.Add(pElement)

                pElementProps = pElement
                strElementName = pElementProps.Name
                If Len(strElementName) <= 0 Then strElementName = "Unnamed Element"

                ReDim vValues(1)
                vValues(0) = strElementName
                vValues(1) = strTypeList
                Me.DataGridElementList.Rows.Add(vValues)

            End If

            pElement = pGraphicsContainer.Next

        Loop

        ' Third pass: it works like the second but for page index groups, so their rows come last.
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next

        Do Until pElement Is Nothing

            bListElement = False
            strElementName = ""
            strTypeList = ""

            If TypeOf pElement Is IGroupElement Then

                pGroupElement = pElement

                ' A group that is both a series index and a page index gets a row in each of the
                ' last two passes.
                If m_pPageIndexManager.IsPageIndexElement(pGroupElement) Then
                    bListElement = True
                    strTypeList = "Page Index"
                End If

                If m_pAnchorManager.IsAnchorElement(pElement) Then

                    If Len(strTypeList) <= 0 Then
                        strTypeList = "Anchor"
                    Else
                        strTypeList = strTypeList & ", Anchor"
                    End If

                End If

                pGroupElement = Nothing

            End If

            If bListElement Then

                m_pSelriNexElements.Add(pElement)

                pElementProps = pElement
                strElementName = pElementProps.Name
                If Len(strElementName) <= 0 Then strElementName = "Unnamed Element"

                ReDim vValues(1)
                vValues(0) = strElementName
                vValues(1) = strTypeList
                Me.DataGridElementList.Rows.Add(vValues)

            End If

            pElement = pGraphicsContainer.Next

        Loop

        ' With no rows there is nothing to select, so all three action buttons are disabled.
        ' Otherwise they are enabled and the SelectionChanged handler narrows them.
        If Me.DataGridElementList.Rows.Count = 0 Then
            Me.ButtonEditProperties.Enabled = False
            Me.ButtonDeletePropertiess.Enabled = False
            Me.ButtonFlash.Enabled = False
            Me.lblInfo.Text = "No elements with SelriNex properties found on layout!"
        Else
            Me.ButtonEditProperties.Enabled = True
            Me.ButtonDeletePropertiess.Enabled = True
            Me.ButtonFlash.Enabled = True
            Me.lblInfo.Text = "The following layout elements have SelriNex properties:"
        End If

    End Sub

    ''' <summary>
    ''' A double-click reuses the flash handler, which shows its message instead of flashing unless
    ''' exactly one row is selected.
    ''' </summary>
    Private Sub DataGridElementList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridElementList.MouseDoubleClick
        Call ButtonFlash_Click(Me.ButtonFlash, New System.EventArgs())
    End Sub

    Private Sub DataGridElementList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridElementList.SelectionChanged

        ' Editing and flashing need exactly one row, while delete works on any number. So one
        ' selected row enables all three buttons, and more than one leaves only delete.
        If Me.DataGridElementList.SelectedRows.Count = 0 Then
            Me.ButtonEditProperties.Enabled = False
            Me.ButtonDeletePropertiess.Enabled = False
            Me.ButtonFlash.Enabled = False
        ElseIf Me.DataGridElementList.SelectedRows.Count = 1 Then
            Me.ButtonEditProperties.Enabled = True
            Me.ButtonDeletePropertiess.Enabled = True
            Me.ButtonFlash.Enabled = True
        ElseIf Me.DataGridElementList.SelectedRows.Count > 1 Then
            Me.ButtonEditProperties.Enabled = False
            Me.ButtonDeletePropertiess.Enabled = True
            Me.ButtonFlash.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Opens a property sheet holding one page per SelriNex role of the single selected element;
    ''' the element is passed to the pages through pPropertyPageSet.
    ''' </summary>
    Private Sub ButtonEditProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEditProperties.Click

        If Me.DataGridElementList.SelectedRows.Count <> 1 Then
            MsgBox("Please select a single element to edit properties!", MsgBoxStyle.Exclamation, "Select One Element!")
            Exit Sub
        End If

        Dim bIsGeneric As Boolean

        Dim pComPropSheet As IComPropertySheet
        Dim rowElement As DataGridViewRow
        Dim pElement As IElement
        Dim pElementProps As IElementProperties
        Dim pGroupElement As IGroupElement
        Dim pMapFrame As IMapFrame
        Dim pPropertyPageSet As ISet
        Dim pTextElement As ITextElement

        Dim lngIndex As Object
        Dim strElementName As String
        Dim bCanEdit As Boolean

        ' With exactly one row selected the loop runs once and leaves that row's index plus one,
        ' the matching key in m_pSelriNexElements; for example, row 0 reads Item(1).
        For Each rowElement In Me.DataGridElementList.SelectedRows
            lngIndex = rowElement.Index + 1
        Next rowElement

        pElement = Me.m_pSelriNexElements.Item(lngIndex)
        pElementProps = pElement
        strElementName = pElementProps.Name

        pComPropSheet = New ComPropertySheet
        pPropertyPageSet = New [Set]

        If Len(strElementName) <= 0 Then
            pComPropSheet.Title = "SelriNex Properties"
        Else
            pComPropSheet.Title = "SelriNex Properties (" & strElementName & ")"
        End If

        pComPropSheet.HideHelpButton = True
        pComPropSheet.ClearCategoryIDs()
        pComPropSheet.AddCategoryID(New UID)

        bIsGeneric = False

        ' A page is added for every role the element has, so an element with several roles gets
        ' several pages on one sheet. A map frame is put into the set once, after all four frame
        ' tests, however many of them matched.
        If TypeOf pElement Is IMapFrame Then
            pMapFrame = pElement
            If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                pComPropSheet.AddPage(New FENDEVEXMapSeries.MapSeriesPropertyPage)
                bIsGeneric = True
            End If
            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                pComPropSheet.AddPage(New FENDEVEXLocator.SeriesLocatorPropertyPage)
                bIsGeneric = True
            End If
            If m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                pComPropSheet.AddPage(New FENDEVEXKey.SeriesKeyPropertyPage)
                bIsGeneric = True
            End If

            If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then
                pComPropSheet.AddPage(New ElveVex.ThematicSeriesPropertyPage)
                bIsGeneric = True
            End If

            If bIsGeneric Then
                pPropertyPageSet.Add(pMapFrame)
            End If

        End If

        If TypeOf pElement Is ITextElement Then
            pTextElement = pElement
            If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                pComPropSheet.AddPage(New FENDEVEXSeriesText.SeriesTextPropertyPage)
                pPropertyPageSet.Add(pTextElement)
            End If
        End If

        ' A group that is both a series index and a page index gets both pages, and each of the
        ' two tests adds it to the set.
        If TypeOf pElement Is IGroupElement Then
            pGroupElement = pElement
            If m_pSeriesIndexManager.IsSeriesIndexElement(pGroupElement) Then
                pComPropSheet.AddPage(New EvnoLor.SeriesIndexPropertyPage)
                pPropertyPageSet.Add(pGroupElement)
            End If
        End If

        If TypeOf pElement Is IGroupElement Then
            pGroupElement = pElement
            If m_pPageIndexManager.IsPageIndexElement(pGroupElement) Then
                pComPropSheet.AddPage(New FENDEVEXPageIndex.PageIndexPropertyPage)
                pPropertyPageSet.Add(pGroupElement)
            End If
        End If

        ' The anchor page is added whatever type the element is, and the element is added to the
        ' set once more.
        If m_pAnchorManager.IsAnchorElement(pElement) Then
            pComPropSheet.AddPage(New FENDEVEXAnchor.AnchorPropertyPage)
            pPropertyPageSet.Add(pElement)
        End If

        ' The form is disabled while EditProperties runs, so the list cannot be refreshed or
        ' changed under the sheet, and it is enabled again afterwards. Nothing opens when CanEdit
        ' refuses the set.
        If pComPropSheet.CanEdit(pPropertyPageSet) Then
            Me.Enabled = False
            bCanEdit = pComPropSheet.EditProperties(pPropertyPageSet, m_application.hWnd)
            Me.Enabled = True
        End If

    End Sub

    Private Sub ButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click
        ' Rebuilds the grid and the collection from the layout as it stands now.
        Call RefreshSelriNexElementList()
    End Sub

    ''' <summary>
    ''' Removes every SelriNex property set from each selected element after a Yes/No confirmation,
    ''' then rebuilds the list.
    ''' </summary>
    Private Sub ButtonDeletePropertiess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeletePropertiess.Click

        If Me.DataGridElementList.SelectedRows.Count <= 0 Then
            MsgBox("Please select one or more elements to remove SelriNex properties from!", MsgBoxStyle.Exclamation, "Nothing Selected!")
            Exit Sub
        End If

        Dim rowElement As DataGridViewRow
        Dim lngIndex As Object

        Dim nRet As Object
        nRet = MsgBox("This operation can not be undone!" & ControlChars.CrLf & ControlChars.CrLf & "Remove SelriNex properties from selected elements?", MsgBoxStyle.YesNo, "Can't Undo")
        ' Only an explicit No cancels, since the dialog offers just Yes and No.
        If nRet = MsgBoxResult.No Then Exit Sub

        Dim pElement As IElement
        Dim pMapFrame As IMapFrame
        Dim pTextElement As ITextElement
        Dim pGroupElement As IGroupElement

        ' The collection is not changed inside this loop, so each row's index + 1 still points at
        ' its element. The refresh that rebuilds both comes only after the loop.
        For Each rowElement In Me.DataGridElementList.SelectedRows

            lngIndex = rowElement.Index + 1
            pElement = Me.m_pSelriNexElements.Item(lngIndex)

            ' Each role is tested and removed on its own rather than with ElseIf, so an element
            ' with several roles loses all of them in one pass.
            If TypeOf pElement Is IMapFrame Then

                pMapFrame = pElement

                If m_pMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                    m_pMapSeriesManager.RemoveSeriesProperties(pMapFrame)
                End If

                If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                    m_pSeriesLocatorManager.RemoveLocatorProperties(pMapFrame)
                End If

                If m_pSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                    m_pSeriesKeyManager.RemoveKeyProperties(pMapFrame)
                End If

                If m_pThematicSeriesManager.IsThematicSeriesFrame(pMapFrame) Then
                    m_pThematicSeriesManager.RemoveSeriesProperties(pMapFrame)
                End If

            End If

            If TypeOf pElement Is ITextElement Then
                pTextElement = pElement
                If m_pSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                    m_pSeriesTextManager.RemoveSeriesTextProperties(pTextElement)
                End If
            End If

            If TypeOf pElement Is IGroupElement Then

                pGroupElement = pElement

                If m_pPageIndexManager.IsPageIndexElement(pGroupElement) Then
                    m_pPageIndexManager.RemovePageIndexProperties(pGroupElement)
                End If

                If m_pSeriesIndexManager.IsSeriesIndexElement(pGroupElement) Then
                    m_pSeriesIndexManager.RemoveSeriesIndexProperties(pGroupElement)
                End If

            End If

            ' Anchor properties are removed from any type of element.
            If m_pAnchorManager.IsAnchorElement(pElement) Then
                m_pAnchorManager.RemoveAnchorProperties(pElement)
            End If

        Next rowElement

        Call RefreshSelriNexElementList()

    End Sub

    ''' <summary>
    ''' Flashes the selected element: its bounds are drawn filled on the active view, held for
    ''' Pause(0.25), then cleared by redrawing the foreground.
    ''' </summary>
    Private Sub ButtonFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFlash.Click

        If Me.DataGridElementList.SelectedRows.Count <> 1 Then
            MsgBox("Please select a single element to edit properties!", MsgBoxStyle.Exclamation, "Select One Element!")
            Exit Sub
        End If

        ' TryCast yields Nothing for a document that is not an IMxDocument, and the next line
        ' reads ActiveView from that result.
        Dim pMxDoc As IMxDocument = TryCast(m_application.Document, IMxDocument)
        Dim pActiveView As IActiveView = pMxDoc.ActiveView

        Dim rowElement As DataGridViewRow
        Dim vResult As Object

        Dim lngIndex As Object
        Dim pElement As IElement

        Dim pEnv As IEnvelope
        Dim pGeom As IGeometry

        Dim pDisplay As IScreenDisplay = pActiveView.ScreenDisplay

        For Each rowElement In Me.DataGridElementList.SelectedRows
            lngIndex = rowElement.Index + 1
        Next rowElement

        pElement = Me.m_pSelriNexElements.Item(lngIndex)

        pEnv = New Envelope
        ' QueryBounds fills the new envelope with the element's bounds as measured on this
        ' display.
        pElement.QueryBounds(pDisplay, pEnv)
        pGeom = General_Functions.Env2Polygon(pEnv)

        ' A foreground refresh plus DoEvents clears any earlier flash before the new shape is
        ' drawn.
        pActiveView.PartialRefresh(esriViewDrawPhase.esriViewForeground, Nothing, Nothing)
        System.Windows.Forms.Application.DoEvents()

        ' With esriNoScreenCache the shape is drawn straight to the window instead of into a
        ' cache, so it shows at once and the next foreground refresh removes it.
        pDisplay.StartDrawing(pDisplay.hDC, ESRI.ArcGIS.Display.esriScreenCache.esriNoScreenCache)
        pDisplay.SetSymbol(General_Functions.SimpleRGBFillSymbol(76, 115, 0, 2))
        pDisplay.DrawPolygon(pGeom)
        pDisplay.FinishDrawing()

        vResult = General_Functions.Pause(0.25)

        ' This second refresh erases the drawn polygon from the screen.
        pActiveView.PartialRefresh(esriViewDrawPhase.esriViewForeground, Nothing, Nothing)
        System.Windows.Forms.Application.DoEvents()

    End Sub

End Class
