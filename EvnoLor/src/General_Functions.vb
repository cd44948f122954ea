Imports System.Drawing
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Module General_Functions


#Region "API Declarations"
    Public Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As Integer, ByVal nIndex As Integer) As Integer
#End Region


    ''' <summary>
    ''' Update ArcMap Status Bar.
    ''' </summary>
    ''' <param name="sMessage">
    ''' The message to display in the ArcMap status bar.
    ''' </param>
    ''' <param name="AnimationOnly">
    ''' Set to True to only start the message bar animation.
    ''' </param>
    ''' <param name="ClearStatusBar">
    ''' Set to True to clear the status bar (AnimationOnly must be False)
    ''' </param>
    ''' <remarks>
    '''     This code requires a reference to ESRI.ArcGIS.Framework library.
    ''' </remarks>
    Public Sub UpdateStatusBar( _
            ByVal sMessage As String, _
            Optional ByVal AnimationOnly As Boolean = False, _
            Optional ByVal ClearStatusBar As Boolean = False)

        ' Any failure is skipped here, including when the AppRef object cannot be created, so a
        ' status update never throws into the caller.
        On Error Resume Next

        ' Declare local variables.
        Dim pObject As Object
        Dim pApp As IApplication

        ' Get the existing instance of ArcMap. (ArcMap should already be running.)
        Dim pType As System.Type = CreateObject("esriFramework.AppRef").GetType()
        ' Creating esriFramework.AppRef returns a reference to the running application rather than
        ' starting a new one.
        pObject = Activator.CreateInstance(pType)
        pApp = CType(pObject, IApplication)

        ' ClearStatusBar takes precedence over AnimationOnly, and sMessage is ignored in both of
        ' those branches.
        If ClearStatusBar Then
            pApp.StatusBar.Message(0) = ""
            pApp.StatusBar.ProgressAnimation.Stop()
            pApp.StatusBar.ProgressAnimation.Hide()

        ElseIf (AnimationOnly = True) Then
            'Show and run the ProgressAnimation.
            pApp.StatusBar.ProgressAnimation.Show()

            'If you specify -1, Play will run continuously until you call the 
            'Step method, at which point the animation will update 
            'one frame and stop running.
            pApp.StatusBar.ProgressAnimation.Play(0, -1, -1)

        Else
            'Update the status bar message.
            pApp.StatusBar.Message(0) = sMessage

        End If
        ' This lets the status bar repaint during long work on the UI thread, but it also runs
        ' other queued UI events, so callers must tolerate being re-entered here.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Create and Image from a Symbol.
    ''' </summary>
    ''' <param name="symbol">
    ''' The symbol to create image from.
    ''' </param>
    ''' <param name="width">
    ''' The width for the image
    ''' </param>
    ''' <param name="height">
    ''' The height for the image.
    ''' </param>
    ''' <returns>
    ''' An Image object.
    ''' </returns>
    Public Function ImageFromSymbol(ByVal symbol As ISymbol, ByVal width As Integer, ByVal height As Integer) As Image
        'function that returns an image of the input symbol

        ' Function Dependencies:
        '   Reference the "Microsoft Windows Forms 1.0 Object Library"
        '   Reference the "ESRI.ArcGIS.Geometry.dll" assembly.
        '   Reference the "ESRI.ArcGIS.geodatabase.dll" assembly.

        'create the image with the same dimensions
        'as the symbol picture box ------Changed to pass width and height
        Dim iImg As New Bitmap(width, height)
        'initialize a graphics variable from the image
        Dim iGraphic As Graphics = Graphics.FromImage(CType(iImg, Image))
        'get the windows dc from the graphics
        Dim DeviceContext As IntPtr = iGraphic.GetHdc
        Dim iOutlineBox As IGeometry = Nothing

        ' With a zero margin every box spans the full width of the image.
        Dim margin As Integer = 0
        ' When no device context is obtained, drawing is skipped and a blank bitmap is still
        ' returned.
        Try
            If DeviceContext <> IntPtr.Zero Then

                'create the raw geometry for the symbol
                ' to fit in...in the Picturebox
                Dim f_OutlineBox As IEnvelope = New EnvelopeClass()
                'Fix for the vertical line symbols
                If TypeOf symbol Is IMarkerSymbol Then
                    ' Markers are drawn at the centroid of this box. For a 32 x 16 image the box is
                    ' (0,8)-(32,16), so the point is (16,12).
                    f_OutlineBox.PutCoords(CType(margin, Double), CType((height - margin) / 2, Double), CType(width - margin, Double), CType(height - margin, Double))
                ElseIf TypeOf symbol Is ITextSymbol Then
                    ' Text symbols match this branch first, so the combined test below only ever
                    ' matches line symbols.
                    f_OutlineBox.PutCoords(CType(margin, Double), CType((height - margin) / 2, Double), CType(width - margin, Double), CType(height - margin, Double))
                ElseIf (TypeOf symbol Is ILineSymbol) Or (TypeOf symbol Is ITextSymbol) Then
                    ' The shape is the bottom edge of this box, so the line lies at half the height.
                    ' For a 32 x 16 image it runs from (0,8) to (32,8).
                    f_OutlineBox.PutCoords(CType(margin, Double), CType((height - margin) / 2, Double), CType(width - margin, Double), CType(height - margin, Double))
                Else
                    ' Fill and any other symbol types use the whole image as their envelope.
                    f_OutlineBox.PutCoords(CType(margin, Double), CType(margin, Double), CType(width - margin, Double), CType(height - margin, Double))
                End If

                'create the transformation
                Dim pTransformation As ITransformation = CreateTransFromDC(CType(DeviceContext, Integer), width, height)
                'set the output shape to be the geometry
                iOutlineBox = CreateSymShape(symbol, f_OutlineBox)
                ' Both the transformation and the shape are required; if either is missing, error
                ' vbObjectError + 7008 is raised.
                If Not (pTransformation Is Nothing) And Not (iOutlineBox Is Nothing) Then
                    ' Set up and draw the symbol.
                    symbol.SetupDC(DeviceContext, pTransformation)
                    ' SetupDC must come before Draw, and ResetDC must follow it so the symbol no
                    ' longer holds the device context.
                    symbol.Draw(iOutlineBox)
                    symbol.ResetDC()

                Else
                    Err.Raise(vbObjectError + 7008, "basDrawSymbol.DrawToDC", "Could not create required Transformation or Geometry for this draw operation.")
                End If
            End If
        Finally
            'release the hdc and dispose the graphics
            iGraphic.ReleaseHdc(DeviceContext)
            ' The device context is released before the Graphics is disposed, and both happen before
            ' the bitmap is handed out.
            iGraphic.Dispose()
        End Try

        ' The caller owns the returned Bitmap and is responsible for disposing it.
        Return iImg
    End Function

    ''' <summary>
    ''' Returns a point for marker symbols, a two-point polyline for line and text symbols, and the
    ''' envelope itself for anything else.
    ''' </summary>
    Public Function CreateSymShape(ByVal pSymbol As ISymbol, ByVal pEnvelope As IEnvelope) As IGeometry
        ' Summary:
        '   Returns a drawable geometry for the symbol.
        '
        ' Parameters:
        '   pSymbol:
        '       The symbol.
        '   pEnvelope:
        '       The envelope that defines the output shape
        '
        ' Remarks:
        '   Returns the envelope itself if the SymbolType isn't handled.
        '   Requires a reference to the ESRI ArcGIS Geometry Control.


        Dim pOutput As IGeometry = Nothing

        ' The marker test comes first, so a symbol that is also a line or text symbol still gets a
        ' point.
        If TypeOf pSymbol Is IMarkerSymbol Then

            'Get the center of the output shape.
            Dim pArea As IArea = CType(pEnvelope, IArea)
            pOutput = pArea.Centroid

        ElseIf (TypeOf pSymbol Is ILineSymbol) Or (TypeOf pSymbol Is ITextSymbol) Then

            Dim pLine As IPolyline = New PolylineClass()
            ' The line runs along the envelope's lower edge from its left corner to its right
            ' corner.
            pLine.FromPoint = pEnvelope.LowerLeft
            pLine.ToPoint = pEnvelope.LowerRight
            pOutput = pLine

        Else
            pOutput = pEnvelope
        End If


        Return pOutput

    End Function


    ' Summary:
    '   Contains functions for retrieving "Series Index Properties" from a group element.
    ''' <summary>
    ''' Returns the series index properties for a group element as a propertyset.
    ''' </summary>
    ''' <param name="GroupElement">Group element to get series index properties for</param>
    ''' <returns>  A Property Set holding the series index properties for a group.</returns>
    ''' <remarks>  Requires a reference to the ESRI ArcGIS Framework software.</remarks>
    Public Function GetSeriesIndexProperties(ByRef GroupElement As IGroupElement) As IPropertySet

        ' Expected layout: CustomProperty is a property set holding "SelriNexProperties", which
        ' holds "SeriesIndexProperties". If the check fails, error vbObjectError + 513 is raised
        ' instead of a result being returned.
        If HasSeriesIndexProperties(GroupElement) Then
            Dim pElement As IElement
            Dim pMapSeriesProperties As IPropertySet
            Dim pSelriNexProperties As IPropertySet

            pElement = GroupElement
            pMapSeriesProperties = CType(CType(pElement, IElementProperties).CustomProperty, IPropertySet)
            pSelriNexProperties = CType(pMapSeriesProperties.GetProperty("SelriNexProperties"), IPropertySet)

            GetSeriesIndexProperties = CType(pSelriNexProperties.GetProperty("SeriesIndexProperties"), IPropertySet)
        Else
            'the group element does not have series index properties
            Err.Raise(vbObjectError + 513, "SeriesIndexProperties.GetSeriesIndexProperties", "Group Element has no series index properties.")
        End If
    End Function


    ''' <summary>
    '''   Returns whether the group element has series index properties.
    ''' </summary>
    ''' <param name="GroupElement">Group Element to check.</param>
    ''' <returns> True if the group element has series index properties.</returns>
    ''' <remarks>     Requires a reference to ESRI ArcGIS Framework library </remarks>
    Public Function HasSeriesIndexProperties(ByRef GroupElement As IGroupElement) As Boolean

        HasSeriesIndexProperties = False

        Dim pElement As IElement
        pElement = CType(GroupElement, IElement)

        If HasSelriNexProperties(pElement) Then

            Dim pMapSeriesProperties As IPropertySet
            Dim pSelriNexProperties As IPropertySet
            Dim pSeriesProperties As IPropertySet

            pMapSeriesProperties = CType(CType(pElement, IElementProperties).CustomProperty, IPropertySet)
            ' GetProperty raises on a missing key. With errors skipped, the variable stays Nothing
            ' and the result stays False.
            On Error Resume Next
            pSelriNexProperties = CType(pMapSeriesProperties.GetProperty("SelriNexProperties"), IPropertySet)
            pSeriesProperties = CType(pSelriNexProperties.GetProperty("SeriesIndexProperties"), IPropertySet)
            If TypeName(pSeriesProperties) <> "Nothing" Then
                ' The property is read a second time to confirm that the stored value really is a
                ' property set before returning True.
                If TypeOf pSelriNexProperties.GetProperty("SeriesIndexProperties") Is IPropertySet Then
                    HasSeriesIndexProperties = True
                End If

            End If

        End If

    End Function

    ''' <summary>
    '''     Returns whether a pElement has selrinex properties.
    ''' </summary>
    ''' <param name="pElement">pElement to check.</param>
    ''' <returns>   True if the element has selrinex properties </returns>
    ''' <remarks> Requires a reference to ESRI ArcGIS Framework library.</remarks>
    Private Function HasSelriNexProperties(ByRef pElement As IElement) As Boolean
        'routine to return there is a map series property set on this element
        Dim pElementProperties As IElementProperties
        Dim pMapSeriesProperties As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        HasSelriNexProperties = False

        pElementProperties = CType(pElement, IElementProperties)
        ' A missing custom property returns False before any cast is attempted.
        If IsNothing(pElementProperties.CustomProperty) = True Then Exit Function
        If TypeOf (pElementProperties.CustomProperty) Is IPropertySet Then
            pMapSeriesProperties = CType(pElementProperties.CustomProperty, IPropertySet)
            ' A missing "SelriNexProperties" key raises inside GetProperty. That error is skipped
            ' and the function returns False.
            On Error Resume Next
            pSelriNexProperties = CType(pMapSeriesProperties.GetProperty("SelriNexProperties"), IPropertySet)

            If TypeName(pSelriNexProperties) <> "Nothing" Then
                If TypeOf pMapSeriesProperties.GetProperty("SelriNexProperties") Is IPropertySet Then
                    HasSelriNexProperties = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    '''  Returns an esri frame object from the data frame name
    ''' </summary>
    ''' <param name="pMxDoc"> ArcMap document </param>
    ''' <param name="sDataFrameName"> Data frame name.</param>
    ''' <returns>   Map Frame interface.</returns>
    ''' <remarks>   Requires references to the ESRI ArcGIS Carto and ArcMapUI Libraries.</remarks>
    Public Function FindDataFrame(ByRef pMxDoc As IMxDocument, ByRef sDataFrameName As String) As IMapFrame

        'routine to locate a data frame object

        Dim pGraphicsContainer As IGraphicsContainer
        Dim pCurFrameElement As IFrameElement
        Dim pDataFrame As IMap
        Dim pMapFrame As IMapFrame

        ' The page layout is used as a graphics container so the frame element holding the named
        ' map can be located.
        pGraphicsContainer = pMxDoc.PageLayout
        'move through graphicscontainer and find the frame
        pDataFrame = FindMap(pMxDoc, sDataFrameName)
        pCurFrameElement = pGraphicsContainer.FindFrame(pDataFrame)
        If pCurFrameElement Is Nothing Then
            ' Error vbObjectError + 513 is raised when no frame element on the page layout holds
            ' the named map.
            Err.Raise(vbObjectError + 513, "GeneralFunctions.FindDataFrame", "DataFrame Not found.")
        End If
        pMapFrame = pCurFrameElement
        Return pMapFrame
    End Function

    ''' <summary>
    ''' Finds a Map object from a Data Frame Name
    ''' </summary>
    ''' <param name="pDoc">       ArcMapDocument </param>
    ''' <param name="sFrameName"> Data Frame Name</param>
    ''' <returns>   Map Object </returns>
    Public Function FindMap(ByRef pDoc As IMxDocument, ByRef sFrameName As String) As IMap
        Dim i As Integer
        Dim pMap As IMap
        Dim pFoundMap As IMap

        For i = 0 To pDoc.Maps.Count - 1
            ' The match is exact and case-sensitive, unlike FindLayer, and the first map with the
            ' name wins.
            If pDoc.Maps.Item(i).Name = sFrameName Then
                pFoundMap = pDoc.Maps.Item(i)
                Exit For
            End If
        Next i

        If Not pFoundMap Is Nothing Then
            pMap = pFoundMap
        End If
        ' Returns Nothing when no map has the given name.
        Return pMap
    End Function

    ''' <summary>
    '''  Locates a layer in the provided map by layer name.
    ''' </summary>
    ''' <param name="sLayerName">  Layer name to search for.</param>
    ''' <param name="pMap"> Map to search in.</param>
    ''' <returns>  A feature layer if found, else nothing. </returns>
    ''' <remarks>  Requires references to ArcGIS Carto Library. </remarks>
    Public Function FindLayer(ByRef sLayerName As String, ByRef pMap As IMap) As IFeatureLayer

        'function to locate a layer based on the name of the layer

        Dim i As Short
        Dim pFeatureLayer As IFeatureLayer
        ' Only top-level layers are examined, so feature layers nested inside a group layer are
        ' not found. The Short counter limits the loop to 32767 layers.
        For i = 0 To pMap.LayerCount - 1
            If TypeOf pMap.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = CType(pMap.Layer(i), IFeatureLayer)
                ' Names are compared case-insensitively, and the first matching feature layer is
                ' returned.
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    'found targeted layer
                    Return pFeatureLayer
                End If
            End If
        Next i
        'did not find targeted layer...return nothing
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a complete default set of series index settings, tagged with Version 3. Stored
    ''' property sets are looked up by these key names, so renaming a key here, including the
    ''' "CombineDelimeter" spelling, stops it matching sets already saved on elements.
    ''' </summary>
    Public Function NewSeriesIndexProperties() As IPropertySet
        'routine to create a new series index property set.

        'Layers array index: lIndex
        'Layers array properties: sName
        '  iExcludeMin
        '  iExcludeMax
        '  sCondition
        '  sColumnName
        '  rSymbol

        '------------------------------------------
        '------------------------------------------
        'Variables copied from SeriesIndexPropertyPage for persistance
        Dim pPropset As IPropertySet
        Dim lLinkToMapSeries As Boolean
        Dim lDisplayLeftToRight As Boolean
        Dim lRepeatColumns As Boolean
        Dim lSortAscending As Boolean
        Dim lSortColumns As Boolean
        Dim lAddStartingBreak As Boolean
        Dim lAutoRefreshListings As Boolean
        Dim lHaveSavedListings As Boolean
        Dim lClearRepeatingText As Boolean
        Dim lCombineListings As Boolean
        Dim lCombineWithNewLine As Boolean
        Dim lCombineFirstAndLast As Boolean
        Dim lSamplePage As Boolean
        Dim dRepeatSpacing As Double
        Dim lDefaultPage As Integer
        Dim sMapSeriesSection As String 'optional value
        Dim sMapSeriesTemplate As String
        Dim sMapSeriesFrame As String
        Dim sIndexDBFile As String
        Dim sCombineString As String
        Dim pColNamesPropset As IPropertySet
        Dim pColPropsPropset As IPropertySet
        Dim pColOrderPropset As IPropertySet
        Dim pSortOrderPropset As IPropertySet
        Dim pSavedListingsPropset As IPropertySet
        Dim pPageGroupsPropset As IPropertySet
        Dim pPageFirstListingsPropset As IPropertySet
        Dim pPageLastListingsPropset As IPropertySet
        Dim lCanDrawIndex As Boolean

        '--------------------------------------------
        pPropset = New PropertySet

        'Set default values

        'modified 10/16/2008- no longer using event frame plugin for map series event frames
        lLinkToMapSeries = False
        ' The literal "<None>" is stored as the default section key, template key and frame name.
        sMapSeriesSection = _
           "<None>"
        sMapSeriesTemplate = _
           "<None>"
        sMapSeriesFrame = _
           "<None>"

        'Frequently used properties
        sIndexDBFile = ""
        ' Each call creates fresh nested property sets, so two groups never share these
        ' containers.
        pColNamesPropset = New PropertySet 'holds arrays of column names
        pColPropsPropset = New PropertySet 'holds props of column text
        lDisplayLeftToRight = True
        pColOrderPropset = New PropertySet
        lSortColumns = True
        pSortOrderPropset = New PropertySet
        lSortAscending = True
        lRepeatColumns = True
        dRepeatSpacing = 0.1
        lDefaultPage = 1
        lCombineListings = True
        lCombineWithNewLine = True
        sCombineString = ", "
        lCombineFirstAndLast = False
        lClearRepeatingText = False
        lAddStartingBreak = False
        lAutoRefreshListings = False
        lHaveSavedListings = False
        pSavedListingsPropset = New PropertySet
        pPageGroupsPropset = New PropertySet
        pPageFirstListingsPropset = New PropertySet
        pPageLastListingsPropset = New PropertySet
        lSamplePage = False

        'Index drawing
        lCanDrawIndex = False
        '-------------------------------------------------
        ''Covert all properties to the PropertySet variable
        '  Linking w/ Map Series (The flag)
        pPropset.SetProperty("LinkToMapSeries", lLinkToMapSeries)
        pPropset.SetProperty("MapSeriesSectionKey", sMapSeriesSection)
        pPropset.SetProperty("MapSeriesTemplateKey", sMapSeriesTemplate)
        pPropset.SetProperty("MapSeriesFrameName", sMapSeriesFrame)

        'General settings
        pPropset.SetProperty("IndexDatabaseFile", sIndexDBFile)
        pPropset.SetProperty("ColumnNames", pColNamesPropset)
        pPropset.SetProperty("ColumnsProperties", pColPropsPropset)
        pPropset.SetProperty("DisplayLeftToRight", lDisplayLeftToRight)
        pPropset.SetProperty("ColumnDisplayOrder", pColOrderPropset)
        pPropset.SetProperty("SortColumns", lSortColumns)
        pPropset.SetProperty("ColumnSortOrder", pSortOrderPropset)
        pPropset.SetProperty("SortAscending", lSortAscending)
        pPropset.SetProperty("RepeatColumns", lRepeatColumns)
        pPropset.SetProperty("RepeatSpacing", dRepeatSpacing)
        pPropset.SetProperty("DefaultPage", lDefaultPage)
        pPropset.SetProperty("CombineListings", lCombineListings)
        pPropset.SetProperty("CombineWithNewLine", lCombineWithNewLine)
        pPropset.SetProperty("CombineDelimeter", sCombineString)
        pPropset.SetProperty("CombineFirstAndLast", lCombineFirstAndLast)
        pPropset.SetProperty("ClearRepeatingText", lClearRepeatingText)
        pPropset.SetProperty("AddStartingBreak", lAddStartingBreak)
        pPropset.SetProperty("AutoRefreshListings", lAutoRefreshListings)
        pPropset.SetProperty("HaveSavedListings", lHaveSavedListings)
        pPropset.SetProperty("SavedListings", pSavedListingsPropset)
        pPropset.SetProperty("PageGroups", pPageGroupsPropset)
        pPropset.SetProperty("PageFirstListings", pPageFirstListingsPropset)
        pPropset.SetProperty("PageLastListings", pPageLastListingsPropset)
        pPropset.SetProperty("SamplePage", lSamplePage)

        'Index drawing
        pPropset.SetProperty("CanDrawIndex", lCanDrawIndex)

        ' to allow backwards compatibility with the FENDEVEXIndex subtypes define a file version.
        ' this will allow this code to detect differences in the saved seriesindexproperties such as the
        ' removal of the indexdatabasefile property
        ' that was included in the first version and removed in version 2.
        pPropset.SetProperty("Version", 3)


        NewSeriesIndexProperties = pPropset
    End Function

    ''' <summary>
    ''' Returns True whenever it completes. The element's custom property and its SelriNexProperties
    ''' set are created when missing.
    ''' </summary>
    Public Function SetSeriesIndexProperties(ByRef pGroupElement As IGroupElement, ByRef pProperties As IPropertySet) As Boolean
        'routine to set the series index propertyset to the group element
        Dim pPropertySet As IPropertySet
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pSelriNexProperties As IPropertySet
        SetSeriesIndexProperties = False

        pElement = pGroupElement
        pElementProperties = CType(pElement, IElementProperties)

        'check whether there is no Map Series Properties yet
        If HasSelriNexProperties(pElement) = False Then
            'check whether there is no custom property
            If IsNothing(pElementProperties.CustomProperty) = True Then
                'define a new pproperty set
                pPropertySet = New PropertySet
                ' A missing custom property is replaced by a new property set.
                pElementProperties.CustomProperty = pPropertySet
                'check whether the custom property is not a propertyset
            ElseIf Not TypeOf pElementProperties.CustomProperty Is IPropertySet Then
                'define a new propertyset
                pPropertySet = New PropertySet
                ' A custom property that is not a property set is discarded and replaced, so its
                ' earlier value is lost.
                pElementProperties.CustomProperty = pPropertySet
            Else
                'set the ppropertyset to the custom propertyset value
                pPropertySet = CType(pElementProperties.CustomProperty, IPropertySet)
            End If

            'add a new propertyset and add it to the custom property in the elementproperties
            pSelriNexProperties = New PropertySet
            ' Other keys already in an existing custom property set are kept. Only
            ' "SelriNexProperties" is added.
            pPropertySet.SetProperty("SelriNexProperties", pSelriNexProperties)


        Else

            'else the group element has an existing set of selrinex props.
            'get the existing prop set


            pPropertySet = CType(pElementProperties.CustomProperty, IPropertySet)

            pSelriNexProperties = CType(pPropertySet.GetProperty("SelriNexProperties"), IPropertySet)


        End If

        ' Any series index set already stored here is replaced.
        pSelriNexProperties.SetProperty("SeriesIndexProperties", pProperties)
        SetSeriesIndexProperties = True

    End Function

    ''' <summary>
    '''  Removes the series index properties from a group element.
    ''' </summary>
    ''' <param name="pGroupElement">Group element to remove properties from.</param>
    ''' <remarks>  Requires a reference to ESRI ArcGIS Framework library.</remarks>
    Public Sub DeleteSeriesIndexProperties(ByRef pGroupElement As IGroupElement)
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pPropertySet As IPropertySet

        pElement = pGroupElement
        pElementProperties = CType(pElement, IElementProperties)

        'do not process if the group element has no properties
        If HasSeriesIndexProperties(pGroupElement) Then
            pPropertySet = CType(pElementProperties.CustomProperty, IPropertySet)

            'remove the SeriesIndexProperties from the selrinex property set
            Dim pSelriNexProperties As IPropertySet = CType(pPropertySet.GetProperty("SelriNexProperties"), IPropertySet)
            ' Only this key is removed. The SelriNexProperties set stays on the element even when
            ' it becomes empty.
            pSelriNexProperties.RemoveProperty("SeriesIndexProperties")

        End If
    End Sub

End Module
