' Stands in for the host's legend information (Carto ILegendInfo, ILegendGroup, ILegendClass): the legend groups and
' classes a renderer shows, each class a symbol and its label; and for IFeatureRenderer.SymbolByFeature, which class
' a feature is drawn in.
Namespace ESRI.ArcGIS.Carto

    Partial Public Interface IFeatureRenderer
        Function SymbolByFeature(Feature As IFeature) As ISymbol
    End Interface

    ''' <summary>
    ''' This stub's ILegendInfo has only the group count and the groups; the host's interface also
    ''' has LegendItem and SymbolsAreGraduated.
    ''' </summary>
    Public Interface ILegendInfo
        ReadOnly Property LegendGroupCount As Integer
        ReadOnly Property LegendGroup(index As Integer) As ILegendGroup
    End Interface

    Public Interface ILegendGroup
        ReadOnly Property ClassCount As Integer
        ReadOnly Property [Class](index As Integer) As ILegendClass
    End Interface

    Public Interface ILegendClass
        Property Label As String
        ReadOnly Property Symbol As ISymbol
    End Interface

    ''' <summary>A simple renderer's legend: one group of one class, its label and symbol the renderer's own.</summary>
    Partial Public Class SimpleRenderer
        Implements ILegendInfo

        Public Function SymbolByFeature(Feature As IFeature) As ISymbol Implements IFeatureRenderer.SymbolByFeature
            Return Symbol
        End Function

        Public ReadOnly Property LegendGroupCount As Integer Implements ILegendInfo.LegendGroupCount
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property LegendGroup(index As Integer) As ILegendGroup Implements ILegendInfo.LegendGroup
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return New SimpleLegend(Me)
            End Get
        End Property

        Private Class SimpleLegend
            Implements ILegendGroup, ILegendClass

            Private ReadOnly m_renderer As SimpleRenderer

            Public Sub New(renderer As SimpleRenderer)
                m_renderer = renderer
            End Sub

            Public ReadOnly Property ClassCount As Integer Implements ILegendGroup.ClassCount
                Get
                    Return 1
                End Get
            End Property

            Public ReadOnly Property [Class](index As Integer) As ILegendClass Implements ILegendGroup.Class
                Get
                    If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                    Return Me
                End Get
            End Property

            Public Property Label As String Implements ILegendClass.Label
                Get
                    Return m_renderer.Label
                End Get
                Set(value As String)
                    m_renderer.Label = value
                End Set
            End Property

            Public ReadOnly Property Symbol As ISymbol Implements ILegendClass.Symbol
                Get
                    Return m_renderer.Symbol
                End Get
            End Property
        End Class
    End Class

End Namespace
