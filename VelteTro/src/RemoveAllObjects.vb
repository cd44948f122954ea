' Provides an ArcMap command that runs only after a Yes/No confirmation. On Yes it deletes every
' book, series and page layout named by three managers. It then walks the page layout's elements
' and gives each element that one of eight element managers recognizes a new, empty custom
' property set. Last, it calls Refresh on a DormeNiaManager. The removals always run before the
' element scan. The registrar hooks add the class to ArcMap's command category, OnCreate stores
' the application hook, and OnClick does the work and then makes the command with a fixed UID the
' current tool.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.esriSystem

Imports FENDEVEXSeriesText
Imports FENDEVEXLocator
Imports FENDEVEXKey
Imports FENDEVEXMapSeries
Imports FENDEVEXPageIndex
Imports EvnoLor
Imports FENDEVEXBookLayouts
Imports BriteZa
Imports SelteVia
Imports DormeNia
Imports FENDEVEXDynamicLegend
Imports FENDEVEXDetailFrame
Imports FENDEVEXExceptionHandler
Imports System.Diagnostics

''' <summary>
''' Unlike the other two commands, this one overrides no
''' Enabled property and checks no license level in OnCreate.
''' </summary>
<ComClass(RemoveAllObjects.ClassId, RemoveAllObjects.InterfaceId, RemoveAllObjects.EventsId), _
    ProgId("VelteTro.RemoveAllObjects")> _
