' The host's command items: each command is created once by its ProgID and given the application (OnCreate);
' ICommandBars.Find hands out the item, whose Execute runs the command's OnClick.
Public Class CommandItem
    Implements ICommandItem

    Private ReadOnly m_progId As String
    Private ReadOnly m_command As ICommand
    Private ReadOnly m_onExecute As Action
    Private m_caption As String
    Private m_message As String = ""
    Private m_tooltip As String = ""

    Public Sub New(progId As String, command As ICommand, Optional caption As String = Nothing, Optional onExecute As Action = Nothing)
        m_progId = progId : m_command = command : m_caption = caption : m_onExecute = onExecute
    End Sub

    Public ReadOnly Property ProgId As String
        Get
            Return m_progId
        End Get
    End Property

    Public ReadOnly Property Command As Object Implements ICommandItem.Command
        Get
            Return m_command
        End Get
    End Property

    Public Sub Execute() Implements ICommandItem.Execute
        If m_command IsNot Nothing Then m_command.OnClick() Else m_onExecute?.Invoke()
    End Sub

    Public Property Caption As String Implements ICommandItem.Caption
        Get
            If m_caption IsNot Nothing Then Return m_caption
            Try
                Return If(m_command?.Caption, m_progId)
            Catch ex As Exception
                Return m_progId
            End Try
        End Get
        Set(value As String)
            m_caption = value
        End Set
    End Property

    Public ReadOnly Property Enabled As Boolean Implements ICommandItem.Enabled
        Get
            Try
                Return m_command Is Nothing OrElse m_command.Enabled
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property Checked As Boolean Implements ICommandItem.Checked
        Get
            Try
                Return m_command IsNot Nothing AndAlso m_command.Checked
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property Name As String Implements ICommandItem.Name
        Get
            Return If(m_command?.Name, m_progId)
        End Get
    End Property

    Public ReadOnly Property Category As String Implements ICommandItem.Category
        Get
            Return If(m_command?.Category, "")
        End Get
    End Property

    Public Property Message As String Implements ICommandItem.Message
        Get
            Return If(m_command?.Message, m_message)
        End Get
        Set(value As String)
            m_message = value
        End Set
    End Property

    Public Property Tooltip As String Implements ICommandItem.Tooltip
        Get
            Return If(m_command?.Tooltip, m_tooltip)
        End Get
        Set(value As String)
            m_tooltip = value
        End Set
    End Property

    Public ReadOnly Property ID As UID Implements ICommandItem.ID
        Get
            Return New UID() With {.Value = m_progId}
        End Get
    End Property
End Class

Public Class CommandBars
    Implements ICommandBars

    ''' <summary>The host's Select Elements tool, which the product makes the current tool.</summary>
    Public Const SelectElementsTool As String = "{C22579D1-BC17-11D0-8667-0000F8751720}"

    Private ReadOnly m_app As MxApplication
    Private ReadOnly m_items As New Dictionary(Of String, CommandItem)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(app As MxApplication)
        m_app = app
        m_items(SelectElementsTool) = New CommandItem(SelectElementsTool, Nothing, "Select Elements", Sub() m_app.CurrentTool = m_items(SelectElementsTool))
    End Sub

    ''' <summary>The item of a ProgID or "{guid}" (a UID, or its value as a string); Nothing when no class has it.</summary>
    Public Function Find(identifier As Object, Optional noRecurse As Boolean = False, Optional noCreate As Boolean = False) As ICommandItem Implements ICommandBars.Find
        ' noRecurse and noCreate are ignored in this stub: a command found by its ID is always
        ' created on first lookup, unlike ArcMap, where noCreate set to True returns only command
        ' items already created.
        Dim id = If(TypeOf identifier Is IUID, CStr(CType(identifier, IUID).Value), CStr(identifier))
        Return Item(id)
    End Function

    ''' <summary>The command item for the ID, creating the command and calling OnCreate(application) the first time.</summary>
    Public Function Item(id As String) As CommandItem
        If m_items.ContainsKey(id) Then Return m_items(id)
        Dim t = Components.FindType(id)
        If t Is Nothing OrElse Not GetType(ICommand).IsAssignableFrom(t) Then Return Nothing
        Dim ci = m_items.Values.FirstOrDefault(Function(c) c.Command IsNot Nothing AndAlso c.Command.GetType() Is t)
        If ci Is Nothing Then
            Dim command = CType(Activator.CreateInstance(t), ICommand)
            command.OnCreate(m_app)
            ci = New CommandItem(Components.ProgIdOf(t), command)
        End If
        m_items(id) = ci
        Return ci
    End Function
End Class
