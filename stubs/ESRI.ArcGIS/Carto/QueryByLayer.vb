' Stands in for the host's QueryByLayer coclass (Carto): selects the features of one layer that intersect the features
' (or the selected features) of another; the relation goes through NetTopologySuite.
Namespace ESRI.ArcGIS.Carto

    Public Class QueryByLayer
        Implements IQueryByLayer

        Private m_from, m_by As IFeatureLayer
        Private m_method As esriLayerSelectionMethod = esriLayerSelectionMethod.esriLayerSelectIntersect
        Private m_result As esriSelectionResultEnum = esriSelectionResultEnum.esriSelectionResultNew
        Private m_useSelected As Boolean

        Public Property FromLayer As IFeatureLayer Implements IQueryByLayer.FromLayer
            Get
                Return m_from
            End Get
            Set(value As IFeatureLayer)
                m_from = value
            End Set
        End Property

        Public Property ByLayer As IFeatureLayer Implements IQueryByLayer.ByLayer
            Get
                Return m_by
            End Get
            Set(value As IFeatureLayer)
                m_by = value
            End Set
        End Property

        Public Property LayerSelectionMethod As esriLayerSelectionMethod Implements IQueryByLayer.LayerSelectionMethod
            Get
                Return m_method
            End Get
            Set(value As esriLayerSelectionMethod)
                m_method = value
            End Set
        End Property

        Public Property ResultType As esriSelectionResultEnum Implements IQueryByLayer.ResultType
            Get
                Return m_result
            End Get
            Set(value As esriSelectionResultEnum)
                m_result = value
            End Set
        End Property

        Public Property UseSelectedFeatures As Boolean Implements IQueryByLayer.UseSelectedFeatures
            Get
                Return m_useSelected
            End Get
            Set(value As Boolean)
                m_useSelected = value
            End Set
        End Property

        Private Shared Function Features(layer As IFeatureLayer, onlySelected As Boolean) As List(Of IFeature)
            Dim list As New List(Of IFeature)
            Dim selected = If(onlySelected, TryCast(layer, IFeatureSelection)?.SelectionSet, Nothing)
            If selected IsNot Nothing AndAlso selected.Count > 0 Then Return FeatureLayer.IDsOf(selected).Select(Function(id) layer.FeatureClass.GetFeature(id)).ToList()
            Dim cursor = layer.FeatureClass.Search(Nothing, False)
            Dim f = cursor.NextFeature()
            While f IsNot Nothing
                list.Add(f)
                f = cursor.NextFeature()
            End While
            Return list
        End Function

        Private Shared Function Relates(a As IGeometry, b As IGeometry) As Boolean
            If a Is Nothing OrElse b Is Nothing OrElse a.IsEmpty OrElse b.IsEmpty Then Return False
            Return Not CType(a, IRelationalOperator).Disjoint(b)
        End Function

        ''' <summary>The IDs of the from-layer's features that intersect a by-layer feature, combined with the from-layer's
        ''' selection as the result type says.</summary>
        Public Function [Select]() As ISelectionSet Implements IQueryByLayer.Select
            Dim others = Features(m_by, m_useSelected)
            ' LayerSelectionMethod is stored but never read here: the relation tested is always
            ' intersection (not disjoint), whatever the property holds, whereas ArcObjects'
            ' QueryByLayer applies the chosen method.
            Dim found = Features(m_from, False).Where(Function(f) others.Any(Function(o) Relates(f.Shape, o.Shape))).Select(Function(f) f.OID).ToList()
            Dim sel = TryCast(m_from, IFeatureSelection)?.SelectionSet
            Return New SelectionSet(FeatureLayer.Combine(If(sel Is Nothing, New List(Of Integer), FeatureLayer.IDsOf(sel)), found, m_result))
        End Function
    End Class

End Namespace