Public NotInheritable Class RemoveAllObjects
    Inherits BaseCommand

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Registration function of ArcGIS Component Category Registrar
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' The ComRegisterFunction attribute makes regasm call this during COM registration. It
        ' passes the type to the private helper that writes the category entry.
        ArcGISCategoryRegistration(registerType)
    End Sub

    ''' <summary>
    ''' Unregistration of ArcGIS Component Category Registrar
    ''' </summary>
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Called by regasm on unregistration and mirrors RegisterFunction.
        ArcGISCategoryUnregistration(registerType)
    End Sub

    ''' <summary>
    ''' Register
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Each outer pair of braces is a literal brace around the format slot. Guid formatting
        ' gives lowercase hex, so ClassId yields
        ' HKEY_CLASSES_ROOT\CLSID\{71f5a058-6c16-4ec6-b2f3-35cd2e86ef90}.
        Dim strRegKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' MxCommands from the ADF CATIDs namespace files this key under the ArcMap commands
        ' component category, which is how ArcMap lists the command.
        MxCommands.Register(strRegKey)
    End Sub

    ''' <summary>
    ''' Unregister
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        ' Builds the same key as registration, so the same category entry is removed.
        Dim strRegKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(strRegKey)
    End Sub

#End Region
    ''' <summary>
    ''' The ComClass attribute binds these three GUIDs to the class, its default interface and its
    ''' event interface. ClassId is the GUID that ends up in the registry key above.
    ''' </summary>
    Public Const ClassId As String = "71F5A058-6C16-4EC6-B2F3-35CD2E86EF90"
    Public Const InterfaceId As String = "FD3225A2-F497-4C9E-A1E0-F1DC6F3E6959"
    Public Const EventsId As String = "CC64D4C6-C0BE-420B-8FD0-685D5D97D3C2"

    ''' <summary>
    ''' Set in OnCreate and read in OnClick for the document and the current tool. If OnCreate got
    ''' no hook it stays Nothing, and OnClick then fails inside its Try and shows the error dialog.
    ''' </summary>
    Private m_application As IApplication

    ''' <summary>
    ''' Fills the BaseCommand fields that ArcMap reads for the command's texts, then loads the icon.
    ''' </summary>
    Public Sub New()
        m_category = "SelriNex Tools" 'localizable text 
        m_caption = "Remove all SelriNex multi-page objects from MXD..."  'localizable text 
        m_message = "Remove all SelriNex multi-page objects from MXD.  Only one Layout will remain in MXD."  'localizable text 
        m_toolTip = "Remove all SelriNex multi-page objects from MXD..."  'localizable text 
        m_name = "SelriNex_RemoveAllObjects"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        Try
            Dim bitmapResourceName As String = "RemoveAllObjects.bmp"
            ' This Bitmap constructor looks up an embedded resource in the type's assembly. If the
            ' resource is missing, the exception is only traced and the command is created without
            ' an icon.
            m_bitmap = New Bitmap(Me.GetType, bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' With no hook the method returns early, leaving m_application Nothing and m_enabled at
        ' its BaseCommand default.
        If hook Is Nothing Then
            Exit Sub
        End If

        ' Assigned before the type check, through the implicit conversion that Option Strict Off
        ' allows.
        m_application = hook

        ' Only an ArcMap application hook enables the command; any other host leaves it disabled.
        If TypeOf hook Is IMxApplication Then
            m_enabled = True
        Else
            m_enabled = False
        End If
    End Sub

    Public Overrides Sub OnClick()
        Try

            ' These are Visual Basic Collection objects, indexed from 1.
            Dim keys, pPageLayoutKeys, groupKeys As Collection
            Dim tocManager As DormeNia.DormeNiaManager
            Dim oName As String
            Dim pageLayoutManager As SelteVia.FENDEVEXPageLayoutManager
            Dim bookManager As FENDEVEXBookLayoutManager
            Dim seriesManager As FENDEVEXSeriesLayoutManager
            ' Declared as Object, so it serves both the 1-based collection loops and, through
            ' CInt, the 0-based group element index.
            Dim i As Object
            Dim pUID As ESRI.ArcGIS.esriSystem.IUID
            Dim activeTool As ICommandItem


            Dim mxdoc As IMxDocument
            Dim result As Object
            ' Any reply other than Yes skips all removal and resetting, but the tool switch after
            ' End If still runs.
            result = MsgBox("WARNING: This operation can not be undone!" & ControlChars.NewLine & ControlChars.NewLine & "This tool removes all SelriNex Multi-Page objects from your ArcMap Mxd Document!" & ControlChars.NewLine & ControlChars.NewLine & "Only a copy of the currently active layout with all its map elements reverted to" & ControlChars.NewLine & "normal ArcGIS behavior will be left in the document." _
                & ControlChars.NewLine & ControlChars.NewLine & "Proceed with removing all SelriNex multi-page objects?", MsgBoxStyle.YesNo, "Remove all Multi-Page Objects?")
            If result = MsgBoxResult.Yes Then
                mxdoc = m_application.Document
                ' Switches ArcMap to layout view when another view is active. The element scan
                ' below reads mxdoc.PageLayout either way.
                If Not TypeOf mxdoc.ActivatedView Is IPageLayout Then mxdoc.ActiveView = mxdoc.PageLayout

                bookManager = New FENDEVEXBookLayoutManager
                seriesManager = New FENDEVEXSeriesLayoutManager
                pageLayoutManager = New SelteVia.FENDEVEXPageLayoutManager

                ' Each manager's key collection is read once here, before any removal starts.
                keys = bookManager.BookKeys
                groupKeys = seriesManager.Keys
                pPageLayoutKeys = pageLayoutManager.Keys

                Dim books, groups, spreads As Collection
                books = New Collection
                groups = New Collection
                spreads = New Collection

                ' The names are copied into local collections, so the removal loops walk a fixed
                ' snapshot rather than the collections the managers returned. An empty key
                ' collection makes both its copy loop and its removal loop run zero times.
                For i = 1 To keys.Count
                    oName = CStr(keys.Item(i))
                    books.Add(oName, , , )
                Next

                For i = 1 To groupKeys.Count
                    oName = CStr(groupKeys.Item(i))
                    groups.Add(oName, , , )
                Next

                For i = 1 To pPageLayoutKeys.Count
                    oName = CStr(pPageLayoutKeys.Item(i))
                    spreads.Add(oName, , , )
                Next

                ' Removal runs in this order: books, then series groups, then page layouts. Each
                ' call gets a name string taken from the snapshot.
                For i = 1 To books.Count
                    oName = CStr(books.Item(i))
                    bookManager.RemoveBook(oName)
                Next

                For i = 1 To groups.Count
                    oName = CStr(groups.Item(i))
                    seriesManager.Remove(oName)
                Next

                For i = 1 To spreads.Count
                    oName = CStr(spreads.Item(i))
                    pageLayoutManager.Remove(oName)
                Next

                Dim pageLayout As IPageLayout
                Dim pT As ESRI.ArcGIS.esriSystem.IPropertySet

                Dim pGraphicsContainer As ESRI.ArcGIS.Carto.IGraphicsContainer
                Dim pElement, pSubElement As ESRI.ArcGIS.Carto.IElement
                Dim pElementProps As ESRI.ArcGIS.Carto.IElementProperties

                Dim thisMapSeriesManager As FENDEVEXMapSeriesManager
                Dim thisSeriesLocatorManager As FENDEVEXSeriesLocatorManager
                Dim thisSeriesKeyManager As FENDEVEXSeriesKeyManager
                Dim thisSeriesTextManager As FENDEVEXSeriesTextManager
                Dim thisSeriesIndexManager As EvnoLorManager
                Dim thisPageIndexManager As FENDEVEXPageIndex.FENDEVEXPageIndexManager
                Dim thisDynamicLegendManager As FENDEVEXDynamicLegendManager
                Dim thisDetailFrameManager As FENDEVEXDetailFrameManager

                Dim pEnumElement As ESRI.ArcGIS.Carto.IEnumElement
                Dim pGroupElement As ESRI.ArcGIS.Carto.IGroupElement
                Dim pMapFrame As ESRI.ArcGIS.Carto.IMapFrame
                Dim pTextElement As ESRI.ArcGIS.Carto.ITextElement

                ' Fetched after all removals, so the scan sees only the elements that remain once
                ' the managers have done their work.
                pageLayout = mxdoc.PageLayout
                pGraphicsContainer = pageLayout

                thisMapSeriesManager = New FENDEVEXMapSeriesManager
                thisSeriesLocatorManager = New FENDEVEXSeriesLocatorManager
                thisSeriesKeyManager = New FENDEVEXSeriesKeyManager
                thisSeriesTextManager = New FENDEVEXSeriesTextManager
                thisSeriesIndexManager = New EvnoLorManager
                thisPageIndexManager = New FENDEVEXPageIndex.FENDEVEXPageIndexManager
                thisDynamicLegendManager = New FENDEVEXDynamicLegendManager
                thisDetailFrameManager = New FENDEVEXDetailFrameManager

                ' Reset and Next walk only the layout's top-level elements. Children are checked
                ' one level down below, but elements nested deeper are never visited.
                pGraphicsContainer.Reset()
                pElement = pGraphicsContainer.Next
                Do Until pElement Is Nothing
                    ' The branches test IMapFrame, ITextElement, IEnumElement and IGroupElement in
                    ' that order. An element is handled only by the first interface it matches.
                    If TypeOf pElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                        pMapFrame = pElement
                        ' The map frame checks form an ElseIf chain, so only the first manager
                        ' that claims the frame acts. Its action replaces the element's custom
                        ' property with a new, empty property set.
                        If thisMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pElement
                            ' The fresh PropertySetClass discards whatever custom property the
                            ' element held. Frames that no manager recognizes keep theirs.
                            pElementProps.CustomProperty = pT
                        ElseIf thisSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pElement
                            pElementProps.CustomProperty = pT
                        ElseIf thisSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pElement
                            pElementProps.CustomProperty = pT
                        End If
                    ElseIf TypeOf pElement Is ESRI.ArcGIS.Carto.ITextElement Then
                        pTextElement = pElement
                        If thisSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pElement
                            pElementProps.CustomProperty = pT
                        End If
                    ElseIf TypeOf pElement Is ESRI.ArcGIS.Carto.IEnumElement Then
                        ' Elements that enumerate children are walked with their own Reset/Next
                        ' cursor. Among the children, only map frames and text elements are
                        ' tested, using the same checks as at top level.
                        pEnumElement = pElement
                        pEnumElement.Reset()
                        pSubElement = pEnumElement.Next
                        Do Until pSubElement Is Nothing
                            If TypeOf pSubElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                                pMapFrame = pSubElement
                                If thisMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                ElseIf thisSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                ElseIf thisSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                End If
                            ElseIf TypeOf pSubElement Is ESRI.ArcGIS.Carto.ITextElement Then
                                pTextElement = pSubElement
                                If thisSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                End If
                            End If
                            pSubElement = pEnumElement.Next
                        Loop
                    ElseIf TypeOf pElement Is ESRI.ArcGIS.Carto.IGroupElement Then
                        pGroupElement = pElement
                        ' Unlike the map frame chain, these four checks are independent Ifs. A
                        ' group claimed by more than one manager is reset once per claim and still
                        ' ends with an empty property set.
                        If thisSeriesIndexManager.IsSeriesIndexElement(pGroupElement) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pGroupElement
                            pElementProps.CustomProperty = pT
                        End If
                        If thisPageIndexManager.IsPageIndexElement(pGroupElement) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pGroupElement
                            pElementProps.CustomProperty = pT
                        End If
                        If thisDynamicLegendManager.IsDynamicLegendElement(pGroupElement) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pGroupElement
                            pElementProps.CustomProperty = pT
                        End If
                        If thisDetailFrameManager.IsDetailFrameElement(pGroupElement) Then
                            pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                            pElementProps = pGroupElement
                            pElementProps.CustomProperty = pT
                        End If
                        ' Children are indexed from 0 to ElementCount - 1, so an empty group skips
                        ' the loop. Only map frame and text children are tested.
                        For i = 0 To pGroupElement.ElementCount - 1
                            pSubElement = pGroupElement.Element(CInt(i))
                            If TypeOf pSubElement Is ESRI.ArcGIS.Carto.IMapFrame Then
                                pMapFrame = pSubElement
                                If thisMapSeriesManager.IsMapSeriesFrame(pMapFrame) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                ElseIf thisSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                ElseIf thisSeriesKeyManager.IsSeriesKeyFrame(pMapFrame) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                End If
                            ElseIf TypeOf pSubElement Is ESRI.ArcGIS.Carto.ITextElement Then
                                pTextElement = pSubElement
                                If thisSeriesTextManager.IsSeriesTextElement(pTextElement) Then
                                    pT = New ESRI.ArcGIS.esriSystem.PropertySetClass
                                    pElementProps = pSubElement
                                    pElementProps.CustomProperty = pT
                                End If
                            End If
                        Next
                    End If
                    ' Advancing the cursor after every branch keeps the loop from seeing an
                    ' element twice. The loop ends when Next returns Nothing.
                    pElement = pGraphicsContainer.Next
                Loop

                ' Refresh runs only after both the removals and the element scan, so it sees the
                ' final state of the document.
                tocManager = New DormeNia.DormeNiaManager
                tocManager.Refresh()

                ' Drops every reference this method holds; nothing below reads them.
                tocManager = Nothing
                bookManager = Nothing
                seriesManager = Nothing
                pageLayoutManager = Nothing
                keys = Nothing
                groupKeys = Nothing
                pPageLayoutKeys = Nothing
                books = Nothing
                groups = Nothing
                spreads = Nothing
                thisMapSeriesManager = Nothing
                thisSeriesLocatorManager = Nothing
                thisSeriesKeyManager = Nothing
                thisSeriesTextManager = Nothing
                thisSeriesIndexManager = Nothing
                thisPageIndexManager = Nothing
                thisDynamicLegendManager = Nothing
                thisDetailFrameManager = Nothing
                pGraphicsContainer = Nothing
                pageLayout = Nothing
                mxdoc = Nothing

                ' Reached only if every step above finished. An exception earlier jumps to the
                ' handler, and any removals already made stay in the document.
                MsgBox("All SelriNex multi-page objects have been removed from document!", MsgBoxStyle.Information, "Multi-Page Objects Removed")
            End If

            ' Runs whether or not the user confirmed. It looks up the command with this fixed UID
            ' among the document's command bars and makes it the current tool if found; if it is
            ' not found, the current tool is left as it was.
            pUID = New ESRI.ArcGIS.esriSystem.UIDClass
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            activeTool = m_application.Document.CommandBars.Find(pUID, False, False)

            If Not activeTool Is Nothing Then
                m_application.CurrentTool = activeTool
            End If
        Catch ex As Exception
            ' Any exception in the click path, including a missing hook or document, is reported
            ' here instead of reaching ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to remove selrinex object from MXD." & ControlChars.NewLine, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.[Default])
        End Try
    End Sub

    ''' <summary>
    ''' The getter has no Return, so it yields the Boolean default False and the command never shows
    ''' as checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property

End Class
