Partial Public Class TOCWindow
    Implements ESRI.ArcGIS.Framework.IDockableWindowDef

End Class
