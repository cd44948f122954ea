' Stands in for the host SDK's BaseCommand (ADF.BaseClasses): the base of a command, which answers ICommand from
' protected fields its subclass sets.
Namespace ESRI.ArcGIS.ADF.BaseClasses

    Public MustInherit Class BaseCommand
        Implements ICommand

        Protected m_caption As String = ""
        Protected m_category As String = ""
        Protected m_message As String = ""
        Protected m_toolTip As String = ""
        Protected m_name As String = ""
        Protected m_bitmap As Bitmap
        Protected m_enabled As Boolean = True
        Protected m_checked As Boolean
        Protected m_helpFile As String = ""
        Protected m_helpID As Integer

        Public MustOverride Sub OnCreate(hook As Object) Implements ICommand.OnCreate
        Public MustOverride Sub OnClick() Implements ICommand.OnClick

        ''' <summary>The bitmap's GDI handle, or 0 when there is none or the platform gives none.</summary>
        Public Overridable ReadOnly Property Bitmap As Integer Implements ICommand.Bitmap
            Get
                If m_bitmap Is Nothing Then Return 0
                Try
                    Return m_bitmap.GetHbitmap().ToInt32()
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        Public Overridable ReadOnly Property Caption As String Implements ICommand.Caption
            Get
                Return m_caption
            End Get
        End Property

        Public Overridable ReadOnly Property Category As String Implements ICommand.Category
            Get
                Return m_category
            End Get
        End Property

        Public Overridable ReadOnly Property Checked As Boolean Implements ICommand.Checked
            Get
                Return m_checked
            End Get
        End Property

        Public Overridable ReadOnly Property Enabled As Boolean Implements ICommand.Enabled
            Get
                Return m_enabled
            End Get
        End Property

        Public Overridable ReadOnly Property HelpContextID As Integer Implements ICommand.HelpContextID
            Get
                Return m_helpID
            End Get
        End Property

        Public Overridable ReadOnly Property HelpFile As String Implements ICommand.HelpFile
            Get
                Return m_helpFile
            End Get
        End Property

        Public Overridable ReadOnly Property Message As String Implements ICommand.Message
            Get
                Return m_message
            End Get
        End Property

        Public Overridable ReadOnly Property Name As String Implements ICommand.Name
            Get
                Return m_name
            End Get
        End Property

        Public Overridable ReadOnly Property Tooltip As String Implements ICommand.Tooltip
            Get
                Return m_toolTip
            End Get
        End Property
    End Class

End Namespace
