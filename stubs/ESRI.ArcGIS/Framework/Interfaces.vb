' Stands in for the host's ESRI.ArcGIS.Framework interfaces: the application, its document, command bars,
' status bar, dockable windows and property pages.
Namespace ESRI.ArcGIS.Framework

    Public Enum esriDocumentType
        esriMapDocument = 0
        esriGlobeDocument = 1
        esriSceneDocument = 2
    End Enum

    Public Interface ITemplates
        ReadOnly Property Count As Integer
        ReadOnly Property Item(index As Integer) As String
    End Interface

    ''' <summary>
    ''' Only pane messages and the progress animation are declared; the ArcObjects status bar's
    ''' progress bar members such as ShowProgressBar, StepProgressBar and HideProgressBar are absent
    ''' here, so code calling them will not build against this stub.
    ''' </summary>
    Public Interface IStatusBar
        Property Message(pane As Integer) As String
        ReadOnly Property ProgressAnimation As IAnimationProgressor
    End Interface

    ''' <summary>
    ''' Unlike ArcObjects' ICommandItem, this declares no Style, Group, Parent or Delete members.
    ''' </summary>
    Public Interface ICommandItem
        Sub Execute()
        Property Caption As String
        ReadOnly Property Enabled As Boolean
        ReadOnly Property Checked As Boolean
        ReadOnly Property Name As String
        ReadOnly Property Category As String
        Property Message As String
        Property Tooltip As String
        ReadOnly Property ID As UID
        ReadOnly Property Command As Object
    End Interface

    Public Interface ICommandBars
        Function Find(identifier As Object, Optional noRecurse As Boolean = False, Optional noCreate As Boolean = False) As ICommandItem
    End Interface

    Public Interface IDocument
        ReadOnly Property Type As esriDocumentType
        Property Title As String
        ReadOnly Property CommandBars As ICommandBars
        ReadOnly Property Parent As IApplication
    End Interface

    Public Interface IApplication
        ReadOnly Property Document As IDocument
        ReadOnly Property Templates As ITemplates
        ReadOnly Property hWnd As Integer
        Property Caption As String
        ReadOnly Property Name As String
        ReadOnly Property StatusBar As IStatusBar
        Property CurrentTool As ICommandItem
        Function FindExtensionByName(extensionName As String) As IExtension
        Function FindExtensionByCLSID(extensionCLSID As UID) As IExtension
        Sub NewDocument(Optional selectTemplate As Boolean = False, Optional templatePath As String = "")
        Sub OpenDocument(Optional path As String = "")
        Sub SaveDocument(Optional saveAsPath As String = "")
        Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False)
        Sub Shutdown()
        Function IsDialogVisible(dialogID As Integer) As Boolean
        Function ShowDialog(dialogID As Integer, params As Object) As Object
    End Interface

    Public Interface IMouseCursor
        Sub SetCursor(cursor As Object)
    End Interface

    Public Interface IDockableWindowDef
        ReadOnly Property Caption As String
        ReadOnly Property ChildHWND As Integer
        ReadOnly Property Name As String
        Sub OnCreate(hook As Object)
        Sub OnDestroy()
        ReadOnly Property UserData As Object
    End Interface

    ''' <summary>
    ''' Unlike ArcObjects' IDockableWindow, this has no Dock method, so a window's dock state cannot
    ''' be set through it.
    ''' </summary>
    Public Interface IDockableWindow
        Sub Show(Show As Boolean)
        Function IsVisible() As Boolean
        Property Caption As String
        ReadOnly Property Name As String
        ReadOnly Property ID As UID
        ReadOnly Property UserData As Object
    End Interface

    Public Interface IDockableWindowManager
        Function GetDockableWindow(dockWindowID As UID) As IDockableWindow
    End Interface

    Public Interface IComPropertyPageSite
        Sub PageChanged()
    End Interface

    Public Interface IComPropertyPage
        Function Activate() As Integer
        Function Applies(objects As ISet) As Boolean
        Sub Apply()
        Sub Cancel()
        Sub Deactivate()
        ReadOnly Property Height As Integer
        ReadOnly Property HelpContextID(controlID As Integer) As Integer
        ReadOnly Property HelpFile As String
        Sub Hide()
        ReadOnly Property IsPageDirty As Boolean
        WriteOnly Property PageSite As IComPropertyPageSite
        Property Priority As Integer
        Sub SetObjects(objects As ISet)
        Sub Show()
        Property Title As String
        ReadOnly Property Width As Integer
    End Interface

    Public Interface IComPropertySheet
        Property Title As String
        Property HideHelpButton As Boolean
        Sub ClearCategoryIDs()
        Sub AddCategoryID(categoryID As UID)
        Sub AddPage(page As Object)
        Function CanEdit(objects As ISet) As Boolean
        Function EditProperties(objects As ISet, parentWindow As Integer) As Boolean
    End Interface

End Namespace
