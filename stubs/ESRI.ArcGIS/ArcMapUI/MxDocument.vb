' Stands in for the host's MxDocument coclass (ArcMapUI): the open map document with its page layout and maps;
' it raises the document events the host tells it of, knows whether it was changed, and lists its layers' datasets.
Namespace ESRI.ArcGIS.ArcMapUI

    Public Class MxDocument
        Implements IDocument, IMxDocument, IDocumentEvents_Event, IDocumentDirty, CatalogUI.IDocumentDatasets

        Private ReadOnly m_parent As IApplication
        Private ReadOnly m_commandBars As ICommandBars
        Private m_title As String = "Untitled"
        Private m_pageLayout As IPageLayout
        Private ReadOnly m_maps As New Maps()
        Private m_focusMap As IMap
        Private m_activeView As IActiveView
        Private m_contentsView As IContentsView = New ContentsView()
        Private m_selectedLayer As ILayer
        Private m_dirty As Boolean

        Public Event NewDocument() Implements IDocumentEvents_Event.NewDocument
        Public Event OpenDocument() Implements IDocumentEvents_Event.OpenDocument
        Public Event CloseDocument() Implements IDocumentEvents_Event.CloseDocument
        Public Event ActiveViewChanged() Implements IDocumentEvents_Event.ActiveViewChanged
        Public Event MapsChanged() Implements IDocumentEvents_Event.MapsChanged

        ''' <summary>The application's one document; the host gives it its content with SetContent.</summary>
        Public Sub New(parent As IApplication, commandBars As ICommandBars)
            m_parent = parent : m_commandBars = commandBars
        End Sub

        ''' <summary>Replaces the document's content (on New and Open): its maps, page layout, focus map and view.</summary>
        Public Sub SetContent(maps As IEnumerable(Of IMap), pageLayout As IPageLayout, focusMap As IMap, layoutView As Boolean, title As String)
            m_maps.Reset()
            For Each m In maps
                m_maps.Add(m)
            Next
            m_focusMap = If(focusMap, If(m_maps.Count > 0, m_maps.Item(0), Nothing))
            m_pageLayout = pageLayout
            CType(pageLayout, IActiveView).FocusMap = m_focusMap
            m_activeView = If(layoutView OrElse m_focusMap Is Nothing, CType(pageLayout, IActiveView), CType(m_focusMap, IActiveView))
            m_title = title
            m_selectedLayer = Nothing
            m_dirty = False
            RaiseEvent MapsChanged()
            RaiseEvent ActiveViewChanged()
        End Sub

        Public Sub RaiseNewDocument()
            RaiseEvent NewDocument()
        End Sub

        Public Sub RaiseOpenDocument()
            RaiseEvent OpenDocument()
        End Sub

        Public Sub RaiseCloseDocument()
            RaiseEvent CloseDocument()
        End Sub

        Public ReadOnly Property Type As esriDocumentType Implements IDocument.Type
            Get
                Return esriDocumentType.esriMapDocument
            End Get
        End Property

        Public Property Title As String Implements IDocument.Title
            Get
                Return m_title
            End Get
            Set(value As String)
                m_title = value
            End Set
        End Property

        Public ReadOnly Property CommandBars As ICommandBars Implements IDocument.CommandBars
            Get
                Return m_commandBars
            End Get
        End Property

        Public ReadOnly Property Parent As IApplication Implements IDocument.Parent
            Get
                Return m_parent
            End Get
        End Property

        ''' <summary>Setting a page layout makes its data frames' maps the document's maps.</summary>
        Public Property PageLayout As IPageLayout Implements IMxDocument.PageLayout
            Get
                Return m_pageLayout
            End Get
            Set(value As IPageLayout)
                Dim wasActive = m_activeView Is m_pageLayout
                m_pageLayout = value
                Dim frameMaps = CType(value, ViewBase).Elements.OfType(Of IMapFrame)().Select(Function(f) f.Map).Where(Function(m) m IsNot Nothing).ToList()
                If frameMaps.Count > 0 Then
                    m_maps.Reset()
                    For Each m In frameMaps
                        m_maps.Add(m)
                    Next
                    If Not frameMaps.Contains(m_focusMap) Then m_focusMap = If(CType(value, IActiveView).FocusMap, frameMaps(0))
                    RaiseEvent MapsChanged()
                End If
                If wasActive OrElse Not TypeOf m_activeView Is IMap Then
                    m_activeView = CType(value, IActiveView)
                Else
                    m_activeView = CType(m_focusMap, IActiveView)
                End If
                RaiseEvent ActiveViewChanged()
            End Set
        End Property

        ''' <summary>In layout view, the page layout's focus map (which the product may set on the layout) when it has
        ''' one; a layout without data frames leaves the document's.</summary>
        Public Property FocusMap As IMap Implements IMxDocument.FocusMap
            Get
                If m_pageLayout IsNot Nothing AndAlso m_activeView Is m_pageLayout Then m_focusMap = If(CType(m_pageLayout, IActiveView).FocusMap, m_focusMap)
                Return m_focusMap
            End Get
            Set(value As IMap)
                m_focusMap = value
                CType(m_pageLayout, IActiveView).FocusMap = value
                If TypeOf m_activeView Is IMap Then m_activeView = CType(value, IActiveView)
            End Set
        End Property

        ''' <summary>The document's maps; a map whose data frame was put on the page layout since is one of them too.</summary>
        Public ReadOnly Property Maps As IMaps Implements IMxDocument.Maps
            Get
                If m_pageLayout IsNot Nothing Then
                    For Each frame In CType(m_pageLayout, ViewBase).Elements.OfType(Of IMapFrame)()
                        If frame.Map IsNot Nothing Then m_maps.Add(frame.Map)
                    Next
                End If
                Return m_maps
            End Get
        End Property

        ''' <summary>The page layout (layout view) or the focus map (data view).</summary>
        Public Property ActiveView As IActiveView Implements IMxDocument.ActiveView
            Get
                Return m_activeView
            End Get
            Set(value As IActiveView)
                If TypeOf value Is IMap Then
                    m_focusMap = CType(value, IMap)
                    CType(m_pageLayout, IActiveView).FocusMap = m_focusMap
                End If
                m_activeView = value
                RaiseEvent ActiveViewChanged()
            End Set
        End Property

        Public ReadOnly Property ActivatedView As IActiveView Implements IMxDocument.ActivatedView
            Get
                Return m_activeView
            End Get
        End Property

        Public Property CurrentContentsView As IContentsView Implements IMxDocument.CurrentContentsView
            Get
                Return m_contentsView
            End Get
            Set(value As IContentsView)
                m_contentsView = value
            End Set
        End Property

        ''' <summary>The layer selected in the table of contents (the host sets it); Nothing when none is.</summary>
        Public Property SelectedLayer As ILayer Implements IMxDocument.SelectedLayer
            Get
                Return m_selectedLayer
            End Get
            Set(value As ILayer)
                m_selectedLayer = value
            End Set
        End Property

        Public Sub UpdateContents() Implements IMxDocument.UpdateContents
            m_contentsView?.Refresh(Nothing)
        End Sub

        ''' <summary>Whether the document was changed since it was opened or made.</summary>
        Public ReadOnly Property Dirty As Boolean
            Get
                Return m_dirty
            End Get
        End Property

        Public Sub SetDirty() Implements IDocumentDirty.SetDirty
            m_dirty = True
        End Sub

        ''' <summary>The layers of every map (into group layers) that are datasets.</summary>
        Public ReadOnly Property Datasets As IEnumDataset Implements CatalogUI.IDocumentDatasets.Datasets
            Get
                Dim list As New List(Of IDataset)
                For i = 0 To m_maps.Count - 1
                    Dim layers = m_maps.Item(i).Layers(Nothing, True)
                    Dim l = layers.Next()
                    While l IsNot Nothing
                        If TypeOf l Is IDataset Then list.Add(CType(l, IDataset))
                        l = layers.Next()
                    End While
                Next
                Return New EnumDataset(list)
            End Get
        End Property
    End Class

    ''' <summary>The table of contents of the document's layers; Refresh tells the host to redraw it.</summary>
    Public Class ContentsView
        Implements IContentsView

        Public Shared Property RefreshHandler As Action

        Public ReadOnly Property Name As String Implements IContentsView.Name
            Get
                Return "Display"
            End Get
        End Property

        Public Sub Refresh(item As Object) Implements IContentsView.Refresh
            RefreshHandler?.Invoke()
        End Sub
    End Class

End Namespace
