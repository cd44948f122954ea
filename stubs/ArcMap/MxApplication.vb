' The running application of the host stand-in (IApplication, IMxApplication): holds the one document, starts
' the extensions, creates the commands, and does File New/Open/Save, Add Data, Insert Data Frame and Insert Text.

Public Class MxApplication
    Implements IApplication, IMxApplication, IMxApplication2, ITemplates, IStatusBar

    Private ReadOnly m_commandBars As CommandBars
    Private ReadOnly m_document As MxDocument
    Private ReadOnly m_form As MainForm
    Private ReadOnly m_extensions As New List(Of IExtension)
    Private ReadOnly m_statusMessages As New Dictionary(Of Integer, String)
    Private m_printer As IPrinter = New EmfPrinter()
    Private m_currentTool As ICommandItem
    Private m_documentPath As String = ""
    Private m_pauseDrawing As Boolean

    ''' <summary>Starts the host in this process: loads and registers the product's assemblies, starts the extensions,
    ''' opens the document (or a new one) and builds the menus; shows the window when asked. No message loop is run.</summary>
    Public Shared Function Start(Optional documentPath As String = "", Optional showWindow As Boolean = False) As MxApplication
        Dim app As New MxApplication()
        AppRef.Running = app
        Components.LoadAndRegister(Components.ProgramFolder())
        SetUpPython(Components.ProgramFolder())
        ComPropertySheet.ClassFactory = Function(g) Components.Create(g.ToString("B"))
        app.StartExtensions()
        If documentPath <> "" Then
            app.OpenDocument(documentPath)
        Else
            app.m_document.RaiseNewDocument()
        End If
        app.m_form.BuildMenus()
        app.StartDockableWindows()
        If showWindow Then app.m_form.Show()
        Return app
    End Function

    ''' <summary>Plays the part of the host's setup for the Python it brings: registers the stand-in Python of the program
    ''' folder (Python27/ArcGIS10.8/python.exe) as HKEY_LOCAL_MACHINE\Software\ESRI\Python10.8, value PythonDir, and
    ''' puts the program folder, which holds the stand-in "cmd", on the PATH. Where Mono's machine registry cannot be
    ''' written (not root), no Python is registered, as on a host without one.</summary>
    Private Shared Sub SetUpPython(folder As String)
        Dim search = Environment.GetEnvironmentVariable("PATH")
        If Not search.Split(IO.Path.PathSeparator).Contains(folder) Then Environment.SetEnvironmentVariable("PATH", folder & IO.Path.PathSeparator & search)
        Try
            Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ESRI\Python10.8")
                key.SetValue("PythonDir", IO.Path.Combine(folder, "Python27") & IO.Path.DirectorySeparatorChar)
            End Using
        Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IOException OrElse TypeOf ex Is Security.SecurityException
            Trace.WriteLine("No Python registered: " & ex.Message)
        End Try
    End Sub

    Private Sub New()
        m_commandBars = New CommandBars(Me)
        m_document = New MxDocument(Me, m_commandBars)
        SetNewContent()
        m_form = New MainForm(Me)
        ViewBase.RefreshHandler = Sub(v) If Not m_pauseDrawing Then m_form.RefreshView()
        ContentsView.RefreshHandler = Sub() m_form.RefreshContents()
    End Sub

    Public ReadOnly Property MainForm As MainForm
        Get
            Return m_form
        End Get
    End Property

    Public ReadOnly Property MxDocument As MxDocument
        Get
            Return m_document
        End Get
    End Property

    Public ReadOnly Property CommandBars As CommandBars
        Get
            Return m_commandBars
        End Get
    End Property

    ''' <summary>The document's file, or "" while it has never been saved.</summary>
    Public ReadOnly Property DocumentPath As String
        Get
            Return m_documentPath
        End Get
    End Property

    Public ReadOnly Property Extensions As IList(Of IExtension)
        Get
            Return m_extensions.AsReadOnly()
        End Get
    End Property

#Region "Extensions"
    Private Sub StartExtensions()
        For Each t In Components.InCategory("MxExtension")
            Try
                Dim ext = TryCast(Activator.CreateInstance(t), IExtension)
                If ext Is Nothing Then Continue For
                Dim hook As Object = Me
                ext.Startup(hook)
                m_extensions.Add(ext)
            Catch ex As Exception
                Trace.WriteLine("Extension " & t.FullName & " failed to start: " & ex.Message)
            End Try
        Next
    End Sub

    Public Function FindExtensionByName(extensionName As String) As IExtension Implements IApplication.FindExtensionByName
        Return m_extensions.FirstOrDefault(Function(e) String.Equals(e.Name, extensionName, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function FindExtensionByCLSID(extensionCLSID As UID) As IExtension Implements IApplication.FindExtensionByCLSID
        Dim t = Components.FindType(CStr(extensionCLSID.Value))
        Return m_extensions.FirstOrDefault(Function(e) e.GetType() Is t)
    End Function
#End Region

#Region "Documents"
    ''' <summary>The normal template: one data frame filling a letter page.</summary>
    Private Sub SetNewContent()
        Dim map As New Map()
        Dim layout As New PageLayout()
        Dim frame As New MapFrame()
        Dim e As New Envelope()
        e.PutCoords(0.5, 0.5, 8, 10.5)
        frame.Geometry = e
        frame.Map = map
        CType(layout, IGraphicsContainer).AddElement(frame, 0)
        m_document.SetContent({map}, layout, map, True, "Untitled")
    End Sub

    ''' <summary>
    ''' In this stub, selectTemplate and templatePath are ignored, so every new document gets the
    ''' one-frame letter page from SetNewContent. ArcMap instead can show its template chooser or
    ''' start from the template at the given path.
    ''' </summary>
    Public Sub NewDocument(Optional selectTemplate As Boolean = False, Optional templatePath As String = "") Implements IApplication.NewDocument
        m_document.RaiseCloseDocument()
        SetNewContent()
        m_documentPath = ""
        m_document.RaiseNewDocument()
        m_form.DocumentChanged()
    End Sub

    ''' <summary>Opens a document file; with no path, asks for one.</summary>
    Public Sub OpenDocument(Optional path As String = "") Implements IApplication.OpenDocument
        If path = "" Then
            Using dlg As New OpenFileDialog() With {.Filter = "ArcMap Documents (*.mxd)|*.mxd|All files (*.*)|*.*"}
                If dlg.ShowDialog(m_form) <> DialogResult.OK Then Return
                path = dlg.FileName
            End Using
        End If
        Dim file = DocumentFile.Load(path)
        m_document.RaiseCloseDocument()
        m_document.SetContent(file.Maps, file.PageLayout, file.FocusMap, file.LayoutView, IO.Path.GetFileName(path))
        m_documentPath = path
        For Each ext In m_extensions
            Dim persist = TryCast(ext, IPersistVariant)
            If persist Is Nothing OrElse Not file.Streams.ContainsKey(ext.Name) Then Continue For
            file.Streams(ext.Name).Rewind()
            persist.Load(file.Streams(ext.Name))
        Next
        m_document.RaiseOpenDocument()
        m_form.DocumentChanged()
    End Sub

    ''' <summary>Saves the document to the path given, or to its own file; asks for one when it has none.</summary>
    Public Sub SaveDocument(Optional saveAsPath As String = "") Implements IApplication.SaveDocument
        Dim path = If(saveAsPath <> "", saveAsPath, m_documentPath)
        If path = "" Then
            Using dlg As New SaveFileDialog() With {.Filter = "ArcMap Documents (*.mxd)|*.mxd", .DefaultExt = "mxd"}
                If dlg.ShowDialog(m_form) <> DialogResult.OK Then Return
                path = dlg.FileName
            End Using
        End If
        WriteDocument(path)
        m_documentPath = path
        m_document.Title = IO.Path.GetFileName(path)
        m_form.DocumentChanged()
    End Sub

    Public Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False) Implements IApplication.SaveAsDocument
        If saveAsCopy Then WriteDocument(saveAsPath) Else SaveDocument(saveAsPath)
    End Sub

    Private Sub WriteDocument(path As String)
        Dim file As New DocumentFile() With {
            .PageLayout = m_document.PageLayout, .FocusMap = m_document.FocusMap,
            .LayoutView = m_document.ActiveView Is m_document.PageLayout}
        For i = 0 To m_document.Maps.Count - 1
            file.Maps.Add(m_document.Maps.Item(i))
        Next
        For Each ext In m_extensions
            Dim persist = TryCast(ext, IPersistVariant)
            If persist Is Nothing Then Continue For
            Dim stream As New VariantStream()
            persist.Save(stream)
            file.Streams(ext.Name) = stream
        Next
        file.Save(path)
    End Sub
#End Region

#Region "Data and elements"
    ''' <summary>Adds a shapefile to the focus map as a feature layer.</summary>
    Public Function AddShapefile(shpPath As String) As IFeatureLayer
        Dim ws = CType(New ShapefileWorkspaceFactory().OpenFromFile(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(shpPath)), 0), IFeatureWorkspace)
        Dim layer As New FeatureLayer()
        layer.FeatureClass = ws.OpenFeatureClass(System.IO.Path.GetFileNameWithoutExtension(shpPath))
        m_document.FocusMap.AddLayer(layer)
        m_document.UpdateContents()
        CType(m_document.ActiveView, IActiveView).Refresh()
        Return layer
    End Function

    ''' <summary>Puts a new data frame with a new map on the page and makes it the focus map.</summary>
    Public Function InsertDataFrame() As IMapFrame
        Dim map As New Map() With {.Name = "New Data Frame"}
        Dim frame As New MapFrame()
        Dim w, h As Double
        m_document.PageLayout.Page.QuerySize(w, h)
        Dim e As New Envelope()
        e.PutCoords(w * 0.3, h * 0.3, w * 0.7, h * 0.6)
        frame.Geometry = e
        frame.Map = map
        CType(m_document.PageLayout, IGraphicsContainer).AddElement(frame, 0)
        m_document.Maps.Add(map)
        m_document.FocusMap = map
        m_document.UpdateContents()
        CType(m_document.ActiveView, IActiveView).Refresh()
        Return frame
    End Function

    ''' <summary>Puts a text element at the centre of the page.</summary>
    Public Function InsertText(text As String) As ITextElement
        Dim w, h As Double
        m_document.PageLayout.Page.QuerySize(w, h)
        Dim p As New ESRI.ArcGIS.Geometry.Point()
        p.PutCoords(w / 2, h / 2)
        Dim element As New TextElement() With {.Text = text}
        element.Geometry = p
        CType(m_document.PageLayout, IGraphicsContainer).AddElement(element, 0)
        CType(m_document.PageLayout, IActiveView).Refresh()
        Return element
    End Function

    ''' <summary>Properties of the selected layout elements: a sheet of the ElementPropertyPages pages that apply to
    ''' them. True when it was closed with OK; False (with a status message) when no page applies.</summary>
    Public Function EditSelectedElementProperties() As Boolean
        Dim selection = CType(m_document.PageLayout, IGraphicsContainerSelect)
        Dim objects As New ESRI.ArcGIS.esriSystem.Set()
        For i = 0 To selection.ElementSelectionCount - 1
            objects.Add(selection.SelectedElement(i))
        Next
        Dim sheet As New ComPropertySheet() With {.Title = "Properties"}
        sheet.AddCategoryID(New UID() With {.Value = "ElementPropertyPages"})
        If objects.Count = 0 OrElse Not sheet.CanEdit(objects) Then
            Message(0) = "No property pages for the selection"
            Return False
        End If
        Dim result = sheet.EditProperties(objects, hWnd)
        m_form.RefreshView()
        Return result
    End Function
