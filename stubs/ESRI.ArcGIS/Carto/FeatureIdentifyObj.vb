' Stands in for the host's FeatureIdentifyObj coclass (Carto): one feature found by Identify.
Namespace ESRI.ArcGIS.Carto

    Public Class FeatureIdentifyObj
        Implements IFeatureIdentifyObj, IRowIdentifyObject

        Private m_feature As IFeature

        Public Property Feature As IFeature
            Get
                Return m_feature
            End Get
            Set(value As IFeature)
                m_feature = value
            End Set
        End Property

        Public ReadOnly Property Row As IRow Implements IRowIdentifyObject.Row
            Get
                Return m_feature
            End Get
        End Property
    End Class

End Namespace
