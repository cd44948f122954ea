''' <summary>
''' Drives a page index: a group element on the layout that lists the pages of a map series frame,
''' one text line per page (its name and number), the current page in bold.
''' </summary>
<ComClass(FENDEVEXPageIndexManager.ClassId, FENDEVEXPageIndexManager.InterfaceId, FENDEVEXPageIndexManager.EventsId), _
ProgId("FENDEVEXPageIndex.FENDEVEXPageIndexManager")> _
Public Class FENDEVEXPageIndexManager

#Region "COM GUIDs"
    Public Const ClassId As String = "DE80F5FC-56F0-451F-80A5-A67A7E740895"
    Public Const InterfaceId As String = "9EA1508B-02D8-4749-91A5-2C2A678D1CC5"
    Public Const EventsId As String = "BD928269-E9A8-4928-BC1B-1E094C7E43C3"
#End Region

    ''' <summary>Name of the text lines RefreshIndex puts into the group.</summary>
    Private Const INDEX_LINE As String = "PAGEINDEXLINE"

    Private m_bIndexElementSet As Boolean
    Private m_pIndexElement As IGroupElement
    Private m_pMapSeriesManager As FENDEVEXMapSeriesManager
    ''' <summary>The series' page name field; "" when the series names no pages.</summary>
    Private m_sPageNameFieldName As String
    Private m_sFontName As String
    Private m_dFontSize As Double

    Public Sub New()
        MyBase.New()
        m_bIndexElementSet = False
    End Sub

    Public Sub Reset()
        m_pIndexElement = Nothing
        m_pMapSeriesManager = Nothing
        m_bIndexElementSet = False
    End Sub

    ''' <summary>
    ''' Reads the element's page index properties and sets up its map series frame. A failure is
    ''' shown in a dialog, not raised; RefreshIndex then refuses until a SetIndexElement succeeds.
    ''' </summary>
    Public Sub SetIndexElement(ByRef IndexElement As IGroupElement)
        Dim pProperties As IPropertySet
        Dim pMapFrame As IMapFrame
        Dim sProblem As String = ""

        Try
            Reset()
            pProperties = GetElementProperties(IndexElement, PAGEINDEX_PROPERTIES)
            If pProperties Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXPageIndexManager.SetIndexElement", "Group element has no page index properties.")
            End If
            pMapFrame = FindSeriesFrame(pProperties.GetProperty("MapSeriesFrameName"), sProblem)
            If pMapFrame Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXPageIndexManager.SetIndexElement", sProblem)
            End If
            m_pMapSeriesManager = New FENDEVEXMapSeriesManager
            m_pMapSeriesManager.SetMapFrame(pMapFrame)
            m_sPageNameFieldName = SeriesPageNameField(pMapFrame)
            If Len(m_sPageNameFieldName) > 0 Then
                If m_pMapSeriesManager.IndexLayer.FeatureClass.FindField(m_sPageNameFieldName) < 0 Then
                    Err.Raise(vbObjectError + 513, "FENDEVEXPageIndexManager.SetIndexElement", "Page name field '" & m_sPageNameFieldName & "' not found in the index layer.")
                End If
            End If
            m_sFontName = pProperties.GetProperty("FontName")
            m_dFontSize = pProperties.GetProperty("FontSize")
            m_pIndexElement = IndexElement
            m_bIndexElementSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize page index properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsPageIndexElement(ByRef GroupElement As IGroupElement) As Boolean
        IsPageIndexElement = HasElementProperties(GroupElement, PAGEINDEX_PROPERTIES)
    End Function

    ''' <summary>Works without SetIndexElement: the element has page index properties naming a map series frame of the layout that can draw pages.</summary>
    Public Function CanDrawIndex(ByRef IndexElement As IGroupElement) As Boolean
        Dim pProperties As IPropertySet
        Dim sProblem As String = ""

        CanDrawIndex = False
        pProperties = GetElementProperties(IndexElement, PAGEINDEX_PROPERTIES)
        If pProperties Is Nothing Then Exit Function
        Try
            CanDrawIndex = Not FindSeriesFrame(pProperties.GetProperty("MapSeriesFrameName"), sProblem) Is Nothing
        Catch ex As Exception
            CanDrawIndex = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the group's lines with one per page of the series, top down from the upper left of
    ''' the group's frame rectangle and in further columns where the rectangle is too short; the
    ''' line of PageNumber (a page of the series; 0: the series' default page) is bold.
    ''' </summary>
    Public Sub RefreshIndex(ByRef PageNumber As Integer)
        Dim pFrame As IEnvelope
        Dim lPageCount As Integer
        Dim lRows As Integer
        Dim lColumns As Integer
        Dim dLineHeight As Double
        Dim dColumnWidth As Double
        Dim pTextElement As ITextElement
        Dim pTextSymbol As ITextSymbol
        Dim pFont As stdole.IFontDisp
        Dim pElement As IElement
        Dim pPoint As IPoint
        Dim k As Integer
        Dim lPage As Integer

        Try
            If m_bIndexElementSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXPageIndexManager.RefreshIndex", "IndexElement has not been set.")
            End If
            DeleteNamedElements(m_pIndexElement, INDEX_LINE)
            pFrame = FrameEnvelope(m_pIndexElement)
            lPageCount = m_pMapSeriesManager.PageCount
            lPage = PageNumber
            If lPage = 0 Then lPage = System.Math.Min(m_pMapSeriesManager.DefaultPage, lPageCount)
            dLineHeight = PointsToPageUnits(m_dFontSize * 1.2)
            lRows = Math.Max(1, Int(pFrame.Height / dLineHeight))
            lColumns = Math.Max(1, -Int(-lPageCount / lRows))
            dColumnWidth = pFrame.Width / lColumns

            For k = 1 To lPageCount
                pFont = New stdole.StdFont
                pFont.Name = m_sFontName
                pFont.Size = m_dFontSize
                pFont.Bold = (k = lPage)
                pTextSymbol = New TextSymbol
                pTextSymbol.Font = pFont
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                pTextElement = New TextElement
                pTextElement.Symbol = pTextSymbol
                pTextElement.Text = LineText(k)
                pPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint.PutCoords(pFrame.XMin + ((k - 1) \ lRows) * dColumnWidth, pFrame.YMax - ((k - 1) Mod lRows) * dLineHeight)
                pElement = pTextElement
                pElement.Geometry = pPoint
                CType(pElement, IElementProperties).Name = INDEX_LINE
                m_pIndexElement.AddElement(pElement)
            Next k
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to update page index." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>"Page n" for a series without page names, else the page's name and number.</summary>
    Private Function LineText(ByVal lPage As Integer) As String
        Dim lNumber As Integer = m_pMapSeriesManager.StartingPage + lPage - 1
        Dim pFeature As IFeature

        If Len(m_sPageNameFieldName) = 0 Then Return "Page " & lNumber
        pFeature = m_pMapSeriesManager.GetPageFeature(lPage)
        Return pFeature.Value(pFeature.Fields.FindField(m_sPageNameFieldName)) & "  " & lNumber
    End Function

    ''' <summary>A length in points in the layout's page units (inches unless centimetres, millimetres or points).</summary>
    Private Function PointsToPageUnits(ByVal dPoints As Double) As Double
        Select Case ActivePageLayout().Page.Units
            Case esriUnits.esriPoints
                PointsToPageUnits = dPoints
            Case esriUnits.esriCentimeters
                PointsToPageUnits = dPoints / 72 * 2.54
            Case esriUnits.esriMillimeters
                PointsToPageUnits = dPoints / 72 * 25.4
            Case Else
                PointsToPageUnits = dPoints / 72
        End Select
    End Function

    Public Function MakePageIndexProperties() As IPropertySet
        MakePageIndexProperties = NewPageIndexProperties()
    End Function

    Public Sub AddPageIndexProperties(ByRef GroupElement As IGroupElement, ByRef PageIndexProperties As IPropertySet)
        If Not SetElementProperties(GroupElement, PAGEINDEX_PROPERTIES, PageIndexProperties) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXPageIndexManager.AddPageIndexProperties", "Error attempting to set page index properties.")
        End If
    End Sub

    Public Sub RemovePageIndexProperties(ByRef GroupElement As IGroupElement)
        DeleteElementProperties(GroupElement, PAGEINDEX_PROPERTIES)
    End Sub

End Class
