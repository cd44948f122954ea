' Defines an ArcMap toolbar and the six drop-down menus it holds, each exposed as a COM class that
' the host creates by its ProgID. When the assembly is registered for COM, each class's register
' function builds a registry key path from its class GUID and adds the class to the ArcMap command
' bars component category; unregistering removes it the same way. When the toolbar is created, its
' constructor adds the menus by the ProgID strings declared on the menu classes below. Each menu's
' constructor then fills itself with commands by ProgID, and some use BeginGroup to split their
' commands into separated groups. The classes share no state; they are linked only through those
' ProgID strings.
Imports System
Imports ESRI.ArcGIS.ADF.CATIDs
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' ComClass makes ClassId the type's GUID, which the register function reads back as
''' registerType.GUID, and the ProgId here is the name the host uses to create the toolbar.
''' </summary>
<ComClass(FENDEVEXLayoutsToolbar.ClassId, FENDEVEXLayoutsToolbar.InterfaceId, FENDEVEXLayoutsToolbar.EventsId), _
ProgId("RaldeTia.FENDEVEXLayoutsToolbar")> _
Public NotInheritable Class FENDEVEXLayoutsToolbar
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseToolbar
    ''' <summary>
    ''' These three GUID strings feed the ComClass attribute above; each class in this file carries
    ''' its own distinct set.
    ''' </summary>
    Public Const ClassId As String = "030AFD26-0B21-4EB6-B332-1772FD3B6CD6"
    Public Const InterfaceId As String = "AD3ABCB2-04B5-4A65-85C8-6FA48D1670D8"
    Public Const EventsId As String = "E82020E3-A258-4D53-B67E-26371908C1B5"

    ''' <summary>
    ''' Called during COM registration of the assembly, once for this class; ComVisible False keeps
    ''' this helper off the class's COM interface.
    ''' </summary>
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Add any COM registration code after the ArcGISCategoryRegistration() call

        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Add any COM unregistration code after the ArcGISCategoryUnregistration() call

        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces are literal braces around the formatted GUID, and Guid.ToString gives
        ' lowercase hex, so for this class the key is
        ' HKEY_CLASSES_ROOT\CLSID\{030afd26-0b21-4eb6-b332-1772fd3b6cd6}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Adds the class behind this key to the ArcMap command bars component category, which is
        ' how ArcMap discovers the toolbar.
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Builds the key exactly as registration does, so removal targets the same category entry.
        MxCommandBars.Unregister(regKey)
    End Sub
