' Stands in for the host's PolygonElement coclass (Carto): a filled shape on the page.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class PolygonElement
        Inherits FillShapeElementBase
    End Class

    <Serializable>
    Public Class PolygonElementClass
        Inherits PolygonElement
    End Class

End Namespace
