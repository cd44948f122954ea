' The host program's entry: starts the application (with the document named on the command line) and runs the window.
Public Module Program
    <STAThread>
    Public Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim app = MxApplication.Start(If(args.Length > 0, args(0), ""), True)
        Application.Run(app.MainForm)
    End Sub
End Module
