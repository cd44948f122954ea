' Stands in for what the host's layers of one dataset (FeatureLayer, RasterLayer) share (Carto IDataLayer2, and
' Geodatabase IDataset on the layer): the name of the data source, and the layer as a dataset named after it.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public MustInherit Class DataLayerBase
        Inherits LayerBase
        Implements IDataLayer2, IDataset

        Protected m_dataSourceName As IName

        Public Property DataSourceName As IName Implements IDataLayer.DataSourceName
            Get
                Return m_dataSourceName
            End Get
            Set(value As IName)
                m_dataSourceName = value
            End Set
        End Property

        Public MustOverride Function Connect(pOptRepairName As IName) As Boolean Implements IDataLayer.Connect

        Private ReadOnly Property DatasetName As String Implements IDataset.Name
            Get
                Return Name
            End Get
        End Property

        Private ReadOnly Property DatasetBrowseName As String Implements IDataset.BrowseName
            Get
                Return Name
            End Get
        End Property

        ''' <summary>The workspace of the layer's data, where it has one.</summary>
        Protected Overridable ReadOnly Property DatasetWorkspace As IWorkspace Implements IDataset.Workspace
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>A layer is not deleted as a dataset; its data stay.</summary>
        Private Sub DatasetDelete() Implements IDataset.Delete
            Throw New COMException("A layer cannot be deleted as a dataset: " & Name, &H80040219)
        End Sub
    End Class

End Namespace
