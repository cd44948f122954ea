' Stands in for the host's RasterDatasetName coclass (Geodatabase IDatasetName / esriSystem IName): a raster dataset's
' name in its workspace, and the name string set on it (empty unless set). There are no raster data here, so it cannot
' be opened.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class RasterDatasetName
        Implements IDatasetName, IName

        Private m_name As String = ""
        Private m_workspaceName As IWorkspaceName
        Private m_nameString As String = ""

        Public Property Name As String Implements IDatasetName.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = If(value, "")
            End Set
        End Property

        Public Property WorkspaceName As IWorkspaceName Implements IDatasetName.WorkspaceName
            Get
                Return m_workspaceName
            End Get
            Set(value As IWorkspaceName)
                m_workspaceName = value
            End Set
        End Property

        ''' <summary>As set: WORKSPACE=folder;RASTERDATASET=name, which also sets the workspace folder and the name.</summary>
        Public Property NameString As String Implements IName.NameString
            Get
                Return m_nameString
            End Get
            Set(value As String)
                m_nameString = If(value, "")
                For Each part In If(value, "").Split(";"c)
                    Dim kv = part.Split({"="c}, 2)
                    If kv.Length < 2 Then Continue For
                    If kv(0).Trim().Equals("RASTERDATASET", StringComparison.OrdinalIgnoreCase) Then m_name = kv(1)
                    If kv(0).Trim().Equals("WORKSPACE", StringComparison.OrdinalIgnoreCase) Then
                        If m_workspaceName Is Nothing Then m_workspaceName = New WorkspaceName()
                        m_workspaceName.PathName = kv(1)
                    End If
                Next
            End Set
        End Property

        Public Function Open() As Object Implements IName.Open
            Throw New COMException("Raster datasets cannot be opened here: " & NameString, &H80040351)
        End Function
    End Class

    <Serializable>
    Public Class RasterDatasetNameClass
        Inherits RasterDatasetName
    End Class

End Namespace
