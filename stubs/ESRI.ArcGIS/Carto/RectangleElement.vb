' Stands in for the host's RectangleElement coclass (Carto): a filled shape on the page.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class RectangleElement
        Inherits FillShapeElementBase
    End Class

    <Serializable>
    Public Class RectangleElementClass
        Inherits RectangleElement
    End Class

End Namespace
