' Stands in for the host's printers and paper (Output): the application's current printer with its paper size in inches.
' The printer is a device: StartPrinting opens a white sheet of the pixel bounds at the printer's resolution and answers
' its device context (see DeviceContexts), which IActiveView.Output draws into; FinishPrinting ends the job: into the
' file PrintToFile names when it names one, else as a spool file named after SpoolFileName in the spool folder
' (Printer.SpoolFolder: the environment variable ARCMAP_SPOOL, else "ArcMap Spool" in the temp folder; a second job of
' the same name gets " (2)", and so on). The Windows printer (EmfPrinter) writes each sheet as a PNG picture.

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
    Public MustInherit Class Printer
        Implements IPrinter

        Private m_paper As IPaper = New Paper()
        Private m_fileName As String = ""
        Private m_spoolFileName As String = ""
        Private m_printToFile As String = ""
        Private m_resolution As Short = 300
        <NonSerialized> Private m_sheet As PageBitmap

        ''' <summary>The folder the jobs are spooled into: ARCMAP_SPOOL, else "ArcMap Spool" in the temp folder.</summary>
        Public Shared ReadOnly Property SpoolFolder As String
            Get
                Dim folder = Environment.GetEnvironmentVariable("ARCMAP_SPOOL")
                Return If(String.IsNullOrEmpty(folder), IO.Path.Combine(IO.Path.GetTempPath(), "ArcMap Spool"), folder)
            End Get
        End Property

        Public Property Paper As IPaper Implements IPrinter.Paper
            Get
                Return m_paper
            End Get
            Set(value As IPaper)
                m_paper = value
            End Set
        End Property

        Public MustOverride ReadOnly Property DriverName As String Implements IPrinter.DriverName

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

        ''' <summary>Starts a job: a white sheet of the pixel bounds at the resolution; answers its device context.</summary>
        Public Function StartPrinting(pixelBounds As IEnvelope, hDcPrinter As Integer) As Integer Implements IPrinter.StartPrinting
            m_sheet?.Dispose()
            m_sheet = New PageBitmap(pixelBounds, m_resolution)
            Return m_sheet.hDC
        End Function

        ''' <summary>Ends the job: the sheet goes to the print file or into the spool folder.</summary>
        Public Sub FinishPrinting() Implements IPrinter.FinishPrinting
            If m_sheet Is Nothing Then Throw New InvalidOperationException("StartPrinting was not called.")
            Try
                m_sheet.EndDrawing()
                PageFormats.WriteImage(m_sheet.Bitmap, If(m_printToFile <> "", m_printToFile, NextSpoolFile()), Imaging.ImageFormat.Png)
            Finally
                m_sheet.Dispose()
                m_sheet = Nothing
            End Try
        End Sub

        Private Function NextSpoolFile() As String
            Dim folder = SpoolFolder
            Directory.CreateDirectory(folder)
            Dim name = String.Concat(If(m_spoolFileName = "", "Untitled", m_spoolFileName).Select(Function(c) If(IO.Path.GetInvalidFileNameChars().Contains(c), "_"c, c)))
            Dim file = IO.Path.Combine(folder, name & ".png")
            Dim n = 2
            While IO.File.Exists(file)
                file = IO.Path.Combine(folder, name & " (" & n & ").png")
                n += 1
            End While
            Return file
        End Function

        ''' <summary>The paper's size in inches as it lies.</summary>
        Public Sub QueryPaperSize(ByRef Width As Double, ByRef Height As Double) Implements IPrinter.QueryPaperSize
            m_paper.QueryPaperSize(Width, Height)
        End Sub
    End Class

    ''' <summary>The Windows printer: each sheet a PNG picture.</summary>
    <Serializable>
    Public Class EmfPrinter
        Inherits Printer
        Implements IEmfPrinter

        Public Overrides ReadOnly Property DriverName As String
            Get
                Return "Windows Printer"
            End Get
        End Property
    End Class

End Namespace
