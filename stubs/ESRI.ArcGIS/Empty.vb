Namespace ESRI.ArcGIS.esriSystem
End Namespace