#End Region

    ''' <summary>
    ''' Sets the toolbar's caption and ID, then adds its menus in display order.
    ''' </summary>
    Public Sub New()

        ' m_barCaption is the title shown on the toolbar, and m_barID is its identifying name;
        ' each menu below sets its own pair.
        MyBase.m_barCaption = "SelriNex Layout Manager"
        MyBase.m_barID = "FENDEVEXLayoutsToolbar"

        ' Each string must match a ProgId attribute on a menu class in this file, so renaming a
        ' menu's ProgId means changing the string here too. Items appear in call order, which
        ' places View third on the bar even though ViewMenu is declared last.
        AddItem("RaldeTia.LayoutsMenu")
        AddItem("RaldeTia.EditMenu")
        AddItem("RaldeTia.ViewMenu")
        AddItem("RaldeTia.InsertMenu")
        AddItem("RaldeTia.ToolsMenu")
        AddItem("RaldeTia.HelpMenu")

    End Sub

End Class

''' <summary>
''' Same registration pattern as the toolbar, under its own GUIDs; the ProgId here is the string the
''' toolbar passes to AddItem.
''' </summary>
<ComClass(LayoutsMenu.ClassId, LayoutsMenu.InterfaceId, LayoutsMenu.EventsId), _
ProgId("RaldeTia.LayoutsMenu")> _
Public NotInheritable Class LayoutsMenu
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseMenu
    Public Const ClassId As String = "D17DEE0D-56B3-4858-B9A5-7E6692251568"
    Public Const InterfaceId As String = "2AE71D39-D90C-4F5A-B354-9BD823DCBDD2"
    Public Const EventsId As String = "8D8BC702-D049-46EE-887B-D310F0CAE216"

    ''' <summary>
    ''' -8 is the Win32 index for a window's owner handle, the nIndex value SetWindowLong takes to
    ''' change which window owns another.
    ''' </summary>
    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Private m_application As ESRI.ArcGIS.Framework.IApplication

#Region "ArcGIS Component Category Registrar generated code"

    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Each menu registers itself separately from the toolbar, so every menu gets its own
        ' category entry under its own GUID.
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Holds three commands with no BeginGroup call, so they appear as one block in the listed
    ''' order.
    ''' </summary>
    Public Sub New()

        MyBase.m_barCaption = "Layout"
        MyBase.m_barID = "FENDEVEXLayoutsMenu"

        AddItem("VelteTro.PreviewPages")
        AddItem("VelteTro.Print")
        AddItem("VelteTro.Export")
    End Sub

End Class

<ComClass(EditMenu.ClassId, EditMenu.InterfaceId, EditMenu.EventsId), _
ProgId("RaldeTia.EditMenu")> _
Public NotInheritable Class EditMenu
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseMenu
    Public Const ClassId As String = "4A0B85B0-553B-46DA-9A99-93EC63C7F0FA"
    Public Const InterfaceId As String = "676E25FC-C102-4E10-B5EB-F82E558DBCB9"
    Public Const EventsId As String = "55B827E5-8617-43B1-A435-83E35ACCC69B"

    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Private m_application As ESRI.ArcGIS.Framework.IApplication

#Region "ArcGIS Component Category Registrar generated code"

    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Same registration steps as the toolbar, keyed by this menu's own GUID.
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Builds four groups: six conversion commands, eleven property-deletion commands, two anchor
    ''' commands, and one section command.
    ''' </summary>
    Public Sub New()

        MyBase.m_barCaption = "Edit"
        MyBase.m_barID = "FENDEVEXEditMenu"

        ' These first six items share one group; each later BeginGroup call makes the next added
        ' item start a new group with a separator before it.
        AddItem("VelteTro.CnvToSeriesMap")
        AddItem("VelteTro.CnvToThematicMap")
        AddItem("VelteTro.CnvToLocatorMap")
        AddItem("VelteTro.CnvToKeyMap")
        AddItem("VelteTro.CnvToSeriesText")
        AddItem("VelteTro.CnvToGeoText")

        ' The ten Del items here list element types in the same order as the ten New items on the
        ' Insert menu.
        BeginGroup()
        AddItem("VelteTro.DelSeriesMapProps")
        AddItem("VelteTro.DelThematicMapProps")
        AddItem("VelteTro.DelLocatorMapProps")
        AddItem("VelteTro.DelKeyMapProps")
        AddItem("VelteTro.DelDetailFrameProps")
        AddItem("VelteTro.DelSeriesTextProps")
        AddItem("VelteTro.DelGeoTextProps")
        AddItem("VelteTro.DelDynamicLegendProps")
        AddItem("VelteTro.DelPageIndexProps")
        AddItem("VelteTro.DelSeriesIndexProps")

        'Add the Legend Labeler DeleteLegendLabelerProperties command to the Edit menu
        AddItem("FENDEVEXLegendLabeler.DeleteLegendLabelerProperties")

        ' No BeginGroup precedes the legend labeler entry, so it joins the deletion group and
        ' brings that group to eleven items. This BeginGroup opens the two-item anchor group.
        BeginGroup()
        AddItem("VelteTro.CnvToAnchoredElement")
        AddItem("VelteTro.DelAnchorProps")

        ' EditSectionProperties is the only item in the last group.
        BeginGroup()
        AddItem("VelteTro.EditSectionProperties")

    End Sub

End Class

<ComClass(InsertMenu.ClassId, InsertMenu.InterfaceId, InsertMenu.EventsId), _
ProgId("RaldeTia.InsertMenu")> _
Public NotInheritable Class InsertMenu
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseMenu
    Public Const ClassId As String = "7CF7125E-E141-403A-9EB3-DCD1DEB72CD7"
    Public Const InterfaceId As String = "39D633C3-13D4-4C55-B9AD-1FB34F15DBD0"
    Public Const EventsId As String = "CA778C97-6F19-4A64-BA82-592638B81189"

    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Private m_application As ESRI.ArcGIS.Framework.IApplication


#Region "ArcGIS Component Category Registrar generated code"
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)

        ' Same registration steps as the toolbar, keyed by this menu's own GUID.
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Adds ten creation commands in one block with no group breaks.
    ''' </summary>
    Public Sub New()

        MyBase.m_barCaption = "Insert"
        MyBase.m_barID = "FENDEVEXInsertMenu"
        ' The element types follow the same order as the Del items on the Edit menu: series map
        ' first and series index last.
        AddItem("VelteTro.NewSeriesMap")
        AddItem("VelteTro.NewThematicMap")
        AddItem("VelteTro.NewLocatorMap")
        AddItem("VelteTro.NewKeyMap")
        AddItem("VelteTro.NewDetailFrame")
        AddItem("VelteTro.NewSeriesText")
        AddItem("VelteTro.NewGeoText")
        AddItem("VelteTro.NewDynamicLegend")
        AddItem("VelteTro.NewPageIndex")
        AddItem("VelteTro.NewSeriesIndex")
    End Sub

