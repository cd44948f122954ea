''' <summary>
''' Drives a series text element: a text element whose words change from page to page, taken from
''' its source on the layout (the layout itself, a map series frame, a thematic series frame or a
''' series index) and written between its prefix and suffix.
''' </summary>
<ComClass(FENDEVEXSeriesTextManager.ClassId, FENDEVEXSeriesTextManager.InterfaceId, FENDEVEXSeriesTextManager.EventsId), _
ProgId("FENDEVEXSeriesText.FENDEVEXSeriesTextManager")> _
Public Class FENDEVEXSeriesTextManager

#Region "COM GUIDs"
    Public Const ClassId As String = "97B33108-DEB7-491D-B3BB-DBF4A8B9D203"
    Public Const InterfaceId As String = "C6EC91DC-8895-4647-A2FE-0459FA35F6EE"
    Public Const EventsId As String = "A2D04DBF-000D-41FE-8AB7-ECD7D7179126"
#End Region

    Private m_bTextElementSet As Boolean
    Private m_pTextElement As ITextElement
    Private m_sTextSourceType As String
    Private m_sTextType As String
    Private m_sPrefix As String
    Private m_sSuffix As String
    Private m_sParentMapSeriesFrameName As String
    Private m_sParentSeriesIndexElementName As String
    Private m_sPageNameFieldName As String
    Private m_pMapSeriesManager As FENDEVEXMapSeriesManager
    Private m_pThematicSeriesManager As ElveVex.FENDEVEXThematicSeriesManager
    Private m_pSeriesIndexManager As EvnoLor.EvnoLorManager

    Public Sub New()
        MyBase.New()
        m_bTextElementSet = False
    End Sub

    Public Sub Reset()
        m_pTextElement = Nothing
        m_pMapSeriesManager = Nothing
        m_pThematicSeriesManager = Nothing
        m_pSeriesIndexManager = Nothing
        m_bTextElementSet = False
    End Sub

    ''' <summary>
    ''' Reads the element's series text properties and sets up its source. A failure is shown in a
    ''' dialog, not raised; the guarded members then raise until a SetTextElement succeeds.
    ''' </summary>
    Public Sub SetTextElement(ByRef TextElement As ITextElement)
        Dim pProperties As IPropertySet
        Dim pSource As Object = Nothing
        Dim sProblem As String

        Try
            Reset()
            pProperties = GetElementProperties(TextElement, SERIESTEXT_PROPERTIES)
            If pProperties Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXSeriesTextManager.SetTextElement", "Text element has no series text properties.")
            End If
            sProblem = FindSource(pProperties, pSource)
            If Len(sProblem) > 0 Then
                Err.Raise(vbObjectError + 513, "FENDEVEXSeriesTextManager.SetTextElement", sProblem)
            End If
            m_sTextSourceType = pProperties.GetProperty("TextSourceType")
            m_sTextType = pProperties.GetProperty("TextType")
            m_sPrefix = pProperties.GetProperty("Prefix")
            m_sSuffix = pProperties.GetProperty("Suffix")
            m_sParentMapSeriesFrameName = pProperties.GetProperty("ParentMapSeriesFrameName")
            m_sParentSeriesIndexElementName = pProperties.GetProperty("ParentSeriesIndexElementName")

            Select Case m_sTextSourceType
                Case "MapSeriesFrame"
                    m_pMapSeriesManager = New FENDEVEXMapSeriesManager
                    m_pMapSeriesManager.SetMapFrame(pSource)
                    If m_sTextType = "PageName" Then
                        m_sPageNameFieldName = SeriesPageNameField(pSource)
                        If m_pMapSeriesManager.IndexLayer.FeatureClass.FindField(m_sPageNameFieldName) < 0 Then
                            Err.Raise(vbObjectError + 513, "FENDEVEXSeriesTextManager.SetTextElement", "Page name field '" & m_sPageNameFieldName & "' not found in the index layer.")
                        End If
                    End If
                Case "ThematicSeriesFrame"
                    m_pThematicSeriesManager = New ElveVex.FENDEVEXThematicSeriesManager
                    m_pThematicSeriesManager.SetMapFrame(pSource)
                Case "SeriesIndexElement"
                    m_pSeriesIndexManager = New EvnoLor.EvnoLorManager
                    m_pSeriesIndexManager.SetIndexElement(pSource)
            End Select
            m_pTextElement = TextElement
            m_bTextElementSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize series text properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsSeriesTextElement(ByRef TextElement As ITextElement) As Boolean
        IsSeriesTextElement = HasElementProperties(TextElement, SERIESTEXT_PROPERTIES)
    End Function

    ''' <summary>Works without SetTextElement: the element has series text properties whose source is on the layout and can give its text type.</summary>
    Public Function CanDrawText(ByRef TextElement As ITextElement) As Boolean
        Dim pProperties As IPropertySet
        Dim pSource As Object = Nothing

        CanDrawText = False
        pProperties = GetElementProperties(TextElement, SERIESTEXT_PROPERTIES)
        If pProperties Is Nothing Then Exit Function
        Try
            CanDrawText = Len(FindSource(pProperties, pSource)) = 0
        Catch ex As Exception
            CanDrawText = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the source element on the document's layout (none for "Layout") and checks that it
    ''' can draw and give the text type; returns what is wrong, or "" when all is there.
    ''' </summary>
    Private Function FindSource(ByRef pProperties As IPropertySet, ByRef pSource As Object) As String
        Dim sSourceType As String = pProperties.GetProperty("TextSourceType")
        Dim sTextType As String = pProperties.GetProperty("TextType")
        Dim sName As String
        Dim pMapFrame As IMapFrame
        Dim pGroupElement As IGroupElement
        Dim sTextTypes As String
        Dim sProblem As String = ""

        pSource = Nothing
        Select Case sSourceType
            Case "Layout"
                sTextTypes = "PageNumber"
            Case "MapSeriesFrame"
                sName = pProperties.GetProperty("ParentMapSeriesFrameName")
                pMapFrame = FindSeriesFrame(sName, sProblem)
                If pMapFrame Is Nothing Then Return sProblem
                If sTextType = "PageName" And Len(SeriesPageNameField(pMapFrame)) = 0 Then Return "Map series frame '" & sName & "' sets no page names."
                pSource = pMapFrame
                sTextTypes = "PageNumber PageName"
            Case "ThematicSeriesFrame"
                sName = pProperties.GetProperty("ParentThematicSeriesFrameName")
                pMapFrame = FindMapFrame(sName, ActivePageLayout())
                If pMapFrame Is Nothing Then Return "Thematic series frame '" & sName & "' not found on the layout."
                If New ElveVex.FENDEVEXThematicSeriesManager().CanDrawThemes(pMapFrame) = False Then Return "Data frame '" & sName & "' is no thematic series frame that can draw themes."
                pSource = pMapFrame
                sTextTypes = "PageNumber PageName CustomText1 CustomText2 CustomText3 CustomText4"
            Case "SeriesIndexElement"
                sName = pProperties.GetProperty("ParentSeriesIndexElementName")
                pGroupElement = FindGroupElement(sName, ActivePageLayout())
                If pGroupElement Is Nothing Then Return "Series index '" & sName & "' not found on the layout."
                If New EvnoLor.EvnoLorManager().CanDrawIndex(pGroupElement) = False Then Return "Element '" & sName & "' is no series index that can be drawn."
                pSource = pGroupElement
                sTextTypes = "PageNumber PageName FirstListing LastListing"
            Case Else
                Return "Unknown text source type '" & sSourceType & "'."
        End Select
        If Array.IndexOf(Split(sTextTypes), sTextType) < 0 Then
            Return "Text type '" & sTextType & "' is none of a " & sSourceType & " source's (" & sTextTypes & ")."
        End If
        Return ""
    End Function

    Private Sub CheckTextElementSet(ByVal sMember As String)
        If m_bTextElementSet = False Then
            Err.Raise(vbObjectError + 513, "FENDEVEXSeriesTextManager." & sMember, "TextElement has not been set.")
        End If
    End Sub

    Public ReadOnly Property TextSourceType() As String
        Get
            CheckTextElementSet("TextSourceType")
            TextSourceType = m_sTextSourceType
        End Get
    End Property

    ''' <summary>The map frame of the layout named ParentMapSeriesFrameName; Nothing when there is none.</summary>
    Public ReadOnly Property ParentMapSeriesFrame() As IMapFrame
        Get
            CheckTextElementSet("ParentMapSeriesFrame")
            ParentMapSeriesFrame = FindMapFrame(m_sParentMapSeriesFrameName, ActivePageLayout())
        End Get
    End Property

    ''' <summary>The group element of the layout named ParentSeriesIndexElementName; Nothing when there is none.</summary>
    Public ReadOnly Property ParentSeriesIndexElement() As IGroupElement
        Get
            CheckTextElementSet("ParentSeriesIndexElement")
            ParentSeriesIndexElement = FindGroupElement(m_sParentSeriesIndexElementName, ActivePageLayout())
        End Get
    End Property

    ''' <summary>
    ''' Writes the prefix, the source's words for the page and the suffix. The page is the layout's
    ''' page, the map series' page in its own numbering (from StartingPage), the theme's page or
    ''' the series index's page. A page below 1, or one the series or index does not reach, leaves
    ''' the text as it is; a failure changes nothing and is reported in a dialog.
    ''' </summary>
    Public Sub SetTextToPageNumber(ByRef PageNumber As Integer)
        Dim sText As String = Nothing

        Try
            CheckTextElementSet("SetTextToPageNumber")
            If PageNumber < 1 Then Exit Sub
            Select Case m_sTextSourceType
                Case "Layout"
                    sText = CStr(PageNumber)
                Case "MapSeriesFrame"
                    sText = SeriesPageText(PageNumber)
                Case "ThematicSeriesFrame"
                    sText = ThemeText(PageNumber)
                Case "SeriesIndexElement"
                    sText = IndexPageText(PageNumber)
            End Select
            If Not sText Is Nothing Then m_pTextElement.Text = m_sPrefix & sText & m_sSuffix
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to update series text." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>The page's number, or the value of the series' page name field on its index feature.</summary>
    Private Function SeriesPageText(ByVal lNumber As Integer) As String
        Dim lPage As Integer = lNumber - m_pMapSeriesManager.StartingPage + 1
        Dim pFeature As IFeature
        Dim vValue As Object

        If lPage < 1 Or lPage > m_pMapSeriesManager.PageCount Then Return Nothing
        If m_sTextType = "PageNumber" Then Return CStr(lNumber)
        pFeature = m_pMapSeriesManager.GetPageFeature(lPage)
        vValue = pFeature.Value(pFeature.Fields.FindField(m_sPageNameFieldName))
        If IsDBNull(vValue) Then Return ""
        Return CStr(vValue)
    End Function

    ''' <summary>The theme's page number, name or custom text; past the frame's last theme, its last theme's, as the renderer leaves the frame there.</summary>
    Private Function ThemeText(ByVal lNumber As Integer) As String
        Dim lPage As Integer = lNumber
        Dim sThemeID As String

        If lPage > m_pThematicSeriesManager.PageCount Then lPage = m_pThematicSeriesManager.PageCount
        If m_sTextType = "PageNumber" Then Return CStr(lPage)
        sThemeID = m_pThematicSeriesManager.ThemeID(lPage)
        If m_sTextType = "PageName" Then Return CStr(m_pThematicSeriesManager.ThemeName(sThemeID))
        Return m_pThematicSeriesManager.CustomTextByID(m_sTextType, sThemeID)
    End Function

    ''' <summary>The index page's number, its name (first and last listing, "Ada - Bak") or its first or last listing.</summary>
    Private Function IndexPageText(ByVal lNumber As Integer) As String
        If lNumber > m_pSeriesIndexManager.PageCount Then Return Nothing
        Select Case m_sTextType
            Case "PageNumber"
                Return CStr(lNumber)
            Case "PageName"
                Return CStr(m_pSeriesIndexManager.PageName(lNumber))
            Case "FirstListing"
                Return Trim(m_pSeriesIndexManager.FirstListing(lNumber))
            Case Else
                Return Trim(m_pSeriesIndexManager.LastListing(lNumber))
        End Select
    End Function

    Public Function MakeSeriesTextProperties() As IPropertySet
        MakeSeriesTextProperties = NewSeriesTextProperties()
    End Function

    Public Sub AddSeriesTextProperties(ByRef TextElement As ITextElement, ByRef SeriesTextProperties As IPropertySet)
        If Not SetElementProperties(TextElement, SERIESTEXT_PROPERTIES, SeriesTextProperties) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXSeriesTextManager.AddSeriesTextProperties", "Error attempting to set series text properties.")
        End If
    End Sub

    Public Sub RemoveSeriesTextProperties(ByRef TextElement As ITextElement)
        DeleteElementProperties(TextElement, SERIESTEXT_PROPERTIES)
    End Sub

End Class
