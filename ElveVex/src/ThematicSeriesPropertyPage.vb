' Provides a "Themes" property page for map frame elements that carry thematic series properties.
' On it the user creates, copies, edits, removes, reorders, ticks and activates themes, and sets
' the before and after macro settings. SetObjects picks the map frame and takes a copy of its
' series property set, and Activate loads that copy into fields and controls through
' SetupForActivation and PopulateForm. Each button, check or text change updates the fields,
' redraws the form and calls UpdateProperties, which writes the form state back into the copy and
' marks the page dirty. Only Apply writes the copy back to the frame and runs the refresh
' commands, and m_bInitializing keeps control events raised during loading from writing
' half-loaded state.
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices

<ComClass("303B694D-9EC3-4F1C-951F-9E86762DE53E", "B0E701ED-B28F-4C18-ACCC-CD861E0D51C7", "4992AA35-6F25-40B6-8FD6-2B0A5EC47B5B"), ProgId("FENDEVEXThematicSeriesFrame.ThematicSeriesPropertyPage")> _
Partial Public Class ThematicSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Runs during COM registration to add the class to the element property pages component
    ''' category; UnregisterFunction below removes it again.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code."

    ''' <summary>
    ''' Builds the class's registry key path, HKEY_CLASSES_ROOT\CLSID\ followed by the GUID in
    ''' braces (the doubled braces in the format string produce literal braces), and registers that
    ''' key under the element property pages category.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Register(regKey)
    End Sub
    ''' <summary>
    ''' Mirrors the registration: the same key path is removed from the category when the assembly
    ''' is unregistered.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Unregister(regKey)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' The map frame whose series properties are edited; set in SetObjects, used by PopulateForm,
    ''' the layer ID helpers, the theme editor and Apply, and cleared in Deactivate.
    ''' </summary>
    Dim m_MapFrame As IMapFrame

    ''' <summary>
    ''' True once form state has been written into the working copy but not yet applied; the host
    ''' reads it through IsPageDirty.
    ''' </summary>
    Dim m_dirtyFlag As Boolean = False

    ''' <summary>
    ''' Working copy of the frame's series property set, taken with ObjectCopy in SetObjects; every
    ''' edit goes here, and the frame itself is only updated in Apply.
    ''' </summary>
    Dim m_ThematicSeriesProperties As IPropertySet

    ''' <summary>
    ''' Starts True so that control events raised while the controls are first filled exit early
    ''' instead of calling UpdateProperties on half-loaded state.
    ''' </summary>
    Dim m_bInitializing As Boolean = True
    'local variables to hold the current state
    Dim m_bRunMacroBefore As Boolean
    Dim m_sMacroBeforeDocument As String
    Dim m_sMacroBeforeModule As String
    Dim m_sMacroBeforeMacro As String
    Dim m_bRunMacroAfter As Boolean
    Dim m_sMacroAfterDocument As String
    Dim m_sMacroAfterModule As String
    Dim m_sMacroAfterMacro As String
    ''' <summary>
    ''' Either "Tool" or "VBA"; version 1 property sets are treated as "Tool" without reading a
    ''' MacroType key.
    ''' </summary>
    Dim m_sMacroType As String

    ''' <summary>
    ''' Maps theme ID to display name; the order of its entries is the order of the tree nodes, and
    ''' UpdateProperties rebuilds it from the tree.
    ''' </summary>
    Dim m_pThemes As IPropertySet
    ''' <summary>
    ''' ID of the active theme, which is drawn bold in the tree; empty when no theme is active.
    ''' </summary>
    Dim m_sActiveTheme As String
    ''' <summary>
    ''' Maps theme ID to its checked flag, keyed by the same IDs as m_pThemes.
    ''' </summary>
    Dim m_pThemeStatus As IPropertySet
    ''' <summary>
    ''' Keyed by theme ID; each value is the option set returned by the theme editor for that theme.
    ''' </summary>
    Dim m_pThemeProperties As IPropertySet '*** property set of propertysets

    Dim m_pageTitle As String
    ''' <summary>
    ''' Site notified through PageChanged; it may be Nothing, so every call on it is guarded.
    ''' </summary>
    Dim m_pageSite As IComPropertyPageSite

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Title returns this fixed text, and its setter discards any value.
        m_pageTitle = "Themes"

    End Sub

    ''' <summary>
    ''' Notifies the site only when the flag actually changes, so repeated calls with the same value
    ''' stay silent; UpdateProperties sets the flag directly and notifies on every edit instead.
    ''' </summary>
    Private Sub SetPageDirty(ByVal dirty As Boolean)

        If m_dirtyFlag <> dirty Then
            m_dirtyFlag = dirty
            If Not m_pageSite Is Nothing Then
                m_pageSite.PageChanged()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the working copy into the controls and then clears dirtiness, so the loading itself
    ''' does not count as an edit. It hands back the control's window handle as a 32-bit integer for
    ''' the host to embed.
    ''' </summary>
    Public Function Activate() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Activate

        Me.SetupForActivation()

        SetPageDirty(False)

        Activate = Me.Handle.ToInt32

    End Function

    ''' <summary>
    ''' Returns True as soon as one object in the set is a map frame with thematic series
    ''' properties; a null or empty set, or one holding only other elements, yields False.
    ''' </summary>
    Public Function Applies(ByVal objects As ISet) As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.Applies

        If objects Is Nothing Then Return False

        If objects.Count = 0 Then Return False

        Dim bApplies As Boolean = False

        ' Reset rewinds the set so Next starts at the first object even if the set was enumerated
        ' before; Next returns Nothing past the end, which ends the loop.
        objects.Reset()
        Dim obj As Object = objects.Next
        Do Until obj Is Nothing
            If TypeOf obj Is IMapFrame Then
                If General_Functions.HasThematicSeriesProperties(obj) = True Then
                    'there are Thematic Series properties to edit
                    bApplies = True
                    Exit Do
                End If
            End If
            obj = objects.Next
        Loop

        Return bApplies

    End Function

    ''' <summary>
    ''' Does nothing unless an edit has been made. It writes a further copy of the working set to
    ''' the frame, so later edits on this page do not reach the stored properties until the next
    ''' Apply, then runs the layout and table of contents refresh commands.
    ''' </summary>
    Public Sub Apply() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Apply

        'save changes to object

        If m_dirtyFlag = True Then
            Dim pObjectCopy As IObjectCopy

            pObjectCopy = New ObjectCopy
            Dim pPropertySet As IPropertySet

            pPropertySet = CType(pObjectCopy.Copy(m_ThematicSeriesProperties), IPropertySet)

            Dim oPropertySet As Object
            oPropertySet = General_Functions.SetSeriesProperties(m_MapFrame, pPropertySet)

            'set new properties
            Dim pLayoutMgr As New FENDEVEXThematicSeriesManager
            ' The frame is handed to the series manager only after SetSeriesProperties, so the
            ' manager receives the frame with the new values already stored.
            pLayoutMgr.SetMapFrame(m_MapFrame)

            'refresh layout and toc
            Dim tAppRefType As Type
            Dim oAppRef As Object
            Dim pApp As IApplication
            ' AppRef gives the running application from inside a COM component; its type is taken
            ' from a late-bound instance, a new instance is created through Activator and cast to
            ' IApplication to reach the document's command bars.
            tAppRefType = CreateObject("esriFramework.AppRef").GetType()
            oAppRef = System.Activator.CreateInstance(tAppRefType)
            pApp = CType(oAppRef, IApplication)

            Dim pUID As IUID
            Dim pCommandItem As ICommandItem
            pUID = New UID
            ' The refresh command is looked up by UID across the command bars; when Find returns
            ' Nothing the refresh is skipped without error.
            pUID.Value = "VelteTro.RefreshLayout"
            pCommandItem = pApp.Document.CommandBars.Find(pUID, False, False)
            If pCommandItem Is Nothing Then
            Else
                pCommandItem.Execute()
            End If

            ' The same UID object is reused with a new value for the table of contents refresh.
            pUID.Value = "VelteTro.RefreshTOC"
            pCommandItem = pApp.Document.CommandBars.Find(pUID, False, False)
            If pCommandItem Is Nothing Then
            Else
                pCommandItem.Execute()
            End If

            ' Cleared only after the write and both refreshes, so an exception above leaves the
            ' page dirty.
            SetPageDirty(False)
        End If

    End Sub

    ''' <summary>
    ''' Only clears the dirty flag; the frame is untouched because edits went only to the working
    ''' copy, and the next SetObjects takes a fresh copy.
    ''' </summary>
    Public Sub Cancel() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Cancel

        If m_dirtyFlag = True Then
            SetPageDirty(False)
        End If

    End Sub

    ''' <summary>
    ''' Drops the frame and working copy and disposes the control; SetupForActivation needs the
    ''' working copy, so SetObjects has to run again before another Activate.
    ''' </summary>
    Public Sub Deactivate() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Deactivate

        m_MapFrame = Nothing
        m_ThematicSeriesProperties = Nothing

        Dispose(True)

    End Sub

    ''' <summary>
    ''' Named Height1 because UserControl already has a Height member; it reports the control's own
    ''' size to the host, as Width1 does below.
    ''' </summary>
    Public ReadOnly Property Height1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Height

        Get
            Return Me.Height
        End Get

    End Property

    ''' <summary>
    ''' No help topics are offered: every control maps to context 0, and HelpFile is empty.
    ''' </summary>
    Public ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpContextID

        Get
            Return 0
        End Get

    End Property

    Public ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpFile

        Get
            Return String.Empty
        End Get

    End Property

    Public Sub Hide1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Hide

    End Sub

    ReadOnly Property IsPageDirty() As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.IsPageDirty

        Get
            Return m_dirtyFlag
        End Get

    End Property

    WriteOnly Property PageSite() As ESRI.ArcGIS.Framework.IComPropertyPageSite Implements ESRI.ArcGIS.Framework.IComPropertyPage.PageSite

        Set(ByVal value As ESRI.ArcGIS.Framework.IComPropertyPageSite)

            m_pageSite = value

        End Set

    End Property

    ''' <summary>
    ''' Always 0; values set by the host are discarded.
    ''' </summary>
    Public Property Priority() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Priority

        Get
            Return CInt(0)
        End Get

        Set(ByVal Value As Integer)

        End Set

    End Property

    ''' <summary>
    ''' Stores the last map frame in the set that has thematic series properties, because the loop
    ''' does not stop at the first match. Objects of other types are skipped, and a null or empty
    ''' set leaves any previous frame and copy in place.
    ''' </summary>
    Public Sub SetObjects(ByVal objects As ISet) Implements ESRI.ArcGIS.Framework.IComPropertyPage.SetObjects

        'store the object we're getting the properties for

        If objects Is Nothing Then Exit Sub

        If objects.Count = 0 Then Exit Sub

        objects.Reset()
        Dim obj As Object = objects.Next
        Do Until obj Is Nothing
            If TypeOf obj Is IMapFrame Then
                If General_Functions.HasThematicSeriesProperties(obj) = True Then
                    m_MapFrame = CType(obj, IMapFrame)

                    Dim pPropertySet As IPropertySet
                    pPropertySet = General_Functions.GetSeriesProperties(obj)

                    Dim pObjectCopy As IObjectCopy
                    pObjectCopy = New ObjectCopy

                    ' Works on a copy so that edits, and a Cancel, never touch the frame's stored
                    ' properties; Apply writes changes back explicitly.
                    m_ThematicSeriesProperties = CType(pObjectCopy.Copy(pPropertySet), IPropertySet)
                End If
            End If
            obj = objects.Next
        Loop

    End Sub

    Public Sub Show1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Show

    End Sub

    ''' <summary>
    ''' The setter is empty, so the title always stays "Themes".
    ''' </summary>
    Property Title() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.Title

        Get
            Return m_pageTitle
        End Get

        Set(ByVal Value As String)
        End Set

    End Property

    Public ReadOnly Property Width1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Width

        Get
            Return Me.Width
        End Get

    End Property

    ' change settings for control and button appearance
    Private Sub SetupForActivation()

        ' Set before any control is touched; PopulateForm sets and clears the flag itself, so it
        ' is already False when Me.Refresh runs, and the closing assignment only confirms it.
        m_bInitializing = True


        'read current settings to local variables
        m_pThemes = CType(m_ThematicSeriesProperties.GetProperty("Themes"), IPropertySet)
        ' Themes, ThemeStatus and ThemeProperties are separate property sets that share the theme
        ' IDs as keys.
        m_pThemeStatus = CType(m_ThematicSeriesProperties.GetProperty("ThemeStatus"), IPropertySet)
        m_pThemeProperties = CType(m_ThematicSeriesProperties.GetProperty("ThemeProperties"), IPropertySet)
        m_sActiveTheme = CStr(m_ThematicSeriesProperties.GetProperty("ActiveTheme"))

        ' Each macro has a run flag plus three strings (document, module, macro); PopulateForm
        ' relabels the string fields for the Tool type.
        m_bRunMacroBefore = CBool(m_ThematicSeriesProperties.GetProperty("RunMacroBefore"))
        m_sMacroBeforeDocument = CStr(m_ThematicSeriesProperties.GetProperty("MacroBeforeDocument"))
        m_sMacroBeforeModule = CStr(m_ThematicSeriesProperties.GetProperty("MacroBeforeModule"))
        m_sMacroBeforeMacro = CStr(m_ThematicSeriesProperties.GetProperty("MacroBeforeMacro"))

        m_bRunMacroAfter = CBool(m_ThematicSeriesProperties.GetProperty("RunMacroAfter"))
        m_sMacroAfterDocument = CStr(m_ThematicSeriesProperties.GetProperty("MacroAfterDocument"))
        m_sMacroAfterModule = CStr(m_ThematicSeriesProperties.GetProperty("MacroAfterModule"))
        m_sMacroAfterMacro = CStr(m_ThematicSeriesProperties.GetProperty("MacroAfterMacro"))

        Dim nVersion As Integer
        ' Version selects how the macro type is found: 1 fixes it to "Tool", 2 or higher reads
        ' MacroType, and for 0 or lower neither branch runs, so m_sMacroType keeps its previous
        ' value, Nothing on a first activation.
        nVersion = CInt(m_ThematicSeriesProperties.GetProperty("Version"))
        If nVersion = 1 Then
            m_sMacroType = "Tool"
        ElseIf nVersion >= 2 Then
            m_sMacroType = CStr(m_ThematicSeriesProperties.GetProperty("MacroType"))
        End If

        PopulateForm()

        Me.Refresh()

        m_bInitializing = False

    End Sub
    ''' <summary>
    ''' Rebuilds all controls from the fields alone, never from the working copy; that is why the
    ''' button handlers change the fields first and call PopulateForm before UpdateProperties reads
    ''' the tree back.
    ''' </summary>
    Private Sub PopulateForm()

        m_bInitializing = True

        ' cmdProperties set here is overridden by the theme count test below, so its final state
        ' depends only on whether themes exist; cmdNew depends only on the map having layers.
        If m_MapFrame.Map.LayerCount > 0 Then
            cmdNew.Enabled = True
            cmdProperties.Enabled = True
        Else
            cmdNew.Enabled = False
            cmdProperties.Enabled = False
        End If

        If m_pThemes.Count <= 0 Then
            cmdActivate.Enabled = False
            cmdCopy.Enabled = False
            cmdProperties.Enabled = False
            cmdRemove.Enabled = False
        Else
            cmdActivate.Enabled = True
            cmdCopy.Enabled = True
            cmdProperties.Enabled = True
            cmdRemove.Enabled = True
        End If

        ' The first node is selected further down, so Up always starts disabled, and Down is
        ' enabled only when another node lies below it; NodeMouseClick and the move handlers
        ' adjust both later.
        If m_pThemes.Count > 1 Then
            cmdUp.Enabled = False
            cmdDown.Enabled = True
        Else
            cmdUp.Enabled = False
            cmdDown.Enabled = False
        End If

        If m_bRunMacroBefore = True Then
            chkRunMacroBefore.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkRunMacroBefore.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        txtBeforeDocument.Text = m_sMacroBeforeDocument
        txtBeforeModule.Text = m_sMacroBeforeModule
        txtBeforeMacro.Text = m_sMacroBeforeMacro

        If m_bRunMacroAfter = True Then
            chkRunMacroAfter.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkRunMacroAfter.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        txtAfterDocument.Text = m_sMacroAfterDocument
        txtAfterModule.Text = m_sMacroAfterModule
        txtAfterMacro.Text = m_sMacroAfterMacro

        ' The Tool type relabels the inputs for a toolbox path and tool name and hides the third
        ' field and the sample macro controls. VBA only ticks the check box, leaving the designer
        ' labels, and any other value changes nothing here.
        If m_sMacroType = "Tool" Then
            chkMacroTypeVBA.CheckState = System.Windows.Forms.CheckState.Unchecked
            lblBeforeDocument.Text = "Toolbox Location:"
            lblBeforeModule.Text = "Tool Name:"
            lblBeforeMacro.Text = "Script Name:"
            lblBeforeDocumentOptions.Text = "(Include full path to toolbox)"
            lblAfterDocument.Text = "Toolbox Location:"
            lblAfterModule.Text = "Tool Name:"
            lblAfterMacro.Text = "Script Name:"
            lblAfterDocumentOptions.Text = "(Include full path to toolbox)"
            lblBeforeMacro.Visible = False
            txtBeforeMacro.Visible = False
            lblAfterMacro.Visible = False
            txtAfterMacro.Visible = False
            cmdSampleMacro.Visible = False
            lblSampleMacro.Visible = False
        ElseIf m_sMacroType = "VBA" Then
            chkMacroTypeVBA.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        Dim i As Object
        Dim pNodeCol As Collection
        Dim pNode As TreeNode
        Dim vKeyArray As Object
        Dim vValueArray As Object
        ' GetAllProperties fills two parallel zero-based arrays of keys and values in the set's
        ' stored order, and that order becomes the tree order.
        m_pThemes.GetAllProperties(vKeyArray, vValueArray)
        tvwThemes.Nodes.Clear()

        For i = 0 To m_pThemes.Count - 1
            ' The key becomes the node Name, so nodes can later be found by theme ID; the three
            ' trailing spaces added to the text are removed again by Trim in UpdateProperties.
            tvwThemes.Nodes.Add(vKeyArray(i), vValueArray(i) & "   ")
        Next

        ' The flattened collection is one-based, hence the loop from 1. Setting Checked raises
        ' AfterCheck, which returns early because m_bInitializing is True.
        pNodeCol = MakeNodeCollection(tvwThemes.Nodes)

        For i = 1 To pNodeCol.Count
            pNode = CType(pNodeCol.Item(i), TreeNode)
            pNode.Checked = CBool(m_pThemeStatus.GetProperty(pNode.Name))
        Next

        If tvwThemes.Nodes.Count >= 1 Then
            tvwThemes.SelectedNode = tvwThemes.Nodes.Item(0)
        End If

        ' Bold marks the active theme only if its ID is still among the themes; an empty or
        ' removed ID leaves every node regular.
        If General_Functions.ExistsInProperties(m_pThemes, m_sActiveTheme, True) = True Then
            tvwThemes.Nodes(m_sActiveTheme).NodeFont = New Font(tvwThemes.Font, FontStyle.Bold)
        End If

        Me.Refresh()

        m_bInitializing = False

    End Sub

    ''' <summary>
    ''' Returns at once while m_bInitializing is True. Otherwise it rebuilds theme order, names and
    ''' status from the tree, chooses the active theme, writes every setting into the working copy,
    ''' stamps it as version 2 and marks the page dirty.
    ''' </summary>
    Private Sub UpdateProperties()

        If m_bInitializing = True Then Exit Sub

        'use this to save the current selections
        '   first arrange the themes
        m_pThemes = New PropertySet
        ' New sets are built so that the node order in the tree, which Up and Down change, becomes
        ' the stored order; Trim strips the padding PopulateForm adds to each name.
        m_pThemeStatus = New PropertySet

        Dim i As Object
        Dim pNodeCol As Collection
        Dim pNode As TreeNode

        pNodeCol = MakeNodeCollection(tvwThemes.Nodes)

        For i = 1 To pNodeCol.Count
            pNode = CType(pNodeCol.Item(i), TreeNode)
            m_pThemes.SetProperty(pNode.Name, Trim(pNode.Text))
            m_pThemeStatus.SetProperty(pNode.Name, pNode.Checked)
        Next

        Dim pNewThemeStatus As IPropertySet
        Dim pNewThemes As IPropertySet
        Dim pNewThemeProperties As IPropertySet
        Dim pObjectCopy As IObjectCopy

        pNewThemeStatus = m_pThemeStatus
        pNewThemes = m_pThemes

        pObjectCopy = New ObjectCopy
        ' Theme options are stored as a copy, so the set placed in the working copy is a different
        ' object from m_pThemeProperties, which the handlers keep changing.
        pNewThemeProperties = CType(pObjectCopy.Copy(m_pThemeProperties), IPropertySet)

        'determine if at least one checked theme can be drawn
        Dim bCanDrawTheme As Boolean = False
        Dim nCheckedCount As Short
        Dim sActiveTheme As String
        ' With no checked themes the result is "" and CanDrawThemes is False, and with exactly one
        ' checked that theme becomes active. With several checked, the current active theme stays
        ' if it is checked, otherwise the first checked in order wins; for example THEME1, THEME2
        ' and THEME3 with only THEME2 and THEME3 checked and THEME1 active give THEME2.
        If pNewThemes.Count >= 1 Then
            'determine how many are checked
            Dim vKeyArray As Object
            Dim vValueArray As Object
            m_pThemeStatus.GetAllProperties(vKeyArray, vValueArray)
            nCheckedCount = CShort(0)

            ' vValueArray holds the Boolean flags written from the tree above, so counting the
            ' True ones gives the checked total.
            For i = 0 To m_pThemeStatus.Count - 1
                If CBool(vValueArray(i)) = True Then
                    nCheckedCount = CShort(nCheckedCount + CShort(1))
                End If
            Next

            If nCheckedCount = 0 Then
                sActiveTheme = ""

                bCanDrawTheme = False
            ElseIf nCheckedCount = 1 Then
                '   get the index of the checked theme
                For i = 0 To m_pThemeStatus.Count - 1
                    If CBool(vValueArray(i)) = True Then
                        sActiveTheme = CStr(vKeyArray(i))
                        bCanDrawTheme = True
                        Exit For
                    End If
                Next

            Else
                '   search for the active theme
                For i = 0 To m_pThemeStatus.Count - 1
                    If CBool(vValueArray(i)) = True Then
                        If vKeyArray(i) = m_sActiveTheme Then
                            sActiveTheme = m_sActiveTheme
                            bCanDrawTheme = True
                            Exit For
                        End If
                    End If
                Next

                ' Reached when the active theme was unchecked, removed or empty; the first checked
                ' theme in tree order takes over.
                If bCanDrawTheme = False Then
                    '   take the first whose status is true
                    For i = 0 To m_pThemeStatus.Count - 1
                        If CBool(vValueArray(i)) = True Then
                            sActiveTheme = CStr(vKeyArray(i))
                            bCanDrawTheme = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Else
            'no themes at all
            bCanDrawTheme = False

            sActiveTheme = ""
        End If

        ' The check box is stored as a Boolean and the text boxes exactly as typed, including
        ' fields hidden for the Tool type.
        If chkRunMacroBefore.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_ThematicSeriesProperties.SetProperty("RunMacroBefore", True)
        Else
            m_ThematicSeriesProperties.SetProperty("RunMacroBefore", False)
        End If
        m_ThematicSeriesProperties.SetProperty("MacroBeforeDocument", txtBeforeDocument.Text)
        m_ThematicSeriesProperties.SetProperty("MacroBeforeModule", txtBeforeModule.Text)
        m_ThematicSeriesProperties.SetProperty("MacroBeforeMacro", txtBeforeMacro.Text)

        If chkRunMacroAfter.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_ThematicSeriesProperties.SetProperty("RunMacroAfter", True)
        Else
            m_ThematicSeriesProperties.SetProperty("RunMacroAfter", False)
        End If
        m_ThematicSeriesProperties.SetProperty("MacroAfterDocument", txtAfterDocument.Text)
        m_ThematicSeriesProperties.SetProperty("MacroAfterModule", txtAfterModule.Text)
        m_ThematicSeriesProperties.SetProperty("MacroAfterMacro", txtAfterMacro.Text)

        ' chkMacroTypeVBA is disabled and hidden; PopulateForm checks it for a stored "VBA" type,
        ' so that type is kept.
        If chkMacroTypeVBA.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_ThematicSeriesProperties.SetProperty("MacroType", "VBA")
        Else
            m_ThematicSeriesProperties.SetProperty("MacroType", "Tool")
        End If

        ' The three theme sets are stored as new objects on each call, replacing the sets read in
        ' SetupForActivation.
        m_ThematicSeriesProperties.SetProperty("Themes", pNewThemes)
        m_ThematicSeriesProperties.SetProperty("ThemeStatus", pNewThemeStatus)
        m_ThematicSeriesProperties.SetProperty("ThemeProperties", pNewThemeProperties)
        m_ThematicSeriesProperties.SetProperty("ActiveTheme", sActiveTheme)
        ' The field follows the chosen theme so the next call starts from it; the loop then
        ' redraws every node, bold only for the active one.
        m_sActiveTheme = sActiveTheme
        For i = 1 To pNodeCol.Count
            pNode = CType(pNodeCol.Item(i), TreeNode)
            If pNode.Name = m_sActiveTheme Then
                pNode.NodeFont = New Font(tvwThemes.Font, FontStyle.Bold)
            Else
                pNode.NodeFont = New Font(tvwThemes.Font, FontStyle.Regular)
            End If
        Next
        ' True only when an active theme was found, which needs at least one checked theme.
        m_ThematicSeriesProperties.SetProperty("CanDrawThemes", bCanDrawTheme)

        If chkRunMacroBefore.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_ThematicSeriesProperties.SetProperty("RunMacroBefore", True)
        Else
            m_ThematicSeriesProperties.SetProperty("RunMacroBefore", False)
        End If
        m_ThematicSeriesProperties.SetProperty("MacroBeforeDocument", txtBeforeDocument.Text)
        m_ThematicSeriesProperties.SetProperty("MacroBeforeModule", txtBeforeModule.Text)
        m_ThematicSeriesProperties.SetProperty("MacroBeforeMacro", txtBeforeMacro.Text)

        If chkRunMacroAfter.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_ThematicSeriesProperties.SetProperty("RunMacroAfter", True)
        Else
            m_ThematicSeriesProperties.SetProperty("RunMacroAfter", False)
        End If
        m_ThematicSeriesProperties.SetProperty("MacroAfterDocument", txtAfterDocument.Text)
        m_ThematicSeriesProperties.SetProperty("MacroAfterModule", txtAfterModule.Text)
        m_ThematicSeriesProperties.SetProperty("MacroAfterMacro", txtAfterMacro.Text)

        If chkMacroTypeVBA.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_ThematicSeriesProperties.SetProperty("MacroType", "VBA")
        Else
            m_ThematicSeriesProperties.SetProperty("MacroType", "Tool")
        End If

        ' Written as 2 so that the next activation reads MacroType instead of fixing the type to
        ' "Tool".
        m_ThematicSeriesProperties.SetProperty("Version", 2)

        ' Set directly instead of through SetPageDirty, so the site is notified on every edit even
        ' when the page is already dirty.
        m_dirtyFlag = True
        If Not m_pageSite Is Nothing Then
            m_pageSite.PageChanged()
        End If

    End Sub

    ''' <summary>
    ''' Returns the first free ID of the form THEMEn, counting from 1: with THEME1 and THEME2 taken
    ''' it returns THEME3, and if only THEME2 exists it returns THEME1. The function name serves as
    ''' the result variable inside the loop.
    ''' </summary>
    Private Function MakeThemeID() As String


        Dim myId As Object
        myId = 1
        MakeThemeID = "THEME" & CStr(myId)
        Do While General_Functions.ExistsInProperties(m_pThemes, MakeThemeID, True) = True
            myId = myId + 1
            MakeThemeID = "THEME" & CStr(myId)
        Loop


    End Function

    ''' <summary>
    ''' Same search over display names, passing False instead of True to ExistsInProperties; with
    ''' "Theme 1" already used, the new theme is offered as "Theme 2".
    ''' </summary>
    Private Function MakeThemeName() As String


        Dim myId As Object
        myId = 1
        MakeThemeName = "Theme " & CStr(myId)
        Do While General_Functions.ExistsInProperties(m_pThemes, MakeThemeName, False) = True
            myId = myId + 1
            MakeThemeName = "Theme " & CStr(myId)
        Loop


    End Function

    ''' <summary>
    ''' Gives each layer in the map, including layers nested in group layers, an ID through
    ''' SetUniqueLayerID when GetUniqueLayerID returns an empty string; layers that already have one
    ''' keep it. Runs before the theme editor opens and before themes are copied or removed.
    ''' </summary>
    Private Sub UniqueLayerIdentifiers()


        Dim i As Object
        Dim pLayer As ILayer
        With m_MapFrame.Map
            For i = 0 To (.LayerCount - 1)
                pLayer = .Layer(CInt(i))
                If Len(General_Functions.GetUniqueLayerID(pLayer)) <= 0 Then
                    General_Functions.SetUniqueLayerID(pLayer)
                End If

                If TypeOf pLayer Is IGroupLayer Then
                    UniqueGroupLayerIdentifiers(pLayer)
                End If
            Next
        End With


    End Sub

    ''' <summary>
    ''' Recurses through any depth of group layers, reading the children by index from 0 to Count -
    ''' 1 through ICompositeLayer.
    ''' </summary>
    Private Sub UniqueGroupLayerIdentifiers(ByRef pLayer As ILayer)


        Dim i As Object
        Dim pGroupLayer As ICompositeLayer
        Dim pLayer2 As ILayer

        pGroupLayer = CType(pLayer, ICompositeLayer)
        For i = 0 To (pGroupLayer.Count - 1)
            pLayer2 = pGroupLayer.Layer(CInt(i))
            If Len(General_Functions.GetUniqueLayerID(pLayer2)) <= 0 Then
                General_Functions.SetUniqueLayerID(pLayer2)
            End If

            If TypeOf pLayer2 Is IGroupLayer Then
                UniqueGroupLayerIdentifiers(pLayer2)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Sets the selected node as the wanted active theme, then redraws and writes back.
    ''' UpdateProperties still applies its rule, so if the selected theme is unchecked and several
    ''' others are checked, the first checked one becomes active, and with none checked the active
    ''' theme becomes empty.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click


        Dim pSelNode As TreeNode
        pSelNode = tvwThemes.SelectedNode

        m_sActiveTheme = pSelNode.Name
        PopulateForm()

        UpdateProperties()


    End Sub

    ''' <summary>
    ''' Ensures layer IDs and picks a free ID and a default name, then lets the editor change both
    ''' the options and the name. Only if EditTheme returns True is the theme added, checked, with a
    ''' copy of the edited options; an empty name from the editor keeps the default.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click

        'identify layers
        UniqueLayerIdentifiers()

        Dim sThemeID As String
        sThemeID = MakeThemeID()

        Dim sThemeName As String
        sThemeName = MakeThemeName()

        'set properties in theme editor
        Dim pThemeOptions As IPropertySet
        pThemeOptions = General_Functions.NewThemeProperties

        'edit the properties
        Dim bContinue As Boolean
        Dim fThemeEditor As FENDEVEXThemeEditor
        fThemeEditor = New FENDEVEXThemeEditor
        bContinue = fThemeEditor.EditTheme(m_MapFrame, pThemeOptions, sThemeName)
        If bContinue = True Then
            'set new properties

            If Len(fThemeEditor.ThemeName) > 0 Then
                sThemeName = fThemeEditor.ThemeName
            End If
            m_pThemes.SetProperty(sThemeID, sThemeName)

            m_pThemeStatus.SetProperty(sThemeID, True)

            Dim pObjectCopy As IObjectCopy
            pObjectCopy = New ObjectCopy
            ' Stored as a copy so the saved options do not share the object held by the editor
            ' form.
            pThemeOptions = CType(pObjectCopy.Copy(fThemeEditor.ThemeProperties), IPropertySet)
            m_pThemeProperties.SetProperty(sThemeID, pThemeOptions)

            ' The fields are changed first because PopulateForm redraws the tree from them, and
            ' UpdateProperties then reads the tree back into the working copy.
            PopulateForm()
            UpdateProperties()
        End If


    End Sub

    ''' <summary>
    ''' The new theme gets a fresh ID, the name "Copy of " plus the selected node text, a copy of
    ''' the selected theme's options and a checked status; the padding carried over in the node text
    ''' is trimmed by UpdateProperties.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click

        'identify layers
        UniqueLayerIdentifiers()

        Dim sThemeID As String
        sThemeID = MakeThemeID()

        Dim sThemeName As String
        sThemeName = "Copy of " & tvwThemes.SelectedNode.Text

        Dim pObjectCopy As IObjectCopy
        Dim pThemeOptions As IPropertySet
        pObjectCopy = New ObjectCopy
        pThemeOptions = CType(pObjectCopy.Copy(m_pThemeProperties.GetProperty(tvwThemes.SelectedNode.Name)), IPropertySet)

        m_pThemes.SetProperty(sThemeID, sThemeName)
        m_pThemeStatus.SetProperty(sThemeID, True)
        m_pThemeProperties.SetProperty(sThemeID, pThemeOptions)

        'refresh properties
        PopulateForm()
        UpdateProperties()


    End Sub

    ''' <summary>
    ''' Removes the selected theme's ID from all three sets and clears the active theme if it was
    ''' that one; UpdateProperties then picks a new active theme from the checked themes that
    ''' remain.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click

        'identify layers
        UniqueLayerIdentifiers()

        'remove the theme from the properties of the Therm Series frame
        Dim sThemeID As String
        sThemeID = tvwThemes.SelectedNode.Name

        m_pThemes.RemoveProperty(sThemeID)
        m_pThemeStatus.RemoveProperty(sThemeID)
        m_pThemeProperties.RemoveProperty(sThemeID)

        If sThemeID = m_sActiveTheme Then
            m_sActiveTheme = ""
        End If

        If m_pThemes.Count = 0 Then
            m_sActiveTheme = ""
        End If

        PopulateForm()
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' The selected theme is edited through a copy of its options, so cancelling the editor leaves
    ''' the stored options unchanged. On confirmation the name, the options and a checked status are
    ''' written under the same ID, so editing a theme also ticks it.
    ''' </summary>
    Private Sub cmdProperties_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProperties.Click

        'identify layers
        UniqueLayerIdentifiers()

        Dim sThemeID As String
        sThemeID = tvwThemes.SelectedNode.Name

        Dim sThemeName As String
        ' The node text still carries the padding added by PopulateForm; the stored name is
        ' trimmed later in UpdateProperties.
        sThemeName = tvwThemes.SelectedNode.Text

        Dim pObjectCopy As IObjectCopy
        Dim pThemeOptions As IPropertySet
        pObjectCopy = New ObjectCopy
        pThemeOptions = CType(pObjectCopy.Copy(m_pThemeProperties.GetProperty(tvwThemes.SelectedNode.Name)), IPropertySet)

        'edit the properties
        Dim bContinue As Boolean
        Dim fThemeEditor As FENDEVEXThemeEditor
        fThemeEditor = New FENDEVEXThemeEditor
        bContinue = fThemeEditor.EditTheme(m_MapFrame, pThemeOptions, sThemeName)
        If bContinue = True Then
            'set new properties

            If Len(fThemeEditor.ThemeName) > 0 Then
                sThemeName = fThemeEditor.ThemeName
            End If
            m_pThemes.SetProperty(sThemeID, sThemeName)
            m_pThemeStatus.SetProperty(sThemeID, True)

            pObjectCopy = New ObjectCopy
            pThemeOptions = CType(pObjectCopy.Copy(fThemeEditor.ThemeProperties), IPropertySet)
            m_pThemeProperties.SetProperty(sThemeID, pThemeOptions)

            PopulateForm()
            UpdateProperties()
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected theme one place up by rebuilding m_pThemes in a new order from the
    ''' flattened node list. For example, with nodes A, B and C and C selected (Index 2), nNewIndex
    ''' is 3, so when i reaches 2 C is inserted before B is added, giving A, C, B.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUp.Click

        'save the properties of the selected item

        Dim pNodeCol As Collection

        pNodeCol = MakeNodeCollection(tvwThemes.Nodes)

        Dim pNode As TreeNode

        Dim nNewIndex As Short

        Dim i As Object
        ' A node at Index 0 is already first, and nothing changes.
        If tvwThemes.SelectedNode.Index > 0 Then

            nNewIndex = CShort(tvwThemes.SelectedNode.Index + 1)

            'now build a new set of themes
            Dim pTmpThemes As IPropertySet
            pTmpThemes = New PropertySet

            Dim sKeyToSelect As String              'we must keep this before rewriting the list
            Dim sValueToSelect As String            'we must keep this before rewriting the list
            sKeyToSelect = tvwThemes.SelectedNode.Name
            sValueToSelect = tvwThemes.SelectedNode.Text

            For i = 1 To (pNodeCol.Count)

                If i = nNewIndex - 1 Then
                    pTmpThemes.SetProperty(sKeyToSelect, sValueToSelect)
                End If

                pNode = CType(pNodeCol.Item(i), TreeNode)

                ' The moved node is skipped at its old position because it has already been
                ' inserted; its text is kept as shown, padding included, and trimmed by
                ' UpdateProperties.
                If pNode.Name <> sKeyToSelect Then
                    pTmpThemes.SetProperty(pNode.Name, pNode.Text)
                End If
            Next

            ' Only the order and the names change; status and options stay keyed by ID, so they
            ' follow the theme.
            m_pThemes = pTmpThemes

            'refresh the form
            'now go back and refresh the form
            PopulateForm()

            'select the item I moved
            tvwThemes.SelectedNode = tvwThemes.Nodes(sKeyToSelect)
            tvwThemes.Nodes(sKeyToSelect).EnsureVisible()
            ' PopulateForm selected the first node and disabled Up, so both buttons are reset here
            ' from the moved node's new index.
            If tvwThemes.Nodes(sKeyToSelect).Index = 0 Then
                cmdUp.Enabled = False
            Else
                cmdUp.Enabled = True
            End If

            If tvwThemes.Nodes(sKeyToSelect).Index = tvwThemes.Nodes.Count - 1 Then
                cmdDown.Enabled = False
            Else
                cmdDown.Enabled = True
            End If

            ' Writes the new order into the working copy and marks the page dirty.
            UpdateProperties()
        End If

    End Sub
    ''' <summary>
    ''' Moves the selected theme one place down. For example, with A, B and C and A selected (Index
    ''' 0), nNewIndex is 1, so A is skipped at i = 1 and added right after B at i = 2, giving B, A,
    ''' C.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDown.Click

        'save the properties of the selected item

        Dim pNodeCol As Collection

        pNodeCol = MakeNodeCollection(tvwThemes.Nodes)

        Dim pNode As TreeNode

        Dim nNewIndex As Short

        Dim i As Object
        ' The last node cannot move down; pNodeCol.Count - 1 is its index because PopulateForm
        ' adds only root nodes.
        If tvwThemes.SelectedNode.Index < pNodeCol.Count - 1 Then

            nNewIndex = CShort(tvwThemes.SelectedNode.Index + 1)

            'now build a new set of themes
            Dim pTmpThemes As IPropertySet
            pTmpThemes = New PropertySet

            Dim sKeyToSelect As String              'we must keep this before rewriting the list
            Dim sValueToSelect As String            'we must keep this before rewriting the list
            sKeyToSelect = tvwThemes.SelectedNode.Name
            sValueToSelect = tvwThemes.SelectedNode.Text

            For i = 1 To pNodeCol.Count
                pNode = CType(pNodeCol.Item(i), TreeNode)
                If pNode.Name <> sKeyToSelect Then
                    pTmpThemes.SetProperty(pNode.Name, pNode.Text)
                End If

                If i = nNewIndex + 1 Then
                    pTmpThemes.SetProperty(sKeyToSelect, sValueToSelect)
                End If
            Next

            m_pThemes = pTmpThemes

            'refresh the form
            'now go back and refresh the form
            PopulateForm()

            'select the item I moved
            tvwThemes.SelectedNode = tvwThemes.Nodes(sKeyToSelect)
            tvwThemes.Nodes(sKeyToSelect).EnsureVisible()
            If tvwThemes.Nodes(sKeyToSelect).Index = 0 Then
                cmdUp.Enabled = False
            Else
                cmdUp.Enabled = True
            End If

            If tvwThemes.Nodes(sKeyToSelect).Index = tvwThemes.Nodes.Count - 1 Then
                cmdDown.Enabled = False
            Else
                cmdDown.Enabled = True
            End If

            UpdateProperties()
        End If

    End Sub

    ''' <summary>
    ''' Any check change on the active theme clears it, so UpdateProperties chooses again. For
    ''' example, unticking the active THEME2 while THEME1 and THEME3 stay checked makes THEME1
    ''' active; check changes made by PopulateForm are ignored through m_bInitializing.
    ''' </summary>
    Private Sub tvwThemes_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwThemes.AfterCheck

        If m_bInitializing = True Then Exit Sub

        Dim pThemeNode As TreeNode
        pThemeNode = eventArgs.Node

        If pThemeNode.Name = m_sActiveTheme Then
            pThemeNode.NodeFont = New Font(tvwThemes.Font, FontStyle.Regular)

            m_sActiveTheme = ""
        End If

        UpdateProperties()


    End Sub

    ''' <summary>
    ''' Only updates the move buttons from the clicked node: the first node cannot move up and the
    ''' last cannot move down, so with a single node both stay disabled.
    ''' </summary>
    Private Sub tvwThemes_NodeMouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwThemes.NodeMouseClick

        If m_bInitializing = True Then Exit Sub

        If eventArgs.Node.Index = 0 Then
            cmdUp.Enabled = False
        Else
            cmdUp.Enabled = True
        End If

        If eventArgs.Node.Index = tvwThemes.Nodes.Count - 1 Then
            cmdDown.Enabled = False
        Else
            cmdDown.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Flattens the tree in pre-order, each parent before its children, down to six levels, into a
    ''' one-based Collection; deeper nodes are left out. Since PopulateForm adds only root nodes,
    ''' the result lists them in display order.
    ''' </summary>
    Private Function MakeNodeCollection(ByVal Nodes As TreeNodeCollection) As Collection

        Dim CurrentNode As TreeNode
        Dim OutCol As Collection = Nothing
        Dim pNode As TreeNode
        Dim ParentNode As TreeNode
        Dim level0Node As TreeNode
        Dim level1Node As TreeNode
        Dim level2Node As TreeNode

        OutCol = New Collection

        For Each CurrentNode In Nodes
            OutCol.Add(CurrentNode)
            For Each pNode In CurrentNode.Nodes
                OutCol.Add(pNode)
                For Each ParentNode In pNode.Nodes
                    OutCol.Add(ParentNode)
                    For Each level0Node In ParentNode.Nodes
                        OutCol.Add(level0Node)
                        For Each level1Node In level0Node.Nodes
                            OutCol.Add(level1Node)
                            For Each level2Node In level1Node.Nodes
                                OutCol.Add(level2Node)
                            Next
                        Next
                    Next
                Next
            Next
        Next

        MakeNodeCollection = OutCol
        Return MakeNodeCollection
    End Function

    ''' <summary>
    ''' Each keystroke in a macro field writes the whole form state back and marks the page dirty;
    ''' setting Text in PopulateForm raises this event too, and the flag check ignores it.
    ''' </summary>
    Private Sub txtBeforeDocument_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeDocument.TextChanged
        If m_bInitializing = True Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub txtBeforeModule_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeModule.TextChanged
        If m_bInitializing = True Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub txtBeforeMacro_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeMacro.TextChanged
        If m_bInitializing = True Then Exit Sub

        UpdateProperties()
    End Sub

    ''' <summary>
    ''' The after-macro fields follow the same write-back as the before-macro fields above.
    ''' </summary>
    Private Sub txtAfterDocument_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterDocument.TextChanged

        If m_bInitializing = True Then Exit Sub

        UpdateProperties()

    End Sub

    Private Sub txtAfterModule_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterModule.TextChanged

        If m_bInitializing = True Then Exit Sub

        UpdateProperties()

    End Sub

    Private Sub txtAfterMacro_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterMacro.TextChanged

        If m_bInitializing = True Then Exit Sub

        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Ticking either run-macro box is written back at once, in the same way as the text fields.
    ''' </summary>
    Private Sub chkRunMacroBefore_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRunMacroBefore.CheckStateChanged
        If m_bInitializing = True Then Exit Sub

        UpdateProperties()
    End Sub

    Private Sub chkRunMacroAfter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRunMacroAfter.CheckStateChanged
        If m_bInitializing = True Then Exit Sub

        UpdateProperties()
    End Sub
End Class
