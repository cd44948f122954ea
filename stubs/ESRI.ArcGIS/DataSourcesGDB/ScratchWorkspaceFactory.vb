' Stands in for the host's ScratchWorkspaceFactory coclass (DataSourcesGDB): one scratch workspace per process whose
' tables are held in memory.

Namespace ESRI.ArcGIS.DataSourcesGDB

    Public Class ScratchWorkspaceFactory
        Implements IScratchWorkspaceFactory2

        Private Shared ReadOnly s_default As New ScratchWorkspace()

        Public ReadOnly Property DefaultScratchWorkspace As IWorkspace Implements IScratchWorkspaceFactory2.DefaultScratchWorkspace
            Get
                Return s_default
            End Get
        End Property
    End Class

    Public Class ScratchWorkspace
        Implements IWorkspace, IFeatureWorkspace

        Private ReadOnly m_tables As New List(Of MemoryTable)

        Public ReadOnly Property PathName As String Implements IWorkspace.PathName
            Get
                ' Empty in this stub, whose tables live only in memory, unlike the host's scratch
                ' workspace, which has a path on disk.
                Return ""
            End Get
        End Property

        Public ReadOnly Property Datasets(datasetType As esriDatasetType) As IEnumDataset Implements IWorkspace.Datasets
            Get
                Return New EnumDataset(If(datasetType = esriDatasetType.esriDTTable, m_tables.Cast(Of IDataset)(), Enumerable.Empty(Of IDataset)()))
            End Get
        End Property

        Public Function CreateTable(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, ConfigKeyword As String) As ITable Implements IFeatureWorkspace.CreateTable
            If m_tables.Any(Function(t) String.Equals(t.Name, Name, StringComparison.OrdinalIgnoreCase)) Then Throw New COMException("Table already exists: " & Name, &H80040352)
            Dim table As New MemoryTable(Name, Fields, Me)
            m_tables.Add(table)
            Return table
        End Function

        Public Function OpenTable(Name As String) As ITable Implements IFeatureWorkspace.OpenTable
            Dim table = m_tables.FirstOrDefault(Function(t) String.Equals(t.Name, Name, StringComparison.OrdinalIgnoreCase))
            If table Is Nothing Then Throw New COMException("Table not found: " & Name, &H80040351)
            Return table
        End Function

        ''' <summary>The scratch workspace holds tables only.</summary>
        Public Function OpenFeatureClass(Name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            Throw New COMException("Feature class not found: " & Name, &H80040351)
        End Function

        Public Function OpenFeatureDataset(Name As String) As IFeatureDataset Implements IFeatureWorkspace.OpenFeatureDataset
            Throw New COMException("Feature dataset not found: " & Name, &H80040351)
        End Function

        Public Function CreateFeatureClass(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, FeatureType As esriFeatureType, ShapeFieldName As String, ConfigKeyword As String) As IFeatureClass Implements IFeatureWorkspace.CreateFeatureClass
            ' Always fails in this stub, unlike the host's scratch workspace, a geodatabase in
            ' which feature classes can be created as well as tables.
            Throw New COMException("The scratch workspace holds tables only: " & Name, &H80040219)
        End Function

        Friend Sub Remove(table As MemoryTable)
            m_tables.Remove(table)
        End Sub
    End Class

End Namespace
