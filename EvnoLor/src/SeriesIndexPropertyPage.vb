#Region "Imports"

Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriCatalogUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.ADF
Imports FENDEVEXMapSeries.FENDEVEXMapSeriesAddIn
Imports FENDEVEXBookLayouts
Imports DormeNia
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports LorlaVan
Imports LorlaVan.LorlaVan
Imports System.Math
Imports System.Drawing

#End Region

<ComClass("5845713D-C629-4FCA-A45C-78FED89BB1D4", "B0696CB5-D2B7-415D-9F61-572125DAD523", "D7A71B79-A02D-4C0C-A182-C86B07094EBA"), ProgId("EvnoLor.SeriesIndexPropertyPage")> _
Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

End Class
