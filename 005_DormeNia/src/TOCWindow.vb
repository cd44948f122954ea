Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports System.Runtime.InteropServices
Imports ElveVex.MLCTOCLayers
Imports FENDEVEXLocator.FENDEVEXLocators
Imports FENDEVEXKey.FENDEVEXKeys
Imports FENDEVEXSeriesText.FENDEVEXSeriesTexts
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports EvnoLor.EvnoLores
Imports FENDEVEXPageIndex.FENDEVEXPageIndexes
Imports ESRI.ArcGIS.Editor
Imports FENDEVEXGeoText.FENDEVEXGeoTexts
Imports FENDEVEXDynamicLegend.FENDEVEXDynamicLegends
Imports FENDEVEXAnchor.FENDEVEXAnchors
Imports FENDEVEXDetailFrame.FENDEVEXDetailFrames
Imports FENDEVEXMages.FENDEVEXMapSeries
Imports FENDEVEXBooks.FENDEVEXBookLayouts

<System.Runtime.InteropServices.ProgId("DormeNia.TOCWindow")> _
<ComClass("F5B05993-4898-461E-BD8C-DC3A3B13E47C", "2B928374-2ED8-4843-8980-8BD02CCE0ACD", "C0917A74-02D3-4F17-BC2D-2887027FE28D")> _
Partial Public Class TOCWindow
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IDockableWindowDef

End Class