End Class

<ComClass(ToolsMenu.ClassId, ToolsMenu.InterfaceId, ToolsMenu.EventsId), _
ProgId("RaldeTia.ToolsMenu")> _
Public NotInheritable Class ToolsMenu
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseMenu
    Public Const ClassId As String = "A9805086-44A2-4F56-AEA7-633F8B4E6371"
    Public Const InterfaceId As String = "1FF6D347-F099-40A0-81A8-FA35F411607B"
    Public Const EventsId As String = "6A21480D-8B67-4EFD-9EF1-532D6800C62B"

    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Private m_application As ESRI.ArcGIS.Framework.IApplication


#Region "ArcGIS Component Category Registrar generated code"

    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Same registration steps as the toolbar, keyed by this menu's own GUID.
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Adds commands from three ProgID prefixes, split by BeginGroup into four groups.
    ''' </summary>
    Public Sub New()

        MyBase.m_barCaption = "Tools"
        MyBase.m_barID = "FENDEVEXToolsMenu"

        ' Add the wizards in the SelriNex Wizards assembly to the Tools menu
        AddItem("FENDEVEXWizards.BookWizardCommand")
        ' The three wizard commands and the legend labeler that follows them share the first
        ' group, because no BeginGroup is called between them.
        AddItem("FENDEVEXWizards.GridWizardCommand")
        AddItem("FENDEVEXWizards.IndexingWizardCommand")

        'Add the LegendLabeler command to the ToolsMenu
        AddItem("FENDEVEXLegendLabeler.LegendLabeler")

        ' This BeginGroup and the two after it give groups of two, three and one item.
        BeginGroup()
        AddItem("VelteTro.CopyLayers")
        AddItem("VelteTro.ReplaceTextInLayouts")

        BeginGroup()
        AddItem("VelteTro.MergePDFs")
        AddItem("VelteTro.RemoveAllObjects")
        AddItem("VelteTro.ReplacePathsInLayouts")

        ' Register sits alone in the final group at the bottom of the menu.
        BeginGroup()
        AddItem("VelteTro.Register")

    End Sub

End Class

<ComClass(HelpMenu.ClassId, HelpMenu.InterfaceId, HelpMenu.EventsId), _
ProgId("RaldeTia.HelpMenu")> _
Public NotInheritable Class HelpMenu
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseMenu
    Public Const ClassId As String = "92F50BE6-0A6A-4B6F-A6E5-87E718EAAC3B"
    Public Const InterfaceId As String = "AEAA6E61-1C23-49BB-B264-157F3BB0F086"
    Public Const EventsId As String = "07AA91CE-3F10-4058-802C-60C6629D3D0C"

    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Private m_application As ESRI.ArcGIS.Framework.IApplication

#Region "ArcGIS Component Category Registrar generated code"
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Same registration steps as the toolbar, keyed by this menu's own GUID.
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Produces two single-item groups, Help and About, separated by one BeginGroup call.
    ''' </summary>
    Public Sub New()

        MyBase.m_barCaption = "Help"
        MyBase.m_barID = "FENDEVEXHelpMenu"
        AddItem("VelteTro.Help")
        BeginGroup()
        AddItem("VelteTro.About")
    End Sub

End Class

<ComClass(ViewMenu.ClassId, ViewMenu.InterfaceId, ViewMenu.EventsId), _
ProgId("RaldeTia.ViewMenu")> _
Public NotInheritable Class ViewMenu
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseMenu
    Public Const ClassId As String = "F89F381E-C697-4114-9611-BB1F9D172D0E"
    Public Const InterfaceId As String = "BCE7237C-E27A-4DA0-B776-4E69ABDD44F8"
    Public Const EventsId As String = "9D48AFDE-8E92-4421-93D5-94445BFDD1AD"

    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Private m_application As ESRI.ArcGIS.Framework.IApplication

#Region "ArcGIS Component Category Registrar generated code"

    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Same registration steps as the toolbar, keyed by this menu's own GUID.
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Produces three groups: TOCCommand alone at the top, then the two refresh commands, then
    ''' ActivateLayout.
    ''' </summary>
    Public Sub New()



        MyBase.m_barCaption = "View"
        MyBase.m_barID = "FENDEVEXViewMenu"
        ' This item uses a different ProgID prefix from the rest of the menu, so it resolves to a
        ' separately registered class.
        AddItem("DormeNia.TOCCommand")
        BeginGroup()
        AddItem("VelteTro.RefreshLayout")
        AddItem("VelteTro.RefreshTOC")

        BeginGroup()
        AddItem("VelteTro.ActivateLayout")
    End Sub

End Class
