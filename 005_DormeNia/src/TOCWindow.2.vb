<ComClass("F5B05993-4898-461E-BD8C-DC3A3B13E47C", "2B928374-2ED8-4843-8980-8BD02CCE0ACD", "C0917A74-02D3-4F17-BC2D-2887027FE28D")> _
<System.Runtime.InteropServices.ProgId("DormeNia.TOCWindow")> _
Partial Public Class TOCWindow
    Implements ESRI.ArcGIS.Framework.IDockableWindowDef

End Class
