' Stands in for the host's font map collection (Output IFontMapCollection): the font maps of an exporter.
Namespace ESRI.ArcGIS.Output

    <Serializable>
    Public Class FontMapCollection
        Implements IFontMapCollection

        Private ReadOnly m_maps As New List(Of IFontMap2)

        Public Sub Add(fontMap As IFontMap2) Implements IFontMapCollection.Add
            m_maps.Add(fontMap)
        End Sub
    End Class

End Namespace