#End Region

#Region "IApplication, IMxApplication"
    Public ReadOnly Property Document As IDocument Implements IApplication.Document
        Get
            Return m_document
        End Get
    End Property

    Public ReadOnly Property Templates As ITemplates Implements IApplication.Templates
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property hWnd As Integer Implements IApplication.hWnd
        Get
            ' In this stub, the value is 0 while the main form's handle has not been created.
            ' ArcMap's IApplication.hWnd always returns the handle of its open main window.
            Return If(m_form.IsHandleCreated, m_form.Handle.ToInt32(), 0)
        End Get
    End Property

    Public Property Caption As String Implements IApplication.Caption
        Get
            Return m_form.Text
        End Get
        Set(value As String)
            m_form.Text = value
        End Set
    End Property

    Public ReadOnly Property Name As String Implements IApplication.Name
        Get
            Return "ArcMap"
        End Get
    End Property

    Public ReadOnly Property StatusBar As IStatusBar Implements IApplication.StatusBar
        Get
            Return Me
        End Get
    End Property

    Public Property CurrentTool As ICommandItem Implements IApplication.CurrentTool
        Get
            Return m_currentTool
        End Get
        Set(value As ICommandItem)
            ' In this stub, setting the tool only stores it. In ArcMap, setting CurrentTool also
            ' makes that tool the active tool in the application window.
            m_currentTool = value
        End Set
    End Property

    Public Property Printer As IPrinter Implements IMxApplication.Printer
        Get
            Return m_printer
        End Get
        Set(value As IPrinter)
            m_printer = value
        End Set
    End Property

    ''' <summary>While True, the views are not redrawn.</summary>
    Public Property PauseDrawing As Boolean Implements IMxApplication2.PauseDrawing
        Get
            Return m_pauseDrawing
        End Get
        Set(value As Boolean)
            m_pauseDrawing = value
        End Set
    End Property

    ''' <summary>The host's own dialogs (such as 8, page and print setup) are not there: none is shown.</summary>
    Public Function IsDialogVisible(dialogID As Integer) As Boolean Implements IApplication.IsDialogVisible
        Return False
    End Function

    ''' <summary>
    ''' In this stub, no dialog is shown and Nothing is returned for any dialogID and params.
    ''' ArcMap's IApplication.ShowDialog opens the built-in dialog that the ID names.
    ''' </summary>
    Public Function ShowDialog(dialogID As Integer, params As Object) As Object Implements IApplication.ShowDialog
        Return Nothing
    End Function

    ''' <summary>Stops the extensions and closes the window.</summary>
    Public Sub Shutdown() Implements IApplication.Shutdown
        For Each ext In m_extensions
            Try
                ext.Shutdown()
            Catch ex As Exception
                Trace.WriteLine("Extension " & ext.Name & " failed to shut down: " & ex.Message)
            End Try
        Next
        m_extensions.Clear()
        StopDockableWindows()
        If AppRef.Running Is Me Then AppRef.Running = Nothing
        m_form.Dispose()
    End Sub
#End Region

#Region "ITemplates (the normal template, then the document), IStatusBar"
    Private ReadOnly Property TemplateCount As Integer Implements ITemplates.Count
        Get
            Return 2
        End Get
    End Property

    Private ReadOnly Property TemplateItem(index As Integer) As String Implements ITemplates.Item
        Get
            If index = 0 Then Return System.IO.Path.Combine(Components.ProgramFolder(), "Normal.mxt")
            Return If(m_documentPath = "", m_document.Title, m_documentPath)
        End Get
    End Property

    Public Property Message(pane As Integer) As String Implements IStatusBar.Message
        Get
            Return If(m_statusMessages.ContainsKey(pane), m_statusMessages(pane), "")
        End Get
        Set(value As String)
            m_statusMessages(pane) = value
            If pane = 0 Then m_form.ShowStatus(value)
        End Set
    End Property
#End Region

End Class
