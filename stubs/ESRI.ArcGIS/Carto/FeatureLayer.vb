' Stands in for the host's FeatureLayer coclass (Carto): a feature class drawn with one symbol, filtered by its
' definition expression, with its selected features. The feature class keeps only its data-source path when serialized;
' a layer whose file is gone when it is read back has no feature class (it is not valid) and keeps its data-source name.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class FeatureLayer
        Inherits DataLayerBase
        Implements IGeoFeatureLayer, IFeatureLayerDefinition, IFeatureSelection, IIdentify

        Private m_featureClass As IFeatureClass
        Private m_selectable As Boolean = True
        Private m_displayField As String = ""
        Private m_definition As String = ""
        Private m_symbol As ISymbol
        Private m_renderer As IFeatureRenderer
        Private m_selection As ISelectionSet = New SelectionSet()

        Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
            Get
                Return m_featureClass
            End Get
            Set(value As IFeatureClass)
                m_featureClass = value
                Dim fc = TryCast(value, FeatureClass)
                If fc IsNot Nothing Then
                    m_dataSourceName = New DatasetName() With {.NameString = fc.Path}
                    If Name = "" Then Name = fc.Name
                End If
                m_symbol = Nothing
            End Set
        End Property

        Public Property Selectable As Boolean Implements IFeatureLayer.Selectable
            Get
                Return m_selectable
            End Get
            Set(value As Boolean)
                m_selectable = value
            End Set
        End Property

        Public Property DisplayField As String Implements IGeoFeatureLayer.DisplayField
            Get
                Return m_displayField
            End Get
            Set(value As String)
                m_displayField = value
            End Set
        End Property

        Public Property DefinitionExpression As String Implements IFeatureLayerDefinition.DefinitionExpression
            Get
                Return m_definition
            End Get
            Set(value As String)
                m_definition = If(value, "")
            End Set
        End Property

        ''' <summary>Opens the data source named by DataSourceName (or the repair name given).</summary>
        Public Overrides Function Connect(pOptRepairName As IName) As Boolean
            Dim n = If(pOptRepairName, m_dataSourceName)
            Try
                FeatureClass = CType(n.Open(), IFeatureClass)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        <OnDeserialized>
        Private Sub DropMissingData(context As StreamingContext)
            If TryCast(m_featureClass, FeatureClass)?.Missing Then m_featureClass = Nothing
        End Sub

        Public Overrides ReadOnly Property Valid As Boolean
            Get
                Return m_featureClass IsNot Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property AreaOfInterest As IEnvelope
            Get
                Dim g = TryCast(m_featureClass, IGeoDataset)
                Return If(g Is Nothing, New Envelope(), g.Extent)
            End Get
        End Property

        ''' <summary>The symbol the features are drawn with (a plain one for the shape type unless set).</summary>
        Public Property Symbol As ISymbol
            Get
                If m_symbol Is Nothing AndAlso m_featureClass IsNot Nothing Then
                    Select Case m_featureClass.ShapeType
                        Case esriGeometryType.esriGeometryPolygon
                            m_symbol = New SimpleFillSymbol() With {.Color = RgbColor.FromRgb(190, 220, 170)}
                        Case esriGeometryType.esriGeometryPolyline
                            m_symbol = New SimpleLineSymbol() With {.Color = RgbColor.FromRgb(60, 90, 160)}
                        Case Else
                            m_symbol = New SimpleMarkerSymbol() With {.Color = RgbColor.FromRgb(160, 60, 60), .Size = 5}
                    End Select
                End If
                Return m_symbol
            End Get
            Set(value As ISymbol)
                m_symbol = value
            End Set
        End Property

        ''' <summary>A simple renderer of the layer's symbol unless set; a simple renderer set gives its symbol to the layer.</summary>
        Public Property Renderer As IFeatureRenderer Implements IGeoFeatureLayer.Renderer
            Get
                If m_renderer Is Nothing Then m_renderer = New SimpleRenderer() With {.Symbol = Symbol}
                Return m_renderer
            End Get
            Set(value As IFeatureRenderer)
                m_renderer = value
                Dim simple = TryCast(value, ISimpleRenderer)
                If simple IsNot Nothing AndAlso simple.Symbol IsNot Nothing Then m_symbol = simple.Symbol
            End Set
        End Property

#Region "IFeatureSelection, IIdentify"
        ''' <summary>
        ''' This is read-only in this stub, so the set changes only through SelectFeatures or Clear;
        ''' in ArcObjects, IFeatureSelection.SelectionSet can also be assigned.
        ''' </summary>
        Public ReadOnly Property SelectionSet As ISelectionSet Implements IFeatureSelection.SelectionSet
            Get
                Return m_selection
            End Get
        End Property

        Public Sub Clear() Implements IFeatureSelection.Clear
            m_selection = New SelectionSet()
        End Sub

        ''' <summary>The IDs in a selection set.</summary>
        Friend Shared Function IDsOf(selection As ISelectionSet) As List(Of Integer)
            Dim list As New List(Of Integer)
            Dim ids = selection.IDs, id = ids.Next()
            While id <> -1
                list.Add(id)
                id = ids.Next()
            End While
            Return list
        End Function

        ''' <summary>The IDs found combined with the current ones as the method says.</summary>
        Friend Shared Function Combine(current As List(Of Integer), found As List(Of Integer), method As esriSelectionResultEnum) As List(Of Integer)
            Select Case method
                Case esriSelectionResultEnum.esriSelectionResultAdd : Return current.Union(found).ToList()
                Case esriSelectionResultEnum.esriSelectionResultSubtract : Return current.Except(found).ToList()
                Case esriSelectionResultEnum.esriSelectionResultAnd : Return current.Intersect(found).ToList()
                Case esriSelectionResultEnum.esriSelectionResultXOR : Return current.Except(found).Union(found.Except(current)).ToList()
            End Select
            Return found
        End Function

        ''' <summary>Selects the features that pass the filter (the first only when justOne), combined with the selection
        ''' as the method says.</summary>
        Public Sub SelectFeatures(Filter As IQueryFilter, Method As esriSelectionResultEnum, justOne As Boolean) Implements IFeatureSelection.SelectFeatures
            Dim found As New List(Of Integer)
            ' The filter reaches the feature class unchanged, so features outside the definition
            ' expression can be selected here, unlike ArcObjects, where a layer's definition query
            ' also limits what it can select.
            Dim cursor = m_featureClass.Search(Filter, False)
            Dim f = cursor.NextFeature()
            While f IsNot Nothing AndAlso Not (justOne AndAlso found.Count = 1)
                found.Add(f.OID)
                f = cursor.NextFeature()
            End While
            m_selection = New SelectionSet(Combine(IDsOf(m_selection), found, Method))
        End Sub

        ''' <summary>The features whose shapes meet the geometry, or Nothing when none does.</summary>
        Public Function Identify(pGeom As IGeometry) As IArray Implements IIdentify.Identify
            If m_featureClass Is Nothing OrElse pGeom Is Nothing Then Return Nothing
            Dim result As New ArrayClass()
            Dim cursor = m_featureClass.Search(New SpatialFilter() With {.Geometry = pGeom, .WhereClause = m_definition}, False)
            Dim f = cursor.NextFeature()
            While f IsNot Nothing
                result.Add(New FeatureIdentifyObj() With {.Feature = f})
                f = cursor.NextFeature()
            End While
            Return If(result.Count = 0, Nothing, result)
        End Function
#End Region

        Protected Overrides ReadOnly Property DatasetWorkspace As IWorkspace
            Get
                Return TryCast(m_featureClass, IDataset)?.Workspace
            End Get
        End Property

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            ' Drawing uses only the layer's Symbol and never the Renderer, so a renderer other
            ' than a simple one changes nothing drawn here; in ArcObjects the renderer draws the
            ' features.
            Dim sym = TryCast(Symbol, SymbolBase)
            If sym Is Nothing OrElse m_featureClass Is Nothing Then Return
            Dim filter As New QueryFilter() With {.WhereClause = m_definition}
            Dim cursor = m_featureClass.Search(filter, False)
            Dim f = cursor.NextFeature()
            While f IsNot Nothing
                sym.DrawOn(g, f.Shape, t)
                f = cursor.NextFeature()
            End While
        End Sub
    End Class

    <Serializable>
    Public Class FeatureLayerClass
        Inherits FeatureLayer
    End Class

End Namespace
