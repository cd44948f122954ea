' Stands in for the host's ESRI.ArcGIS.Carto layer interfaces.
Namespace ESRI.ArcGIS.Carto

    Public Interface ILayer
        Property Name As String
        Property Visible As Boolean
        ReadOnly Property Valid As Boolean
        ReadOnly Property AreaOfInterest As IEnvelope
        Property MinimumScale As Double
        Property MaximumScale As Double
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        Property FeatureClass As IFeatureClass
        Property Selectable As Boolean
    End Interface

    Public Interface IGeoFeatureLayer
        Inherits IFeatureLayer
        ''' <summary>
        ''' In this stub DisplayField is declared on IGeoFeatureLayer, so code holding only an
        ''' IFeatureLayer cannot reach it, whereas the host declares DisplayField on IFeatureLayer
        ''' itself.
        ''' </summary>
        Property DisplayField As String
        Property Renderer As IFeatureRenderer
    End Interface

    Public Interface IRasterLayer
        Inherits ILayer
        ReadOnly Property FilePath As String
    End Interface

    Public Interface IFeatureLayerDefinition
        Property DefinitionExpression As String
    End Interface

    Public Interface IDataLayer
        Property DataSourceName As IName
        Function Connect(pOptRepairName As IName) As Boolean
    End Interface

    Public Interface IDataLayer2
        Inherits IDataLayer
    End Interface

    Public Interface ILayerExtensions
        ReadOnly Property ExtensionCount As Integer
        ReadOnly Property Extension(index As Integer) As Object
        Sub AddExtension(ext As Object)
        Sub RemoveExtension(index As Integer)
    End Interface

    Public Interface ILayerGeneralProperties
        Property LayerDescription As String
    End Interface

    Public Interface ICompositeLayer
        ReadOnly Property Count As Integer
        ReadOnly Property Layer(index As Integer) As ILayer
    End Interface

    Public Interface IGroupLayer
        Inherits ILayer
        Sub Add(Layer As ILayer)
        Sub Delete(Layer As ILayer)
        Sub Clear()
        Property Expanded As Boolean
    End Interface

    Public Interface IEnumLayer
        Sub Reset()
        Function [Next]() As ILayer
    End Interface

End Namespace
