' Stands in for the host's map grids (Carto IMapGrids on MapFrame, IMapGrid, IIndexGrid, IndexGrid): a frame's
' grids, and an index grid of columns and rows with their labels (A, B, C... across and 1, 2, 3... down).
Namespace ESRI.ArcGIS.Carto

    Public Interface IMapGrid
        Property Visible As Boolean
    End Interface

    Public Interface IIndexGrid
        Inherits IMapGrid
        Property ColumnCount As Integer
        Property RowCount As Integer
        ''' <summary>
        ''' These labels are read-only in this stub and always worked out from the index;
        ''' ArcObjects' IIndexGrid also lets XLabel and YLabel be set to other labels.
        ''' </summary>
        ReadOnly Property XLabel(index As Integer) As String
        ReadOnly Property YLabel(index As Integer) As String
    End Interface

    Public Interface IMapGrids
        ReadOnly Property MapGridCount As Integer
        ReadOnly Property MapGrid(index As Integer) As IMapGrid
        Sub AddMapGrid(MapGrid As IMapGrid)
    End Interface

    <Serializable>
    Public Class IndexGrid
        Implements IIndexGrid

        Private m_visible As Boolean = True
        Private m_columns, m_rows As Integer

        Public Property Visible As Boolean Implements IMapGrid.Visible
            Get
                Return m_visible
            End Get
            Set(value As Boolean)
                m_visible = value
            End Set
        End Property

        Public Property ColumnCount As Integer Implements IIndexGrid.ColumnCount
            Get
                Return m_columns
            End Get
            Set(value As Integer)
                m_columns = value
            End Set
        End Property

        Public Property RowCount As Integer Implements IIndexGrid.RowCount
            Get
                Return m_rows
            End Get
            Set(value As Integer)
                m_rows = value
            End Set
        End Property

        ''' <summary>The label of a column (0-based).</summary>
        Public ReadOnly Property XLabel(index As Integer) As String Implements IIndexGrid.XLabel
            Get
                CheckIndex(index, m_columns)
                Dim s = "", n = index + 1
                While n > 0
                    s = ChrW(AscW("A"c) + (n - 1) Mod 26) & s
                    n = (n - 1) \ 26
                End While
                Return s
            End Get
        End Property

        ''' <summary>The label of a row (0-based).</summary>
        Public ReadOnly Property YLabel(index As Integer) As String Implements IIndexGrid.YLabel
            Get
                CheckIndex(index, m_rows)
                Return CStr(index + 1)
            End Get
        End Property

        Private Shared Sub CheckIndex(index As Integer, count As Integer)
            If index < 0 OrElse index >= count Then Throw New COMException("Grid index out of range: " & index, &H80070057)
        End Sub
    End Class

    Partial Public Class MapFrame
        Implements IMapGrids

        Private ReadOnly m_grids As New List(Of IMapGrid)

        Public ReadOnly Property MapGridCount As Integer Implements IMapGrids.MapGridCount
            Get
                Return m_grids.Count
            End Get
        End Property

        Public ReadOnly Property MapGrid(index As Integer) As IMapGrid Implements IMapGrids.MapGrid
            Get
                Return m_grids(index)
            End Get
        End Property

        Public Sub AddMapGrid(MapGrid As IMapGrid) Implements IMapGrids.AddMapGrid
            m_grids.Add(MapGrid)
        End Sub
    End Class

End Namespace
