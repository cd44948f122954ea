''' <summary>
''' Edits a property set as rows of name and value, for the element property pages of the series
''' engines. A property holding a property set shows its own properties as rows named
''' "Outer.Inner"; values that are neither text, number, date nor yes/no are shown read-only.
''' </summary>
Public Class PropertySetGrid
    Inherits DataGridView

    ''' <summary>Raised when the user or the Value property changes a value.</summary>
    Public Event PropertiesChanged As EventHandler

    Private m_bFilling As Boolean

    Public Sub New()
        MyBase.New()
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeRows = False
        RowHeadersVisible = False
        SelectionMode = DataGridViewSelectionMode.CellSelect
        AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Columns.Add("PropertyName", "Property")
        Columns.Add("PropertyValue", "Value")
        Columns(0).ReadOnly = True
        Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    ''' <summary>One row per property of the set (and of the sets it holds), in the set's order.</summary>
    Public Sub ShowProperties(ByVal Properties As IPropertySet)
        m_bFilling = True
        Rows.Clear()
        If Not Properties Is Nothing Then AddRows(Properties, "")
        m_bFilling = False
    End Sub

    Private Sub AddRows(ByVal pProperties As IPropertySet, ByVal sPrefix As String)
        Dim vNames As Object = Nothing
        Dim vValues As Object = Nothing
        Dim lRow As Integer

        pProperties.GetAllProperties(vNames, vValues)
        For i As Integer = 0 To pProperties.Count - 1
            If TypeOf vValues(i) Is IPropertySet Then
                AddRows(vValues(i), sPrefix & vNames(i) & ".")
            Else
                lRow = Rows.Add(sPrefix & vNames(i), If(IsEditable(vValues(i)), CStr(vValues(i)), TypeName(vValues(i))))
                Rows(lRow).ReadOnly = Not IsEditable(vValues(i))
            End If
        Next
    End Sub

    Private Shared Function IsEditable(ByVal vValue As Object) As Boolean
        If vValue Is Nothing Then Return False
        Return TypeOf vValue Is String Or TypeOf vValue Is Date Or vValue.GetType().IsPrimitive
    End Function

    ''' <summary>The text of a property's row ("Outer.Inner" inside held sets).</summary>
    Public Property Value(ByVal Name As String) As String
        Get
            Return CStr(FindRow(Name).Cells(1).Value)
        End Get
        Set(ByVal NewValue As String)
            FindRow(Name).Cells(1).Value = NewValue
        End Set
    End Property

    Private Function FindRow(ByVal sName As String) As DataGridViewRow
        For Each pRow As DataGridViewRow In Rows
            If String.Equals(CStr(pRow.Cells(0).Value), sName, StringComparison.OrdinalIgnoreCase) Then Return pRow
        Next
        Throw New ArgumentException("No property " & sName & " in the grid.")
    End Function

    ''' <summary>
    ''' Writes each editable row into the set (of the shape shown), as a value of the type the set
    ''' holds there now; a text that is no such value raises, naming the property.
    ''' </summary>
    Public Sub WriteTo(ByVal Properties As IPropertySet)
        Dim sPath() As String
        Dim pOwner As IPropertySet
        Dim vOld As Object

        EndEdit()
        For Each pRow As DataGridViewRow In Rows
            If pRow.ReadOnly Then Continue For
            sPath = CStr(pRow.Cells(0).Value).Split("."c)
            pOwner = Properties
            For i As Integer = 0 To sPath.Length - 2
                pOwner = pOwner.GetProperty(sPath(i))
            Next
            vOld = pOwner.GetProperty(sPath(sPath.Length - 1))
            pOwner.SetProperty(sPath(sPath.Length - 1), ConvertText(CStr(pRow.Cells(0).Value), CStr(pRow.Cells(1).Value), vOld))
        Next
    End Sub

    Private Shared Function ConvertText(ByVal sName As String, ByVal sText As String, ByVal vOld As Object) As Object
        If vOld Is Nothing Or TypeOf vOld Is String Then Return sText & ""
        Try
            Return Convert.ChangeType(Trim(sText), vOld.GetType())
        Catch ex As Exception
            Throw New FormatException("'" & sText & "' is no value for " & sName & " (" & TypeName(vOld) & ").", ex)
        End Try
    End Function

    Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellValueChanged(e)
        If Not m_bFilling And e.RowIndex >= 0 Then RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
    End Sub

End Class
