' Stands in for the host's ESRI.ArcGIS.ArcMapUI interfaces: the map document, the ArcMap application and document events.
Namespace ESRI.ArcGIS.ArcMapUI

    Public Interface IContentsView
        ReadOnly Property Name As String
        Sub Refresh(item As Object)
    End Interface

    Public Interface IMxDocument
        Property PageLayout As IPageLayout
        Property FocusMap As IMap
        ReadOnly Property Maps As IMaps
        Property ActiveView As IActiveView
        ReadOnly Property ActivatedView As IActiveView
        Property CurrentContentsView As IContentsView
        ReadOnly Property SelectedLayer As ILayer
        Sub UpdateContents()
    End Interface

    Public Interface IMxApplication
        Property Printer As IPrinter
    End Interface

    Public Interface IMxApplication2
        Property PauseDrawing As Boolean
    End Interface

    Public Interface IDocumentEvents_Event
        Event NewDocument()
        Event OpenDocument()
        Event CloseDocument()
        Event ActiveViewChanged()
        Event MapsChanged()
    End Interface

End Namespace
