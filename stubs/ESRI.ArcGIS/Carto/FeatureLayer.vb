' Stands in for the host's FeatureLayer coclass (Carto): a feature class drawn with one symbol, filtered by its
' definition expression. The feature class keeps only its data-source path when serialized.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class FeatureLayer
        Inherits LayerBase
        Implements IGeoFeatureLayer, IFeatureLayerDefinition, IDataLayer2

        Private m_featureClass As IFeatureClass
        Private m_dataSourceName As IName
        Private m_selectable As Boolean = True
        Private m_displayField As String = ""
        Private m_definition As String = ""
        Private m_symbol As ISymbol
        Private m_renderer As IFeatureRenderer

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

        Public Property DataSourceName As IName Implements IDataLayer.DataSourceName
            Get
                Return m_dataSourceName
            End Get
            Set(value As IName)
                m_dataSourceName = value
            End Set
        End Property

        ''' <summary>Opens the data source named by DataSourceName (or the repair name given).</summary>
        Public Function Connect(pOptRepairName As IName) As Boolean Implements IDataLayer.Connect
            Dim n = If(pOptRepairName, m_dataSourceName)
            Try
                FeatureClass = CType(n.Open(), IFeatureClass)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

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

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            Dim sym = TryCast(Symbol, SymbolBase)
            If sym Is Nothing Then Return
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
