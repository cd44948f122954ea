' Stands in for the host's printer and paper (Output): the application's current printer with its paper size in inches.
' Plain and minimal: the printer keeps its spool name, print-to-file name and resolution; it has no device to print on
' (StartPrinting answers no device context) and prints nothing.
Namespace ESRI.ArcGIS.Output

    <Serializable>
    Public Class Paper
        Implements IPaper

        Private m_name As String = "Default Printer"
        Private m_orientation As Short = 1
        Private m_width As Double = 8.5, m_height As Double = 11

        Public Property PrinterName As String Implements IPaper.PrinterName
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        ''' <summary>1 portrait, 2 landscape.</summary>
        Public Property Orientation As Short Implements IPaper.Orientation
            Get
                Return m_orientation
            End Get
            Set(value As Short)
                m_orientation = value
            End Set
        End Property

        ''' <summary>The paper's size in inches as it lies (landscape swaps width and height).</summary>
        Public Sub QueryPaperSize(ByRef Width As Double, ByRef Height As Double) Implements IPaper.QueryPaperSize
            If m_orientation = 2 Then Width = m_height : Height = m_width Else Width = m_width : Height = m_height
        End Sub

        Public Sub PutPaperSize(Width As Double, Height As Double) Implements IPaper.PutPaperSize
            m_width = Width : m_height = Height
        End Sub
    End Class

    <Serializable>
    Public Class Printer
        Implements IPrinter

        Private m_paper As IPaper = New Paper()
        Private m_fileName As String = ""
        Private m_spoolFileName As String = ""
        Private m_printToFile As String = ""
        Private m_resolution As Short = 300

        Public Property Paper As IPaper Implements IPrinter.Paper
            Get
                Return m_paper
            End Get
            Set(value As IPaper)
                m_paper = value
            End Set
        End Property

        Public ReadOnly Property DriverName As String Implements IPrinter.DriverName
            Get
                Return "Windows Printer"
            End Get
        End Property

        Public Property FileName As String Implements IPrinter.FileName
            Get
                Return m_fileName
            End Get
            Set(value As String)
                m_fileName = value
            End Set
        End Property

        ''' <summary>The job's name in the print queue.</summary>
        Public Property SpoolFileName As String Implements IPrinter.SpoolFileName
            Get
                Return m_spoolFileName
            End Get
            Set(value As String)
                m_spoolFileName = value
            End Set
        End Property

        ''' <summary>The file the job goes to instead of the printer ("" for the printer).</summary>
        Public Property PrintToFile As String Implements IPrinter.PrintToFile
            Get
                Return m_printToFile
            End Get
            Set(value As String)
                m_printToFile = value
            End Set
        End Property

        ''' <summary>Dots per inch.</summary>
        Public Property Resolution As Short Implements IPrinter.Resolution
            Get
                Return m_resolution
            End Get
            Set(value As Short)
                m_resolution = value
            End Set
        End Property

        ''' <summary>No device context: 0.</summary>
        Public Function StartPrinting(pixelBounds As IEnvelope, hDcPrinter As Integer) As Integer Implements IPrinter.StartPrinting
            Return 0
        End Function

        Public Sub FinishPrinting() Implements IPrinter.FinishPrinting
        End Sub

        ''' <summary>The paper's size in inches as it lies.</summary>
        Public Sub QueryPaperSize(ByRef Width As Double, ByRef Height As Double) Implements IPrinter.QueryPaperSize
            m_paper.QueryPaperSize(Width, Height)
        End Sub
    End Class

End Namespace
