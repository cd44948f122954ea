Imports FENDEVEXExceptionHandler
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.CATIDs

''' <summary>
''' Exposes the command to COM under the three GUID constants below, so ArcMap can create it by
''' class id. BaseCommand supplies the caption, bitmap and enabled plumbing that the fields set in
''' New feed.
''' </summary>
<ComClass(CnvToAnchoredElement.ClassId, CnvToAnchoredElement.InterfaceId, CnvToAnchoredElement.EventsId)> _
Public NotInheritable Class CnvToAnchoredElement
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseCommand

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Runs when the assembly is registered for COM (for example by regasm). It only forwards to
    ''' the category helper below.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute(), System.Runtime.InteropServices.ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute(), System.Runtime.InteropServices.ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces in the format string produce literal braces, giving a key such as
        ' HKEY_CLASSES_ROOT\CLSID\{92040472-BC02-48FC-B957-8E4A233F6EFA} for this class.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Adds the class to the ArcMap commands component category, which is how the command
        ' becomes available for placing on a toolbar.
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Removes the category entry under the same key that registration built, so both helpers
        ' must format the key identically.
        MxCommands.Unregister(regKey)

    End Sub

#End Region

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "92040472-BC02-48FC-B957-8E4A233F6EFA"
    Public Const InterfaceId As String = "BDBC12E1-9232-43CA-B594-CCE0952CE379"
    Public Const EventsId As String = "53FB33BB-D2A8-4767-AEAE-2D1EA75DF876"
#End Region

  
    ''' <summary>
    ''' Both fields are set only in OnCreate when a hook is supplied. OnClick dereferences them
    ''' without checks, so it depends on OnCreate having run first.
    ''' </summary>
    Dim m_application As IApplication
    Dim m_pAnchorManager As FENDEVEXAnchor.FENDEVEXAnchorManager

    Public Sub New()
        MyBase.New()

        ' Category and caption are the text the customize dialog shows. m_name identifies the
        ' command and must stay unique among commands.
        m_category = "SelriNex Tools" 'localizable text
        m_caption = "Add Anchor Properties to Element" 'localizable text
        m_message = "Add Anchor Properties to Element" 'localizable text
        m_toolTip = "Add Anchor Properties to Element" 'localizable text
        m_name = "SelriNex_ConvertToAnchoredElement" 'unique id, non-localizable (e.g. "MyCategory_MyCommand")

        Try
            Dim bitmapResourceName As String = "ConvertAnchor.bmp"
            ' Loads an embedded resource whose name is resolved against this type's namespace. A
            ' missing resource is only traced, so the command is still created, just without an
            ' icon.
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    ''' <summary>
    ''' A null hook leaves both fields unset and m_enabled at its base default.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing = False Then
            m_application = CType(hook, IApplication)
            m_pAnchorManager = New FENDEVEXAnchor.FENDEVEXAnchorManager

            'Disable if it is not ArcMAP
            If TypeOf hook Is IMxApplication Then
                'Is the correct license installed for this user?
                Dim bNoValidLicense As Boolean = False
                ' LicenseLevel receives a flag whose value is not read here. Any product level
                ' ranked below Standard disables the command.
                If Common_Functions.LicenseLevel(bNoValidLicense) < Common_Functions.esri_licenseProductCode.[esriLicenseProductCodeStandard] Then
                    m_enabled = False
                Else
                    m_enabled = True
                End If
            Else
                ' Hosts that are not ArcMap, such as other ArcGIS desktop applications, get a
                ' disabled command.
                m_enabled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' This getter decides from the license check alone, and it repeats that check each time the
    ''' framework asks. The host-type result stored in m_enabled by OnCreate is not consulted here.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bNoValidLicense As Boolean = False
            If Common_Functions.LicenseLevel(bNoValidLicense) < Common_Functions.esri_licenseProductCode.[esriLicenseProductCodeStandard] Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Flow: require layout view, require exactly one selected element, confirm with the user,
    ''' attach anchor properties, verify them, then switch the active tool. Any exception ends in
    ''' the handled-exception dialog.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''''''''''''''''' Button executes from here ''''''''''''''''''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim graphicsContainer As IGraphicsContainer
            Dim selectionContainer As IGraphicsContainerSelect
            Dim element As IElement
            Dim doc As IMxDocument
            Dim item As ICommandItem
            Dim pPropSet As IPropertySet
            Dim sMsg As String
            Dim vResponse As Object

            doc = CType(m_application.Document, IMxDocument)

            ' Elements can only be worked with in layout view
            If (TypeOf doc.ActivatedView Is IPageLayout = False) Then
                ' Data view is rejected because the selected element is read from the page
                ' layout's graphics container, not from the map.
                MsgBox("You must switch from Data View to Layout View and select an element on the layout to use this tool!", vbExclamation, "Layout View Only")
                Exit Sub
            End If
            graphicsContainer = CType(doc.PageLayout, IGraphicsContainer)

            ' With no graphics container there is nothing to select from, so the command exits
            ' silently without a message.
            If (graphicsContainer Is Nothing = True) Then
                Exit Sub
            End If

            ' Get the selected elements
            selectionContainer = graphicsContainer

            ' Check that an element is selected
            If (selectionContainer.ElementSelectionCount <> 1) Then
                ' Zero and several selected elements both land here, because the count must be
                ' exactly one.
                MsgBox("You must select a single element on the layout to use this tool!", vbExclamation, "Select an element")
                Exit Sub
            End If

            ' Get a selected element
            element = selectionContainer.SelectedElement(0)

            ' sMsg collects an optional warning prefix, which is then followed by the question.
            sMsg = ""

            ' Check if Element is an Anchored Element.
            If m_pAnchorManager.IsAnchorElement(element) = True Then sMsg = "Element already has anchor properties!" & vbCrLf & "Adding Anchor Properties Element will clear all existing Properties!" & vbCrLf & vbCrLf

            sMsg = sMsg & "Add Anchor Properties To Element?"
            ' Only an explicit No cancels. Closing the box any other way lets the command proceed.
            vResponse = MsgBox(sMsg, vbYesNo, "Anchor Element?")
            If vResponse = vbNo Then Exit Sub

            ' ********************************************** '

            ' Initialize property set
            pPropSet = New PropertySet
            ' MakeAnchorProperties builds the property set that the next line attaches to the
            ' selected element.
            pPropSet = m_pAnchorManager.MakeAnchorProperties()

            m_pAnchorManager.AddAnchorProperties(element, pPropSet)

            ' Check if Element is an Anchored Element.
            If m_pAnchorManager.IsAnchorElement(element) = False Then
                ' If the element still does not test as anchored, this raises an error that the
                ' Catch below turns into the failure dialog. The user therefore sees one
                ' consistent error path.
                Err.Raise(vbObjectError + 513, "CnvToAnchoredElement.Click", "Error attempting to set Anchor properties.")
            End If

            ' Set the application's current tool
            Dim toolbarItemUID As IUID
            toolbarItemUID = New UID()
            ' This GUID names the command that becomes the current tool after a successful
            ' conversion.
            toolbarItemUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            item = m_application.Document.CommandBars.Find(toolbarItemUID, False, False)

            ' If no command bar item matches the UID, the current tool is left unchanged.
            If Not item Is Nothing Then
                m_application.CurrentTool = item
            End If

        Catch ex As Exception
            ' Every failure, including the verification error raised above, is reported here. None
            ' of them escapes to the host.
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog("An error has occured while attempting to add anchor properties to the selected element" & vbCrLf & "The anchor properties were not added to the element.", , , ex)
        End Try
    End Sub


    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property


End Class
