Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports System.Windows.Forms.TreeNode
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Common
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports SelteVia
Imports BriteZa
Imports FENDEVEXTemplateLayouts
Imports FENDEVEXBookLayouts
Imports FENDEVEXMapSeries
Imports ElveVex
Imports FENDEVEXLocator
Imports FENDEVEXKey
Imports FENDEVEXSeriesText
Imports FENDEVEXGeoText
Imports EvnoLor
Imports FENDEVEXPageIndex
Imports FENDEVEXDynamicLegend
Imports FENDEVEXThemeIndex
Imports FENDEVEXAnchor
Imports FENDEVEXDetailFrame
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI.IMxApplicationResources
Imports System.Windows.Forms.MessageBox
Imports FENDEVEXExceptionHandler

''' <summary>
''' COM clients can create this window by this ProgId as well as by ClassId, so renaming it breaks
''' them just as a changed GUID would. ComClass builds its COM interfaces from the three constants
''' below.
''' </summary>
<ProgId("DormeNia.TOCWindow")> _
<ComClass(TOCWindow.ClassId, TOCWindow.InterfaceId, TOCWindow.EventsId)> _
Public Class TOCWindow
    Implements IDockableWindowDef

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
	Public Const ClassId As String = "F5B05993-4898-461E-BD8C-DC3A3B13E47C"
	''' <summary>
	''' Identifies the class interface that ComClass generates from the public members.
	''' </summary>
	Public Const InterfaceId As String = "2B928374-2ED8-4843-8980-8BD02CCE0ACD"
	''' <summary>
	''' Identifies the source interface for events the class raises.
	''' </summary>
	Public Const EventsId As String = "C0917A74-02D3-4F17-BC2D-2887027FE28D"
#End Region

End Class
