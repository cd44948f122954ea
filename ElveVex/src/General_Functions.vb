Option Strict Off
Option Explicit On
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports FENDEVEXExceptionHandler


Partial Module General_Functions

#Region "GetDeviceCaps declaration"
    Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As Integer, ByVal nIndex As Integer) As Integer
#End Region

    ''' <summary>
    ''' Draws the symbol through a GDI device context into a new bitmap of the given size, which the
    ''' caller then owns. If no HDC is obtained, the bitmap comes back blank.
    ''' </summary>
    Public Function ImageFromSymbol(ByVal symbol As ISymbol, ByVal width As Integer, ByVal height As Integer) As System.Drawing.Image
        Dim theBitmap As New System.Drawing.Bitmap(width, height)
        Dim g As System.Drawing.Graphics
        Dim hdc As IntPtr
        Dim geom As IGeometry
        Dim env As IEnvelope
        Dim Trans As ITransformation
        Dim OffSet As Integer

        ' Boilerplate functional code for ArcGIS Desktop based on
        ' the sample StyleGalleryItem.DrawToDC method. To create bitmaps
        ' equivalent to the style gallery item you should use this function,
        ' modifying variables like OffSet and the defaults in CreateSymShape
        ' to produce the appearance you want.

        g = System.Drawing.Graphics.FromImage(theBitmap)

        'Get the device context (this is what GDI calls a hDC)
        hdc = g.GetHdc

        'Code with a variable defined as "object" should be tested for nothing
        geom = Nothing
        ' With OffSet 0 the envelope spans the whole bitmap. A larger value insets it from each
        ' edge.
        OffSet = 0

        If hdc <> IntPtr.Zero Then
            ' A pseudo-envelope to define the size to draw the symbol
            env = New EnvelopeClass()

            'modify the envelope size based on whether the envelope is fully
            'available or is to be centered.
            If TypeOf symbol Is IMarkerSymbol Then
                ' The marker, text and line cases use only the band from half the height up to the
                ' full height. For a 32 by 16 image with OffSet 0 the envelope runs from (0, 8) to
                ' (32, 16). The "/" is floating-point division, so an odd height such as 15 gives
                ' 7.5.
                env.PutCoords(OffSet, (height - OffSet) / 2, width - OffSet, height - OffSet)
            ElseIf TypeOf symbol Is ITextSymbol Then
                env.PutCoords(OffSet, (height - OffSet) / 2, width - OffSet, height - OffSet)
            ElseIf TypeOf symbol Is ILineSymbol Or TypeOf symbol Is ITextSymbol Then
                env.PutCoords(OffSet, (height - OffSet) / 2, width - OffSet, height - OffSet)
            Else
                ' Fill and other symbols get the full image rectangle, and CreateSymShape returns
                ' that envelope itself as the shape to draw.
                env.PutCoords(OffSet, OffSet, width - OffSet, height - OffSet)
            End If

            'Create a Transform which defines the projection (operation)

            Trans = CreateTransFromDC(CInt(hdc), width, height)

            ' Adjust features to be drawn appropriately
            geom = CreateSymShape(symbol, env)

            If Not (Trans Is Nothing) And Not (geom Is Nothing) Then
                'Have to call setupDC, Draw, and then ResetDC or the numSymbols loop won't
                'draw into the right place (the DC gets reset back beyond the top left corner
                'of the drawing area)
                symbol.SetupDC(CInt(hdc), Trans)
                symbol.Draw(geom)
                symbol.ResetDC()
            Else
                ' The error goes to the caller with this code, and no bitmap is returned.
                g.ReleaseHdc(hdc)
                g.Dispose()
                theBitmap.Dispose()
                Err.Raise(-2147214496, "basDrawSymbol.DrawToDC", _
                      "Could not create required Transformation or Geometry for this draw operation.")
            End If

        End If

        ' While the HDC is held, GDI+ refuses other operations on this Graphics, so it is released
        ' before disposing.
        g.ReleaseHdc(hdc)   'Always have to release the DC or you'll leak memory
        g.Dispose()

        Return theBitmap

    End Function

    ''' <summary>
    ''' A marker is drawn at the envelope's centroid, and a line or text symbol along a polyline on
    ''' the envelope's lower edge. For the 32 by 16 example the marker sits at (16, 12) and the line
    ''' runs from (0, 8) to (32, 8). Any other symbol gets the envelope itself.
    ''' </summary>
    Function CreateSymShape(ByVal pSymbol As ISymbol, ByVal pEnvelope As IEnvelope) As IGeometry
        Dim pArea As IArea
        Dim pPolyline As IPolyline
        Dim pShape As IGeometry

        ' Return the appropriate geometric shape for symbol based on envelope defined
        pShape = Nothing
        If TypeOf pSymbol Is IMarkerSymbol Then
            pArea = CType(pEnvelope, IArea)
            pShape = pArea.Centroid
        ElseIf TypeOf pSymbol Is ILineSymbol Or TypeOf pSymbol Is ITextSymbol Then
            pPolyline = New PolylineClass
            pPolyline.FromPoint = pEnvelope.LowerLeft
            pPolyline.ToPoint = pEnvelope.LowerRight
            pShape = pPolyline
        Else
            pShape = pEnvelope
        End If

        CreateSymShape = pShape
        Exit Function

    End Function
    ''' <summary>
    ''' Reads CustomProperty, then "SelriNexProperties", then "ThematicSeriesProperties". Raises
    ''' error -2147220991 instead of returning Nothing when that path is incomplete, so callers
    ''' should test HasThematicSeriesProperties first.
    ''' </summary>
    Public Function GetSeriesProperties(ByRef MapFrame As ESRI.ArcGIS.Carto.IMapFrame) As ESRI.ArcGIS.esriSystem.IPropertySet

        'PURPOSE:   This function gets the properties associated with the thematic series properties.
        'INPUTS:    mapFrame implementing IMapFrame.
        'RETURNS:   A ESRI.ArcGIS.esriSystem.IPropertySet Interface.
        'NOTES:     Will raise an error if the mapFrame is not logic aware.

        'Check first if the series properties are present.
        If HasThematicSeriesProperties(MapFrame) Then

            Dim map_frame_properties As ESRI.ArcGIS.esriSystem.IPropertySet
            Dim map_frame_as_element As ESRI.ArcGIS.Carto.IElement = MapFrame
            Dim element_properties As ESRI.ArcGIS.Carto.IElementProperties = map_frame_as_element

            map_frame_properties = element_properties.CustomProperty

            Dim selrinex_properties As ESRI.ArcGIS.esriSystem.IPropertySet = map_frame_properties.GetProperty("SelriNexProperties")
            GetSeriesProperties = selrinex_properties.GetProperty("ThematicSeriesProperties")
        Else
            Err.Raise(vbObjectError + 513, "ThematicSeriesProperties.GetSeriesProperties", "MapFrame has no thematic series properties.")
        End If

    End Function
    ''' <summary>
    ''' True only when the element's custom property holds a "SelriNexProperties" set, and that set
    ''' holds a "ThematicSeriesProperties" value that is itself an IPropertySet. Every other case
    ''' yields False, never an error.
    ''' </summary>
    Public Function HasThematicSeriesProperties(ByRef MapFrame As ESRI.ArcGIS.Carto.IMapFrame) As Boolean

        'PURPOSE:   Check if the MapFrame has been configured by the Series
        '           tool for a spatial query before.
        'INPUTS:    Implementer of IMapFrame.
        'RETURNS:   Boolean.

        HasThematicSeriesProperties = False

        Dim map_frame_properties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim map_frame_as_element As ESRI.ArcGIS.Carto.IElement = MapFrame

        If HasSelriNexProperties(map_frame_as_element) Then

            Dim element_properties As ESRI.ArcGIS.Carto.IElementProperties = map_frame_as_element
            map_frame_properties = element_properties.CustomProperty

            Dim selrinex_properties As ESRI.ArcGIS.esriSystem.IPropertySet = map_frame_properties.GetProperty("SelriNexProperties")

            'Checking for thematic properties.
            On Error Resume Next
            ' When the key is missing or the value does not convert, the error is ignored and the
            ' variable stays Nothing, which TypeName reports as "Nothing".
            Dim thematic_series_properties As ESRI.ArcGIS.esriSystem.IPropertySet = selrinex_properties.GetProperty("ThematicSeriesProperties")
            If TypeName(thematic_series_properties) <> "Nothing" Then
                If TypeOf selrinex_properties.GetProperty("ThematicSeriesProperties") Is ESRI.ArcGIS.esriSystem.IPropertySet Then
                    HasThematicSeriesProperties = True
                End If
            End If

        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Requires CustomProperty to be an IPropertySet containing a "SelriNexProperties" entry that is
    ''' also an IPropertySet.
    ''' </summary>
    Private Function HasSelriNexProperties(ByRef pElement As ESRI.ArcGIS.Carto.IElement) As Boolean

        'PURPOSE:   This function is used to check if the Custom Property
        '           of the element contains PropertySets for this tool.
        'INPUTS:    pElement as Element
        'RETURNS:   Boolean.

        'Check if the pElement has properties defined for this tool (SelriNex).
        HasSelriNexProperties = False

        Dim custom_properties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim element_properties As ESRI.ArcGIS.Carto.IElementProperties = pElement
        ' An empty custom property means no tool data. Returning here avoids the type test and the
        ' GetProperty calls below.
        If IsNothing(element_properties.CustomProperty) Then Exit Function

        If TypeOf element_properties.CustomProperty Is ESRI.ArcGIS.esriSystem.IPropertySet Then

            custom_properties = element_properties.CustomProperty

            'Checking for SelriNex properties.
            On Error Resume Next
            Dim selrinex_properties As ESRI.ArcGIS.esriSystem.IPropertySet = custom_properties.GetProperty("SelriNexProperties")

            If TypeName(selrinex_properties) <> "Nothing" Then
                If TypeOf custom_properties.GetProperty("SelriNexProperties") _
                Is ESRI.ArcGIS.esriSystem.IPropertySet Then
                    HasSelriNexProperties = True
                End If
            End If
        End If

        Exit Function

    End Function
    ''' <summary>
    ''' Returns the first map whose name equals sFrameName, or Nothing when none does.
    ''' </summary>
    Public Function FindDataFrame(ByRef pDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef sFrameName As String) As ESRI.ArcGIS.Carto.IMap

        'PURPOSE:   This function will find and return a IMap, based on a given
        '           string, from the active document.
        'INPUTS:    STRING.
        'RETURNS:   A IMap interface.

        Dim oMap As ESRI.ArcGIS.Carto.IMap
        Dim i As Integer

        For i = 0 To pDoc.Maps.Count - 1
            If pDoc.Maps.Item(i).Name = sFrameName Then
                oMap = pDoc.Maps.Item(i)
                Exit For
            End If
        Next i

        If Not (oMap Is Nothing) Then
            FindDataFrame = oMap
        End If

        Exit Function

    End Function
    ''' <summary>
    ''' Each call creates separate, empty nested sets, so series built from it share no state. Macro
    ''' options start off with empty names and type "Tool".
    ''' </summary>
    Public Function NewSeriesProperties() As ESRI.ArcGIS.esriSystem.IPropertySet

        Dim pPropertySet As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pThemes As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pThemeStatus As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pThemeProperties As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim sActive As String = ""

        Dim bRunMacroBefore As Boolean = False
        Dim bRunMacroAfter As Boolean = False
        Dim bCanDrawThemes As Boolean = False
        Dim sMacroBeforeDocument As String = ""
        Dim sMacroBeforeModule As String = ""
        Dim sMacroBeforeMacro As String = ""
        Dim sMacroAfterDocument As String = ""
        Dim sMacroAfterModule As String = ""
        Dim sMacroAfterMacro As String = ""
        Dim sMacroType As String = "Tool"

        'Using the PropertySet.SetProperty function add a property and an associated value.
        pPropertySet.SetProperty("Themes", pThemes)
        pPropertySet.SetProperty("ThemeStatus", pThemeStatus)
        pPropertySet.SetProperty("ThemeProperties", pThemeProperties)
        pPropertySet.SetProperty("ActiveTheme", sActive)

        pPropertySet.SetProperty("RunMacroBefore", bRunMacroBefore)
        pPropertySet.SetProperty("MacroBeforeDocument", sMacroBeforeDocument)
        pPropertySet.SetProperty("MacroBeforeModule", sMacroBeforeModule)
        pPropertySet.SetProperty("MacroBeforeMacro", sMacroBeforeMacro)
        pPropertySet.SetProperty("RunMacroAfter", bRunMacroAfter)
        pPropertySet.SetProperty("MacroAfterDocument", sMacroAfterDocument)
        pPropertySet.SetProperty("MacroAfterModule", sMacroAfterModule)
        pPropertySet.SetProperty("MacroAfterMacro", sMacroAfterMacro)
        pPropertySet.SetProperty("MacroType", sMacroType)
        pPropertySet.SetProperty("CanDrawThemes", bCanDrawThemes)
        ' Series sets are marked as version 2, and the theme sets from NewThemeProperties as
        ' version 3.
        pPropertySet.SetProperty("Version", 2)

        NewSeriesProperties = pPropertySet

        Exit Function

    End Function
    ''' <summary>
    ''' Builds whatever containers are missing, then stores pProperties under
    ''' "ThematicSeriesProperties", replacing any earlier value. Returns True whenever it runs to
    ''' the end.
    ''' </summary>
    Public Function SetSeriesProperties(ByRef pMapFrame As ESRI.ArcGIS.Carto.IMapFrame, ByRef pProperties As ESRI.ArcGIS.esriSystem.IPropertySet) As Boolean

        Dim map_frame_properties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pMapFrameAsElement As ESRI.ArcGIS.Carto.IElement = pMapFrame
        Dim elementProperties As ESRI.ArcGIS.Carto.IElementProperties = pMapFrameAsElement
        Dim pSelriNexProperties As ESRI.ArcGIS.esriSystem.IPropertySet

        SetSeriesProperties = False

        'Check if the pMapFrameAsElement has properties defined for this tool (SelriNex).
        If Not HasSelriNexProperties(pMapFrameAsElement) Then
            'Create new PropertySet
            If IsNothing(elementProperties.CustomProperty) Then
                map_frame_properties = New ESRI.ArcGIS.esriSystem.PropertySet
                elementProperties.CustomProperty = map_frame_properties
            ElseIf Not (TypeOf elementProperties.CustomProperty Is ESRI.ArcGIS.esriSystem.IPropertySet) Then
                map_frame_properties = New ESRI.ArcGIS.esriSystem.PropertySet
                elementProperties.CustomProperty = map_frame_properties
            Else
                ' An existing property set is reused, so its other keys survive.
                map_frame_properties = elementProperties.CustomProperty
            End If
            pSelriNexProperties = New ESRI.ArcGIS.esriSystem.PropertySet
            map_frame_properties.SetProperty("SelriNexProperties", pSelriNexProperties)

        Else

            map_frame_properties = elementProperties.CustomProperty
            pSelriNexProperties = map_frame_properties.GetProperty("SelriNexProperties")

        End If

        pSelriNexProperties.SetProperty("ThematicSeriesProperties", pProperties)
        SetSeriesProperties = True

        Exit Function

    End Function
    ''' <summary>
    ''' Does nothing when no series properties exist. The "SelriNexProperties" container is left in
    ''' place after removal.
    ''' </summary>
    Public Sub DeleteSeriesProperties(ByRef pMapFrame As ESRI.ArcGIS.Carto.IMapFrame)

        Dim pElement As ESRI.ArcGIS.Carto.IElement = pMapFrame
        Dim elementProperties As ESRI.ArcGIS.Carto.IElementProperties = pElement
        Dim map_frame_properties As ESRI.ArcGIS.esriSystem.IPropertySet

        If HasThematicSeriesProperties(pMapFrame) Then

            map_frame_properties = elementProperties.CustomProperty
            Dim pSelriNexProperties As ESRI.ArcGIS.esriSystem.IPropertySet
            pSelriNexProperties = map_frame_properties.GetProperty("SelriNexProperties")
            pSelriNexProperties.RemoveProperty("ThematicSeriesProperties")

        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Numbering starts at 1 even when Name itself is free. "Layers" gives "Layers 1", or "Layers
    ''' 2" if "Layers 1" already exists, and so on until no data frame has the name.
    ''' </summary>
    Public Function MakeDataFrameName(ByRef pDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef Name As String) As String
        ' ensure the name of this new data frame is unique
        Dim pMap As ESRI.ArcGIS.Carto.IMap
        Dim sNewName As String
        Dim i As Object = 1
        sNewName = Name & " " & i
        pMap = General_Functions.FindDataFrame(pDoc, sNewName)
        Do Until [pMap] Is Nothing
            i = i + 1
            sNewName = Name & " " & i
            pMap = General_Functions.FindDataFrame(pDoc, sNewName)
        Loop

        MakeDataFrameName = sNewName

        Exit Function
    End Function
    ''' <summary>
    ''' The name match ignores case. The search is depth-first in map order and the first match
    ''' wins, so a group is fully searched before any later top-level layer. Layers that are neither
    ''' composite nor feature layers are skipped. Returns Nothing when there is no match.
    ''' </summary>
    Public Function FindFeatureLayer(ByRef sLayerName As String, ByRef pMap As ESRI.ArcGIS.Carto.IMap) As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pTempLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pFLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pCompLayer As ESRI.ArcGIS.Carto.ICompositeLayer
        Dim i As Short

        ' PURPOSE: Accepts a String sLayerName and a MapObject pMap and returns
        ' a Layer object if sLayerName is found.  Returns Nothing It the layer
        ' is not found.  Should find the layer even if it is hidden within one or
        ' more group layers.

        For i = 0 To pMap.LayerCount - 1

            ' The composite test comes first, so a layer that is both composite and feature layer
            ' is searched inside and never matched by its own name.
            If TypeOf pMap.Layer(i) Is ESRI.ArcGIS.Carto.ICompositeLayer Then
                'Found a Group Layer, so look inside
                pCompLayer = pMap.Layer(i)
                pTempLayer = FindFeatureLayerInComposite(pCompLayer, sLayerName)
                If Not (pTempLayer Is Nothing) Then
                    pFLayer = pTempLayer
                    Exit For
                End If

            ElseIf TypeOf pMap.Layer(i) Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                'Found an outer Feature Layer, so check if matches the desired layer
                pTempLayer = pMap.Layer(i)
                If UCase(pTempLayer.Name) = UCase(sLayerName) Then
                    pFLayer = pTempLayer
                    Exit For
                End If
            End If
        Next i

        If pFLayer Is Nothing Then
            FindFeatureLayer = Nothing
        Else
            FindFeatureLayer = pFLayer
        End If

        Exit Function
    End Function
    Private Function FindFeatureLayerInComposite(ByRef pCompLayer As ESRI.ArcGIS.Carto.ICompositeLayer, ByRef sLayerName As String) As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pTemp As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pFLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pCompLayer2 As ESRI.ArcGIS.Carto.ICompositeLayer
        Dim i As Integer

        ' PURPOSE: Accepts a String sLayerName and an ICompositeLayer object and
        ' returns a valid Layer object if the sLayerName is found within the composite
        ' layer.  Returns Nothing if sLayerName isn't found.  Intended only for
        ' internal use as a helper function to FindFeatureLayer

        For i = 0 To pCompLayer.Count - 1

            If TypeOf pCompLayer.Layer(i) Is ESRI.ArcGIS.Carto.ICompositeLayer Then
                'Found a nested Group Layer, so look inside
                pCompLayer2 = pCompLayer.Layer(i)
                pTemp = FindFeatureLayerInComposite(pCompLayer2, sLayerName)
                If Not (pTemp Is Nothing) Then
                    pFLayer = pTemp
                    Exit For
                End If
            ElseIf TypeOf pCompLayer.Layer(i) Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                'Found a Feature Layer, so test it
                pTemp = pCompLayer.Layer(i)
                If UCase(pTemp.Name) = UCase(sLayerName) Then
                    pFLayer = pTemp
                    Exit For
                End If
            End If
        Next

        FindFeatureLayerInComposite = pFLayer

        Exit Function
    End Function
    ''' <summary>
    ''' Adds an ID only when no property-set extension already holds a non-empty "SelriNexUniqueID",
    ''' so repeated calls keep the first ID. Errors are ignored, so a layer without
    ''' ILayerExtensions, or a failure while adding, leaves the layer unchanged and raises nothing.
    ''' </summary>
    Public Sub SetUniqueLayerID(ByRef pLayer As ESRI.ArcGIS.Carto.ILayer)
        ' check if the internal selriNex layer is already defined
        Dim bHasID As Boolean = False

        On Error Resume Next

        ' Check if the layer extensions already has SelriNex unique ID

        Dim i As Object
        Dim varUnknown As stdole.IUnknown
        Dim pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pLayerExtensions As ESRI.ArcGIS.Carto.ILayerExtensions = pLayer
        Dim pExtension As stdole.IUnknown
        Dim pLayerID As ESRI.ArcGIS.esriSystem.UID
        Dim sID As String

        pLayerID = New ESRI.ArcGIS.esriSystem.UID

        ' determine if the extension already has a Selrinex unique ID property
        If Not pLayerExtensions Is Nothing Then
            For i = 0 To pLayerExtensions.ExtensionCount - 1
                pExtension = pLayerExtensions.Extension(i)
                If TypeOf pExtension Is ESRI.ArcGIS.esriSystem.IPropertySet Then
                    pPropSet = pExtension
                    ' An extension set without this key makes GetProperty fail. The error is
                    ' ignored and sID stays empty, so the loop goes on to the next extension.
                    sID = pPropSet.GetProperty("SelriNexUniqueID")
                    If Len(sID) > 0 Then
                        bHasID = True
                        Exit For
                    End If
                End If
            Next i

            ' set the unique ID extension
            If Not bHasID Then
                Dim pExtensions As ESRI.ArcGIS.esriSystem.IPropertySet
                pLayerID.Generate()
                pExtensions = New ESRI.ArcGIS.esriSystem.PropertySet
                ' The stored value is the string form of a freshly generated UID. It goes into its
                ' own new PropertySet rather than into any existing extension.
                pExtensions.SetProperty("SelriNexUniqueID", pLayerID.Value)
                varUnknown = pExtensions
                pLayerExtensions.AddExtension(varUnknown)
            End If
        End If

        Exit Sub
    End Sub
    ''' <summary>
    ''' Uses the same search as SetUniqueLayerID, so both agree on which extension holds the ID.
    ''' Returns "" when the layer has no extensions, no ID, or an error occurs during lookup.
    ''' </summary>
    Public Function GetUniqueLayerID(ByRef pLayer As ESRI.ArcGIS.Carto.ILayer) As String

        Dim sID As String = ""
        Dim i As Object
        Dim bHasID As Boolean = False
        Dim pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pLayerExtensions As ESRI.ArcGIS.Carto.ILayerExtensions = pLayer
        Dim pExtension As stdole.IUnknown

        ' Purpose:  This function will return a given layer's SelriNex UniqueID,
        ' or an empty string if the layer has none.

        GetUniqueLayerID = ""

        On Error Resume Next

        ' determine if the extension already has a Selrinex unique ID property
        If Not pLayerExtensions Is Nothing Then
            For i = 0 To pLayerExtensions.ExtensionCount - 1
                pExtension = pLayerExtensions.Extension(i)
                If TypeOf pExtension Is ESRI.ArcGIS.esriSystem.IPropertySet Then
                    pPropSet = pExtension
                    sID = pPropSet.GetProperty("SelriNexUniqueID")
                    If Len(sID) > 0 Then
                        bHasID = True
                        Exit For
                    End If
                End If
            Next i
            ' set the Unique ID for the Layer
            If bHasID Then
                GetUniqueLayerID = sID
            End If
        End If

        Exit Function
    End Function
    ''' <summary>
    ''' Defaults are layer visibility managed, no sorting, an empty extent, bookmark "&lt;None&gt;",
    ''' and four empty custom texts labelled "Custom Text 1" to "Custom Text 4".
    ''' </summary>
    Public Function NewThemeProperties() As ESRI.ArcGIS.esriSystem.IPropertySet

        Dim pPropertySet As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pLayersVis As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pLayersSel As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pLayersLegend As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pLayerOrder As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pCustomTexts As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim pCustomTextNames As ESRI.ArcGIS.esriSystem.IPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet
        Dim sBookMarkName As String
        Dim pExtent As ESRI.ArcGIS.Geometry.IEnvelope
        ' The two option codes are stored as Short, so readers get 16-bit integers back.
        Dim eThemeExtentOpt As Short
        Dim eNewLayerOpt As Short
        Dim bSortLayers, bLayerManaged As Boolean

        ' set all the custom text names and values
        pCustomTexts.SetProperty("CustomText1", "")
        pCustomTexts.SetProperty("CustomText2", "")
        pCustomTexts.SetProperty("CustomText3", "")
        pCustomTexts.SetProperty("CustomText4", "")
        pCustomTextNames.SetProperty("CustomText1", "Custom Text 1")
        pCustomTextNames.SetProperty("CustomText2", "Custom Text 2")
        pCustomTextNames.SetProperty("CustomText3", "Custom Text 3")
        pCustomTextNames.SetProperty("CustomText4", "Custom Text 4")

        ' set the simple properties
        eThemeExtentOpt = 0
        sBookMarkName = "<None>"
        pExtent = New ESRI.ArcGIS.Geometry.EnvelopeClass
        pExtent.SetEmpty()
        bSortLayers = False
        bLayerManaged = True
        eNewLayerOpt = 0

        'Using the PropertySet.SetProperty function add a property and an associated value.
        pPropertySet.SetProperty("LayersVisibility", pLayersVis)
        pPropertySet.SetProperty("LayersSelection", pLayersSel)
        pPropertySet.SetProperty("LayersLegend", pLayersLegend)
        pPropertySet.SetProperty("ManageLayerVisibility", bLayerManaged)
        pPropertySet.SetProperty("SortLayers", bSortLayers)
        pPropertySet.SetProperty("LayerOrder", pLayerOrder)
        pPropertySet.SetProperty("CustomTexts", pCustomTexts)
        pPropertySet.SetProperty("CustomTextNames", pCustomTextNames)
        pPropertySet.SetProperty("ThemeExtentOpt", eThemeExtentOpt)
        pPropertySet.SetProperty("BookMarkName", sBookMarkName)
        pPropertySet.SetProperty("Extent", pExtent)
        pPropertySet.SetProperty("NewLayerOpt", eNewLayerOpt)
        pPropertySet.SetProperty("Version", 3)

        NewThemeProperties = pPropertySet

        Exit Function
    End Function

    ''' <summary>
    ''' Compares pItem with each key (AsKey True) or each value, using late-bound equality. An empty
    ''' set returns False.
    ''' </summary>
    Public Function ExistsInProperties(ByRef pPropertySet As ESRI.ArcGIS.esriSystem.IPropertySet, ByRef pItem As Object, ByRef AsKey As Boolean) As Boolean
        ' Purpose:  This function will determine if a given item string already exists
        ' in the given PropertySet.

        Dim i As Object
        Dim varKeys As Object
        Dim varValues As Object

        ExistsInProperties = False

        ' get the keys and item values for easy comparison
        pPropertySet.GetAllProperties(varKeys, varValues)

        ' loop through the PropertySet and compare each key or item value
        For i = 0 To pPropertySet.Count - 1
            ' The key and value arrays come from GetAllProperties and are indexed by position up
            ' to Count - 1.
            If AsKey Then
                If varKeys(i) = pItem Then
                    ExistsInProperties = True
                    Exit For
                End If
            Else
                If varValues(i) = pItem Then
                    ExistsInProperties = True
                    Exit For
                End If
            End If
        Next i

        Exit Function

    End Function
    ''' <summary>
    ''' Each layer's own ID is tested before its children. Only IGroupLayer is descended, whereas
    ''' FindFeatureLayer descends any ICompositeLayer.
    ''' </summary>
    Public Function GetUniqueLayer(ByRef pMap As ESRI.ArcGIS.Carto.IMap, ByRef sUniqueID As String) As ESRI.ArcGIS.Carto.ILayer

        ' Purpose:  To return a layer based on a unique ID
        ' Input: Uniqued stored as a String
        ' Output: Layer if found otherwise nothing

        GetUniqueLayer = Nothing

        Dim i As Object
        For i = 0 To pMap.LayerCount - 1
            Dim pLayer As ESRI.ArcGIS.Carto.ILayer
            Dim pTempLayer As ESRI.ArcGIS.Carto.ILayer
            pLayer = pMap.Layer(i)
            If GetUniqueLayerID(pLayer) = sUniqueID Then
                GetUniqueLayer = pLayer
                Exit For
            ElseIf TypeOf pLayer Is ESRI.ArcGIS.Carto.IGroupLayer Then
                pTempLayer = GetUniqueLayerInGroup(pLayer, sUniqueID)
                If Not (pTempLayer Is Nothing) Then
                    GetUniqueLayer = pTempLayer
                    Exit For
                End If
            End If
        Next

        Exit Function
    End Function
    ''' <summary>
    ''' pLayer must implement ICompositeLayer. The callers pass only layers that passed the
    ''' IGroupLayer test.
    ''' </summary>
    Private Function GetUniqueLayerInGroup(ByRef pLayer As ESRI.ArcGIS.Carto.ILayer, ByRef sUniqueID As String) As ESRI.ArcGIS.Carto.ILayer

        ' Purpose:  To return a layer based on a unique ID
        ' Input: Group Layer, String of Unique ID
        ' Output: Layer if found otherwise nothing

        GetUniqueLayerInGroup = Nothing

        Dim pGroup As ESRI.ArcGIS.Carto.ICompositeLayer = pLayer
        Dim i As Object

        For i = 0 To pGroup.Count - 1
            Dim pLayerInGroup As ESRI.ArcGIS.Carto.ILayer
            pLayerInGroup = pGroup.Layer(i)
            Dim pTempLayer As ESRI.ArcGIS.Carto.ILayer
            If GetUniqueLayerID(pLayerInGroup) = sUniqueID Then
                GetUniqueLayerInGroup = pLayerInGroup
                Exit For
            ElseIf TypeOf pLayerInGroup Is ESRI.ArcGIS.Carto.IGroupLayer Then
                pTempLayer = GetUniqueLayerInGroup(pLayerInGroup, sUniqueID)
                If Not (pTempLayer Is Nothing) Then
                    GetUniqueLayerInGroup = pTempLayer
                    Exit For
                End If
            End If
        Next

        Exit Function
    End Function
End Module
