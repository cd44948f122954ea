' Stands in for the host's shapefile feature class and dBASE table (Geodatabase IFeatureClass / ITable):
' the records are read with NetTopologySuite.IO.Esri.Shapefile; where clauses go through DataTable.Select.
' Only the data-source path is serialized; the data are read again after deserialization (when the file is still there).

Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class FeatureClass
        Implements IFeatureClass, ITable, IDataset, IGeoDataset

        Private ReadOnly m_path As String
        Private ReadOnly m_workspace As IWorkspace
        <NonSerialized> Private m_fields As Fields
        <NonSerialized> Private m_rows As List(Of Feature)
        <NonSerialized> Private m_table As DataTable
        <NonSerialized> Private m_shapeType As esriGeometryType

        ''' <summary>Opens a shapefile (.shp) or a dBASE table (.dbf) by its full path.</summary>
        Public Sub New(path As String, workspace As IWorkspace)
            m_path = path : m_workspace = workspace
            Load()
        End Sub

        ''' <summary>The data-source file this class reads.</summary>
        Public ReadOnly Property Path As String
            Get
                Return m_path
            End Get
        End Property

        ''' <summary>Whether the data-source file is gone (the host's form of its path matched without case).</summary>
        Friend ReadOnly Property Missing As Boolean
            Get
                Return Not IO.File.Exists(HostFiles.Resolve(m_path))
            End Get
        End Property

        <OnDeserialized>
        Private Sub Reopen(context As StreamingContext)
            If Not Missing Then Load()
        End Sub

        Private Sub Load()
            m_fields = New Fields()
            m_rows = New List(Of Feature)
            m_table = New DataTable()
            m_fields.Add(New Field("FID", esriFieldType.esriFieldTypeOID, 4))
            m_table.Columns.Add("FID", GetType(Integer))
            Dim isShape = IO.Path.GetExtension(m_path).Equals(".shp", StringComparison.OrdinalIgnoreCase)
            If isShape Then
                m_fields.Add(New Field("Shape", esriFieldType.esriFieldTypeGeometry))
                m_table.Columns.Add("Shape", GetType(Object))
                Using shp = IO.File.OpenRead(HostFiles.Resolve(m_path)), dbf = IO.File.OpenRead(Companion(".dbf")),
                      reader = Shapefile.OpenRead(shp, dbf, New ShapefileReaderOptions With {.Encoding = CodePage()})
                    m_shapeType = ShapeTypeOf(reader.ShapeType)
                    AddColumns(reader.Fields)
                    Dim oid = 0
                    While reader.Read()
                        Dim shape = GeometryBase.FromNts(reader.Geometry, m_shapeType)
                        AddRow(oid, shape, reader.Fields)
                        oid += 1
                    End While
                End Using
            Else
                m_shapeType = esriGeometryType.esriGeometryNull
                Using dbf = IO.File.OpenRead(HostFiles.Resolve(m_path)), reader As New DbfReader(dbf, CodePage())
                    AddColumns(reader.Fields)
                    Dim oid = 0
                    While reader.Read()
                        AddRow(oid, Nothing, reader.Fields)
                        oid += 1
                    End While
                End Using
            End If
        End Sub

        ''' <summary>A companion file of the data source (.dbf, .cpg), whatever the case of its name and extension.</summary>
        Private Function Companion(extension As String) As String
            Return HostFiles.Resolve(IO.Path.ChangeExtension(m_path, extension))
        End Function

        ''' <summary>The encoding a .cpg file names (a name or a code page), else Nothing: the dBASE header's.</summary>
        Private Function CodePage() As Text.Encoding
            Dim cpg = Companion(".cpg")
            If Not IO.File.Exists(cpg) Then Return Nothing
            Dim name = IO.File.ReadAllText(cpg).Trim()
            Try
                Return If(IsNumeric(name), Text.Encoding.GetEncoding(CInt(name)), Text.Encoding.GetEncoding(name))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Shared Function ShapeTypeOf(t As ShapeType) As esriGeometryType
            If t.IsPoint() Then Return esriGeometryType.esriGeometryPoint
            If t.IsMultiPoint() Then Return esriGeometryType.esriGeometryMultipoint
            If t.IsPolyLine() Then Return esriGeometryType.esriGeometryPolyline
            If t.IsPolygon() Then Return esriGeometryType.esriGeometryPolygon
            Return esriGeometryType.esriGeometryNull
        End Function

        Private Sub AddColumns(dbfFields As IEnumerable(Of NetTopologySuite.IO.Esri.Dbf.Fields.DbfField))
            For Each f In dbfFields
                Dim type As esriFieldType, clr As Type
                Select Case f.FieldType
                    Case DbfType.Numeric, DbfType.Float
                        If f.NumericScale > 0 OrElse f.FieldType = DbfType.Float Then
                            type = esriFieldType.esriFieldTypeDouble : clr = GetType(Double)
                        ElseIf f.Length <= 4 Then
                            type = esriFieldType.esriFieldTypeSmallInteger : clr = GetType(Short)
                        ElseIf f.Length <= 9 Then
                            type = esriFieldType.esriFieldTypeInteger : clr = GetType(Integer)
                        Else
                            type = esriFieldType.esriFieldTypeDouble : clr = GetType(Double)
                        End If
                    Case DbfType.Date
                        type = esriFieldType.esriFieldTypeDate : clr = GetType(Date)
                    Case Else
                        type = esriFieldType.esriFieldTypeString : clr = GetType(String)
                End Select
                m_fields.Add(New Field(f.Name, type, f.Length, f.Length, f.NumericScale))
                m_table.Columns.Add(f.Name, clr)
            Next
        End Sub

        Private Sub AddRow(oid As Integer, shape As IGeometry, dbfFields As IEnumerable(Of NetTopologySuite.IO.Esri.Dbf.Fields.DbfField))
            Dim values As New List(Of Object) From {oid}
            If shape IsNot Nothing OrElse m_shapeType <> esriGeometryType.esriGeometryNull Then values.Add(shape)
            For Each f In dbfFields
                Dim col = m_table.Columns(values.Count)
                Dim v = f.Value
                If v Is Nothing OrElse (TypeOf v Is String AndAlso col.DataType IsNot GetType(String) AndAlso CStr(v).Trim() = "") Then
                    values.Add(DBNull.Value)
                Else
                    values.Add(Convert.ChangeType(v, col.DataType, Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            m_table.Rows.Add(values.ToArray())
            m_rows.Add(New Feature(Me, values.ToArray()))
        End Sub

        ''' <summary>The rows that pass the filter: its where clause through DataTable.Select, then its spatial relation.</summary>
        Private Function Query(filter As IQueryFilter) As List(Of Feature)
            ' SubFields is ignored, so every row comes back with all of its fields, whereas
            ' ArcObjects fetches only the fields listed there.
            Dim rows = m_rows
            If filter IsNot Nothing AndAlso filter.WhereClause.Trim() <> "" Then
                ' Only double-quoted names are rewritten, into bracketed column names; the rest of
                ' the clause must be valid DataTable expression syntax rather than the SQL that
                ' ArcObjects accepts for shapefiles, or Select throws.
                Dim where = Text.RegularExpressions.Regex.Replace(filter.WhereClause, """([^""]+)""", "[$1]")
                rows = m_table.Select(where).Select(Function(r) m_rows(CInt(r("FID")))).ToList()
            End If
            Dim sf = TryCast(filter, SpatialFilter)
            If sf IsNot Nothing Then rows = rows.Where(Function(r) sf.Passes(r.Shape)).ToList()
            Return rows
        End Function

        Public ReadOnly Property Fields As IFields Implements IClass.Fields
            Get
                Return m_fields
            End Get
        End Property

        Public Function FindField(name As String) As Integer Implements IClass.FindField
            Return m_fields.FindField(name)
        End Function

        Public ReadOnly Property HasOID As Boolean Implements IClass.HasOID
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property OIDFieldName As String Implements IClass.OIDFieldName
            Get
                Return "FID"
            End Get
        End Property

        Public ReadOnly Property AliasName As String Implements IObjectClass.AliasName
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureClass.ShapeType
            Get
                Return m_shapeType
            End Get
        End Property

        Public ReadOnly Property ShapeFieldName As String Implements IFeatureClass.ShapeFieldName
            Get
                Return If(m_shapeType = esriGeometryType.esriGeometryNull, "", "Shape")
            End Get
        End Property

        Public Function FeatureCount(QueryFilter As IQueryFilter) As Integer Implements IFeatureClass.FeatureCount
            Return Query(QueryFilter).Count
        End Function

        ''' <summary>
        ''' Recycling is ignored. Each call hands out the stored Feature objects themselves, so
        ''' GetFeature and every search return the same object for the same FID. In ArcObjects, a
        ''' recycling cursor instead reuses one row object from fetch to fetch.
        ''' </summary>
        Public Function Search(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            Return New RowCursor(Query(filter), m_fields)
        End Function

        Public Function GetFeature(ID As Integer) As IFeature Implements IFeatureClass.GetFeature
            If ID < 0 OrElse ID >= m_rows.Count Then Throw New COMException("No feature with ID " & ID, &H80040952)
            Return m_rows(ID)
        End Function

        Public Function RowCount(QueryFilter As IQueryFilter) As Integer Implements ITable.RowCount
            Return Query(QueryFilter).Count
        End Function

        Public Function SearchRows(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor Implements ITable.Search
            Return New RowCursor(Query(QueryFilter), m_fields)
        End Function

        Public Function GetRow(OID As Integer) As IRow Implements ITable.GetRow
            Return GetFeature(OID)
        End Function

        ''' <summary>Shapefiles are in no feature dataset.</summary>
        Public ReadOnly Property FeatureDataset As IFeatureDataset Implements IFeatureClass.FeatureDataset
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Shapefiles and dBASE tables are only read here.</summary>
        Public Function Insert(useBuffering As Boolean) As ICursor Implements ITable.Insert
            ' This throws on every call, whereas ArcObjects opens insert cursors and row buffers
            ' on shapefiles and dBASE tables.
            Throw New COMException("The table is read-only: " & m_path, &H80040219)
        End Function

        Public Function CreateRowBuffer() As IRowBuffer Implements ITable.CreateRowBuffer
            Throw New COMException("The table is read-only: " & m_path, &H80040219)
        End Function

        ''' <summary>Deletes the files of the shapefile or dBASE table.</summary>
        Public Sub Delete() Implements IDataset.Delete
            For Each ext In {".shp", ".shx", ".dbf", ".prj", ".cpg"}
                IO.File.Delete(IO.Path.ChangeExtension(m_path, ext))
            Next
        End Sub

        Public ReadOnly Property Name As String Implements IDataset.Name
            Get
                Return IO.Path.GetFileNameWithoutExtension(m_path)
            End Get
        End Property

        Public ReadOnly Property BrowseName As String Implements IDataset.BrowseName
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
            Get
                Return m_workspace
            End Get
        End Property

        Public ReadOnly Property Extent As IEnvelope Implements IGeoDataset.Extent
            Get
                Dim e As New Envelope()
                For Each r In m_rows
                    If r.Shape IsNot Nothing AndAlso Not r.Shape.IsEmpty Then e.Union(r.Shape.Envelope)
                Next
                Return e
            End Get
        End Property

        Public ReadOnly Property SpatialReference As ISpatialReference Implements IGeoDataset.SpatialReference
            Get
                ' This is always Nothing, even when a .prj lies beside the shapefile. ArcObjects
                ' reads that file, and reports an unknown coordinate system when there is none.
                Return Nothing
            End Get
        End Property
    End Class

End Namespace
