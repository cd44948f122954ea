' Stands in for the host's AppRef coclass (ProgID esriFramework.AppRef): every instance is the running application.
Namespace ESRI.ArcGIS.Framework

    <ProgId("esriFramework.AppRef")>
    Public Class AppRef
        Implements IApplication, IMxApplication, IMxApplication2

        ''' <summary>The running application; the host sets it at start.</summary>
        Public Shared Property Running As IApplication

        Private Shared ReadOnly Property App As IApplication
            Get
                ' ArcObjects creates AppRef only inside a running application, whereas here every
                ' member throws this COMException until the host sets Running; each call reads
                ' Running again, so instances made earlier follow a later change.
                If Running Is Nothing Then Throw New COMException("The application is not running", &H80004005)
                Return Running
            End Get
        End Property

        Public ReadOnly Property Document As IDocument Implements IApplication.Document
            Get
                Return App.Document
            End Get
        End Property

        Public ReadOnly Property Templates As ITemplates Implements IApplication.Templates
            Get
                Return App.Templates
            End Get
        End Property

        Public ReadOnly Property hWnd As Integer Implements IApplication.hWnd
            Get
                Return App.hWnd
            End Get
        End Property

        Public Property Caption As String Implements IApplication.Caption
            Get
                Return App.Caption
            End Get
            Set(value As String)
                App.Caption = value
            End Set
        End Property

        Public ReadOnly Property Name As String Implements IApplication.Name
            Get
                Return App.Name
            End Get
        End Property

        Public ReadOnly Property StatusBar As IStatusBar Implements IApplication.StatusBar
            Get
                Return App.StatusBar
            End Get
        End Property

        Public Property CurrentTool As ICommandItem Implements IApplication.CurrentTool
            Get
                Return App.CurrentTool
            End Get
            Set(value As ICommandItem)
                App.CurrentTool = value
            End Set
        End Property

        Public Function FindExtensionByName(extensionName As String) As IExtension Implements IApplication.FindExtensionByName
            Return App.FindExtensionByName(extensionName)
        End Function

        Public Function FindExtensionByCLSID(extensionCLSID As UID) As IExtension Implements IApplication.FindExtensionByCLSID
            Return App.FindExtensionByCLSID(extensionCLSID)
        End Function

        Public Sub NewDocument(Optional selectTemplate As Boolean = False, Optional templatePath As String = "") Implements IApplication.NewDocument
            App.NewDocument(selectTemplate, templatePath)
        End Sub

        Public Sub OpenDocument(Optional path As String = "") Implements IApplication.OpenDocument
            App.OpenDocument(path)
        End Sub

        Public Sub SaveDocument(Optional saveAsPath As String = "") Implements IApplication.SaveDocument
            App.SaveDocument(saveAsPath)
        End Sub

        Public Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False) Implements IApplication.SaveAsDocument
            App.SaveAsDocument(saveAsPath, saveAsCopy)
        End Sub

        Public Sub Shutdown() Implements IApplication.Shutdown
            App.Shutdown()
        End Sub

        Public Function IsDialogVisible(dialogID As Integer) As Boolean Implements IApplication.IsDialogVisible
            Return App.IsDialogVisible(dialogID)
        End Function

        Public Function ShowDialog(dialogID As Integer, params As Object) As Object Implements IApplication.ShowDialog
            Return App.ShowDialog(dialogID, params)
        End Function

        Public Property PauseDrawing As Boolean Implements IMxApplication2.PauseDrawing
            Get
                Return CType(App, IMxApplication2).PauseDrawing
            End Get
            Set(value As Boolean)
                CType(App, IMxApplication2).PauseDrawing = value
            End Set
        End Property

        Public Property Printer As IPrinter Implements IMxApplication.Printer
            Get
                Return CType(App, IMxApplication).Printer
            End Get
            Set(value As IPrinter)
                CType(App, IMxApplication).Printer = value
            End Set
        End Property
    End Class

End Namespace
