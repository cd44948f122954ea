' Shared helpers for code running inside ArcMap. They cover status-bar updates, drawing a display
' symbol into a bitmap, building simple RGB symbols, and naming and finding graphic elements, data
' frames and feature layers. They also create polygon shapefiles and Access geodatabase feature
' classes, and provide small file, path, registry and process utilities. The RGB symbol builders
' return ISymbol values that ImageFromSymbol can draw, with CreateSymShape choosing a point, a
' line or a rectangle to match the symbol kind. MakeElementName and MakeDataFrameName probe
' numbered candidate names through ElementNameExists and DataFrameExists, and DataFrameExists and
' FindDataFrame both resolve the map through FindMap. NewShapeFile relies on EntryName to split
' the folder from the file name, and both creation routines rely on c_DefaultFld_Shape naming the
' geometry field.
Option Strict Off
Option Explicit On
Imports FENDEVEXExceptionHandler
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem

Partial Module General_Functions


    Public Enum IntersectFileType
        ShapeFile = 0
        AccessFeatureClass = 1
        SDEFeatureClass = 2
    End Enum

    ''' <summary>
    ''' Name given to the geometry field in NewShapeFile and NewAccessFile, and passed again as the
    ''' shape-field-name argument of CreateFeatureClass, so one change keeps both uses in step.
    ''' </summary>
    Public Const c_DefaultFld_Shape As String = "SHAPE"
    Public g_sPageListString As String

    Public Const cPI As Double = 3.14159265358979
    ''' <summary>
    ''' Index passed to SetWindowLong to replace a window's owner handle; it is declared as Short
    ''' and widens to Integer at the call.
    ''' </summary>
    Public Const GWL_HWNDPARENT As Short = (-8)

    Private Declare Function OleCreatePictureIndirect Lib "olepro32.dll" (ByRef pDesc As PicDesc, ByRef RefIID As GUID, ByVal fPictureOwnsHandle As Integer, ByRef pPic As System.Drawing.Image) As Integer
    ''' <summary>
    ''' Bound to the ANSI entry point SetWindowLongA; the handle, the index and the new value are
    ''' all passed as 32-bit Integer values.
    ''' </summary>
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As Integer, ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Picture description record passed by reference to OleCreatePictureIndirect; each member is a
    ''' 32-bit Integer, laid out in declaration order.
    ''' </summary>
    Private Structure PicDesc
        Dim Size As Integer
        Dim Type As Integer
        Dim hBmp As Integer
        Dim hPal As Integer
        Dim Reserved As Integer
    End Structure

    ''' <summary>
    ''' Laid out as a 16-byte COM GUID: one 32-bit field, two 16-bit fields and eight bytes.
    ''' Initialize must be called to allocate Data4 with indices 0 to 7 before those bytes are
    ''' filled.
    ''' </summary>
    Private Structure GUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <VBFixedArray(7)> Dim Data4() As Byte
        Sub Initialize()
            ReDim Data4(7)
        End Sub
    End Structure

    '''Procedure Name: UpdateStatusBar
    '''Purpose: Update status bar from within process
    '''Procedure Kind: Sub
    '''Procedure Access: Public
    '''Parameter : ByVal sMessage As String
    '''Parameter : AnimationOnly, @Optional Boolean = 0
    '''Parameter : ClearStatusBar, @Optional Boolean = 0
    '''Comments: Update status bar from within process
    '''Valid testing done?: Yes
    Public Sub UpdateStatusBar(ByVal sMessage As String, Optional ByVal AnimationOnly As Boolean = False, Optional ByVal ClearStatusBar As Boolean = False)
        ' Any failure below is skipped and execution continues at the next line, so this routine
        ' never raises to its caller; if the application is not obtained, every later status-bar
        ' call fails quietly.
        On Error Resume Next
        Dim t As System.Type
        Dim app As Object
        Dim iApp As ESRI.ArcGIS.Framework.IApplication

        ' AppRef is created late-bound, then its runtime type is instantiated again through
        ' Activator, and the result is cast to IApplication to reach the hosting application's
        ' status bar.
        t = CreateObject("esriFramework.AppRef").GetType()
        app = System.Activator.CreateInstance(t)
        iApp = CType(app, ESRI.ArcGIS.Framework.IApplication)
        ' ClearStatusBar takes precedence over AnimationOnly. The animation branch leaves the
        ' message text untouched, and only the final branch writes sMessage, into pane 0.
        If ClearStatusBar = True Then
            iApp.StatusBar.Message(0) = ""
            iApp.StatusBar.ProgressAnimation.Stop()
            iApp.StatusBar.ProgressAnimation.Hide()
        ElseIf AnimationOnly = True Then
            iApp.StatusBar.ProgressAnimation.Show()
            iApp.StatusBar.ProgressAnimation.Play(0, -1, -1)
        Else
            iApp.StatusBar.Message(0) = sMessage
        End If
        ' Lets pending window messages run so the status bar repaints even while the caller keeps
        ' the UI thread busy with a long process.
        System.Windows.Forms.Application.DoEvents()
    End Sub


    '''Procedure Name: ImageFromSymbol
    '''Purpose: Returns an Image object of a symbol drawn for a specified size
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : symbol As ISymbol
    '''Parameter : width As Integer
    '''Parameter : height As Integer
    '''Comments: Returns an Image object of a symbol drawn for a specified size
    '''Valid testing done?: Yes
    '''<SIGNATURE>
    '''<EXPECTED_INPUT>
    '''Symbology should be a Polygon or Line type symbol
    '''</EXPECTED_INPUT>
    '''Expected Output/Return
    '''drawn symbol
    '''Expectation met?: Yes
    '''</SIGNATURE>
    Public Function ImageFromSymbol(ByVal symbol As ESRI.ArcGIS.Display.ISymbol, ByVal width As Integer, ByVal height As Integer) As System.Drawing.Image
        ' The bitmap is created at the requested pixel size and is what the function returns,
        ' drawn on or not.
        Dim bitmap As New System.Drawing.Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(bitmap)
        Dim hdc As System.IntPtr
        ' GetHdc locks the bitmap for GDI drawing. The handle must be released with ReleaseHdc
        ' before the Graphics is disposed, which both exit paths below do.
        hdc = g.GetHdc()
        Dim geometry As ESRI.ArcGIS.Geometry.IGeometry = Nothing
        ' Inset in device units applied to the drawing envelope; at zero the envelope spans the
        ' whole bitmap.
        Dim deviceBorderBuffer As Integer = 0
        ' With no device context nothing is drawn and the blank bitmap is returned.
        If Not hdc.Equals(System.IntPtr.Zero) Then
            Dim env As ESRI.ArcGIS.Geometry.IEnvelope = New ESRI.ArcGIS.Geometry.EnvelopeClass()
            If TypeOf symbol Is ESRI.ArcGIS.Display.IMarkerSymbol Then
                ' Marker, text and line symbols get an envelope whose y range runs from half the
                ' height to the full height. For a 100 x 40 bitmap this is (0,20) to (100,40), so
                ' CreateSymShape yields the point (50,30) for a marker, or a line from (0,20) to
                ' (100,20) for a line or text symbol.
                env.PutCoords(deviceBorderBuffer, (height - deviceBorderBuffer) / 2, (width - deviceBorderBuffer), (height - deviceBorderBuffer))
            ElseIf TypeOf symbol Is ESRI.ArcGIS.Display.ITextSymbol Then
                env.PutCoords(deviceBorderBuffer, (height - deviceBorderBuffer) / 2, (width - deviceBorderBuffer), (height - deviceBorderBuffer))
            ElseIf (TypeOf symbol Is ESRI.ArcGIS.Display.ILineSymbol) Or (TypeOf symbol Is ESRI.ArcGIS.Display.ITextSymbol) Then
                env.PutCoords(deviceBorderBuffer, (height - deviceBorderBuffer) / 2, (width - deviceBorderBuffer), (height - deviceBorderBuffer))
            Else
                ' Any other symbol, such as a fill, gets the full rectangle, (0,0) to (100,40) for
                ' a 100 x 40 bitmap, which CreateSymShape returns unchanged as the shape to fill.
                env.PutCoords(deviceBorderBuffer, deviceBorderBuffer, (width - deviceBorderBuffer), (height - deviceBorderBuffer))
            End If
            Dim transform As ESRI.ArcGIS.Geometry.ITransformation = CreateTransFromDC(hdc, width, height)
            geometry = CreateSymShape(symbol, env)
            ' Drawing needs both the transformation and the geometry; if either is Nothing, the
            ' else branch raises instead of drawing.
            If Not transform Is Nothing And Not geometry Is Nothing Then
                ' SetupDC must come before Draw and ResetDC after it, so the symbol is bound to
                ' this device context only for the duration of one draw.
                symbol.SetupDC(hdc, transform) : symbol.Draw(geometry) : symbol.ResetDC()
            Else
                ' This is a programming error
                g.ReleaseHdc(hdc)
                ' The DC is released and the Graphics disposed before raising, because Err.Raise
                ' leaves the function and the cleanup after the If would not run.
                g.Dispose()
                Err.Raise(-2147214496, "basDrawSymbol.DrawToDC", "Could not create required Transformation or Geometry for this draw operation.")
            End If

        End If
        ' Cleanup on the normal path; releasing the DC ends GDI access to the bitmap before the
        ' image is handed back.
        g.ReleaseHdc(hdc)
        g.Dispose()

        ImageFromSymbol = bitmap
    End Function

    ''' <summary>
    ''' Picks a geometry matching the symbol kind so Draw has something it can render. A marker gets
    ''' the envelope's centroid, a line or text symbol gets a two-point polyline along the
    ''' envelope's bottom edge (its YMin), and anything else gets the envelope itself. For the
    ''' envelope (0,20)-(100,40), a marker gets (50,30) and a line runs from (0,20) to (100,20).
    ''' </summary>
    Public Function CreateSymShape(ByVal pSymbol As ESRI.ArcGIS.Display.ISymbol, ByVal pEnvelope As ESRI.ArcGIS.Geometry.IEnvelope) As ESRI.ArcGIS.Geometry.IGeometry
        Dim pGeometry As ESRI.ArcGIS.Geometry.IGeometry = Nothing
        If TypeOf pSymbol Is ESRI.ArcGIS.Display.IMarkerSymbol Then
            Dim pArea As ESRI.ArcGIS.Geometry.IArea
            ' The envelope is used through its IArea interface, whose Centroid is the rectangle's
            ' centre point.
            pArea = pEnvelope
            pGeometry = pArea.Centroid
        ElseIf (TypeOf pSymbol Is ESRI.ArcGIS.Display.ILineSymbol) Or (TypeOf pSymbol Is ESRI.ArcGIS.Display.ITextSymbol) Then
            Dim pPolyline As ESRI.ArcGIS.Geometry.IPolyline
            pPolyline = New ESRI.ArcGIS.Geometry.PolylineClass()
            pPolyline.FromPoint = pEnvelope.LowerLeft
            pPolyline.ToPoint = pEnvelope.LowerRight
            pGeometry = pPolyline
        Else
            pGeometry = pEnvelope
        End If
        CreateSymShape = pGeometry
    End Function

    ''' <summary>
    ''' Maps a unit enum value to an English label; esriUnknownUnits and any unit not listed both
    ''' give Unknown. The argument is ByRef but only read.
    ''' </summary>
    Public Function GetUnitsDescription(ByRef pUnits As esriUnits) As String
        Select Case pUnits
            Case esriUnits.esriInches
                GetUnitsDescription = "Inches"
            Case esriUnits.esriPoints
                GetUnitsDescription = "Points"
            Case esriUnits.esriFeet
                GetUnitsDescription = "Feet"
            Case esriUnits.esriYards
                GetUnitsDescription = "Yards"
            Case esriUnits.esriMiles
                GetUnitsDescription = "Miles"
            Case esriUnits.esriNauticalMiles
                GetUnitsDescription = "Nautical miles"
            Case esriUnits.esriMillimeters
                GetUnitsDescription = "Millimeters"
            Case esriUnits.esriCentimeters
                GetUnitsDescription = "Centimeters"
            Case esriUnits.esriMeters
                GetUnitsDescription = "Meters"
            Case esriUnits.esriKilometers
                GetUnitsDescription = "Kilometers"
            Case esriUnits.esriDecimalDegrees
                GetUnitsDescription = "Decimal degrees"
            Case esriUnits.esriDecimeters
                GetUnitsDescription = "Decimeters"
            Case esriUnits.esriUnknownUnits
                GetUnitsDescription = "Unknown"
            Case Else
                GetUnitsDescription = "Unknown"
        End Select
    End Function
    ''' <summary>
    ''' Always appends a number, starting at 1, even when the bare name is free. For Name "Park" it
    ''' returns "Park 1" if no element has that name, otherwise it tries "Park 2", "Park 3" and so
    ''' on. Each probe rescans the whole container through ElementNameExists, so the cost grows with
    ''' the element count times the number of names already taken.
    ''' </summary>
    Public Function MakeElementName(ByRef pGraphicsContainer As IGraphicsContainer, ByRef Name As String) As String

        Dim ItemExists As Boolean
        Dim Inc As Object
        ' Inc is an Object, so the increment and the string concatenation are late-bound under
        ' Option Strict Off; it holds an Integer.
        Inc = 1
        MakeElementName = Name & " " & Inc

        ItemExists = ElementNameExists(pGraphicsContainer, MakeElementName)

        Do While ItemExists
            Inc = Inc + 1
            MakeElementName = Name & " " & Inc
            ItemExists = ElementNameExists(pGraphicsContainer, MakeElementName)
        Loop


    End Function

    ''' <summary>
    ''' Returns True when an element in the container, or a direct child of an element that is an
    ''' element enumerator or a group, has exactly the given name by the = operator. Grandchildren
    ''' are not searched. Reset makes each call start from the first element, but it also moves the
    ''' container's own cursor, so a caller in the middle of its own Next loop over the same
    ''' container loses its place.
    ''' </summary>
    Public Function ElementNameExists(ByRef pGraphicsContainer As IGraphicsContainer, ByRef Name As String) As Boolean

        Dim i As Object
        Dim ItemExists As Boolean

        ItemExists = False
        pGraphicsContainer.Reset()

        Dim pElement As IElement
        Dim pElementProp As IElementProperties
        Dim pName As String

        pElement = pGraphicsContainer.Next
        Do While Not pElement Is Nothing
            ' Precondition: every top-level element and every child checked must implement
            ' IElementProperties, since each name is read through that interface.
            pElementProp = pElement

            pName = pElementProp.Name
            If pName = Name Then
                ItemExists = True
                Exit Do
            End If

            ' An element that is itself an enumerator of elements is walked from its own Reset.
            ' The Exit Do inside ends only this inner loop, and the ItemExists check below then
            ' leaves the outer one.
            If TypeOf pElement Is IEnumElement Then
                Dim pEnumElement As IEnumElement
                pEnumElement = pElement
                pEnumElement.Reset()
                Dim pEnumChild As IElement
                pEnumChild = pEnumElement.Next
                Do While Not pEnumChild Is Nothing
                    pElementProp = pEnumChild
                    pName = pElementProp.Name
                    If pName = Name Then
                        ItemExists = True
                        Exit Do
                    End If
                    pEnumChild = pEnumElement.Next
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                Dim pGroupElement As IGroupElement
                pGroupElement = pElement
                Dim pChildElement As IElement
                ' Group children are indexed from 0 to ElementCount - 1. Here Exit Do leaves the
                ' outer container loop directly, because no Do loop lies between it and the For.
                For i = 0 To pGroupElement.ElementCount - 1
                    pChildElement = pGroupElement.Element(i)
                    pElementProp = pChildElement
                    pName = pElementProp.Name
                    If pName = Name Then
                        ItemExists = True
                        Exit Do
                    End If
                Next
            End If
            If ItemExists Then
                Exit Do
            End If
            pElement = pGraphicsContainer.Next
        Loop
        ElementNameExists = ItemExists
    End Function

    '''Procedure Name: MakeDataFrameName
    '''Purpose: Modify given DataFrame name if one of same name exists already
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : ByRef pDoc As IMxDocument
    '''Parameter : ByRef Name As String
    '''Comments: Modify given DataFrame name if one of same name exists already
    '''Valid testing done?: Yes
    '''Expectation met?: Yes
    Public Function MakeDataFrameName(ByRef pDoc As IMxDocument, ByRef Name As String) As String

        Dim ItemExists As Boolean
        Dim Inc As Object
        ' Same numbering as MakeElementName but checked against data frames: "Map" becomes "Map
        ' 1", or "Map 2" when DataFrameExists finds a frame already named "Map 1".
        Inc = 1
        MakeDataFrameName = Name & " " & Inc

        ItemExists = DataFrameExists(pDoc, MakeDataFrameName)

        Do While ItemExists
            Inc = Inc + 1
            MakeDataFrameName = Name & " " & Inc
            ItemExists = DataFrameExists(pDoc, MakeDataFrameName)
        Loop

    End Function

    '''Procedure Name: FindDataFrame
    '''Purpose: Returns the IMapFrame of a found  dataframe based on its name in a pagelayout
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : pMxDoc: ArcMap Mxdocument object
    '''Parameter : sDataFrameName: name of data frame to find
    '''Comments: Returns the IMapFrame of a found  dataframe based on its name in a pagelayout
    '''Valid testing done?: Yes
    '''Expectation met?: Yes
    Public Function FindDataFrame(ByRef pMxDoc As IMxDocument, ByRef sDataFrameName As String) As IMapFrame

        Dim pGraphicsContainer As IGraphicsContainer
        Dim pFrameElement As IFrameElement
        Dim pMapFrame As IMapFrame
        Dim pMap As IMap

        ' The page layout is used through its IGraphicsContainer, whose FindFrame maps a map
        ' object to the frame element that shows it.
        pGraphicsContainer = pMxDoc.PageLayout
        pMap = FindMap(pMxDoc, sDataFrameName)
        pFrameElement = pGraphicsContainer.FindFrame(pMap)
        ' A name with no frame on the layout raises vbObjectError + 513 rather than returning
        ' Nothing; DataFrameExists gives a plain yes/no answer instead.
        If pFrameElement Is Nothing Then
            Err.Raise(vbObjectError + 513, "GeneralFunctions.FindDataFrame", "DataFrame Not found.")
        End If
        ' The frame element is returned through its IMapFrame interface.
        pMapFrame = pFrameElement
        FindDataFrame = pMapFrame

    End Function

    '''Procedure Name: DataFrameExists
    '''Purpose: Determines if a dataframe exists in a pagelayout
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : pMxDoc: ArcMap Mxdocument object
    '''Parameter : sDataFrameName: name of data frame to find
    '''Comments: Determines if a dataframe exists in a pagelayout
    '''Valid testing done?: Yes
    '''Expectation met?: Yes
    Function DataFrameExists(ByRef pMxDoc As IMxDocument, ByRef sDataFrameName As String) As Boolean

        Dim pGraphicsContainer As IGraphicsContainer
        Dim pFrameElement As IFrameElement
        Dim pMap As IMap

        pGraphicsContainer = pMxDoc.PageLayout
        DataFrameExists = False

        ' Both tests must pass: a map with exactly this name must be in the document, and a frame
        ' for it must be on the page layout. A map that has no frame on the layout gives False.
        pMap = FindMap(pMxDoc, sDataFrameName)

        If pMap Is Nothing Then
            DataFrameExists = False
        Else
            pFrameElement = pGraphicsContainer.FindFrame(pMap)
            If pFrameElement Is Nothing Then
                DataFrameExists = False
            Else
                DataFrameExists = True
            End If
        End If

    End Function


    Function FindMap(ByRef pDoc As IMxDocument, ByRef sFrameName As String) As IMap
        Dim pCurrentMap As IMap
        Dim i As Integer

        ' Linear scan of the document's maps in index order. The first exact name match wins, so
        ' with duplicate names the later maps are never returned, and Nothing comes back when no
        ' name matches.
        For i = 0 To pDoc.Maps.Count - 1
            If pDoc.Maps.Item(i).Name = sFrameName Then
                pCurrentMap = pDoc.Maps.Item(i)
                Exit For
            End If
        Next
        If Not pCurrentMap Is Nothing Then
            FindMap = pCurrentMap
        End If

    End Function

    ''' <summary>
    ''' Returns an envelope bounding the coordinates the layer's data may use. This is the XY domain
    ''' of the first spatial reference listed for the owning workspace, or a fixed square from -1e9
    ''' to 1e9 on both axes when the feature class has no feature dataset. Raises -2147221504 when
    ''' the layer, its feature class or the IGeoDataset interface is missing, testing them in that
    ''' order.
    ''' </summary>
    Public Function GetValidExtentForLayer(ByRef pFL As IFeatureLayer) As IEnvelope
        If Not pFL Is Nothing Then
            If Not pFL.FeatureClass Is Nothing Then
                If TypeOf pFL.FeatureClass Is IGeoDataset Then
                    Dim dblMinX As Double, dblMinY As Double, dblMaxX As Double, dblMaxY As Double
                    If pFL.FeatureClass.FeatureDataset Is Nothing Then ' in some cases the feature class has no FeatureDataset
                        dblMinX = -1000000000
                        dblMinY = -1000000000
                        dblMaxX = 1000000000
                        dblMaxY = 1000000000
                    Else 'Take the extent of the workspace
                        ' With a feature dataset, the workspace's spatial reference info is
                        ' enumerated and only its first entry is used; the feature class's own
                        ' spatial reference is not consulted.
                        Dim pWs As IWorkspace = pFL.FeatureClass.FeatureDataset.Workspace
                        Dim pWsInfo As IWorkspaceSpatialReferenceInfo = pWs
                        Dim pV_SR As IEnumSpatialReferenceInfo = pWsInfo.SpatialReferenceInfo
                        Dim pSR As ISpatialReference = pV_SR.Next(0)
                        ' GetDomain fills the bounds in XMin, XMax, YMin, YMax order, which
                        ' differs from the pairing used to set the envelope corners below.
                        pSR.GetDomain(dblMinX, dblMaxX, dblMinY, dblMaxY)
                    End If
                    Dim pPnt As IPoint = New PointClass
                    Dim pEnv As IEnvelope = New EnvelopeClass
                    ' One point object is repositioned for each corner: the lower-left corner
                    ' takes the two minimums and the upper-right corner the two maximums.
                    pPnt.PutCoords(dblMinX, dblMinY)
                    pEnv.LowerLeft = pPnt
                    pPnt.PutCoords(dblMaxX, dblMaxY)
                    pEnv.UpperRight = pPnt
                    Return pEnv
                Else
                    Err.Raise(-2147221504, "GetValidExtentForLayer", "The 'FeatureClass' property for the IFeatureLayer parameter is not an IGeoDataset")
                End If
            Else
                Err.Raise(-2147221504, "GetValidExtentForLayer", "The IFeatureLayer parameter does not have a valid FeatureClass property")
            End If
        Else
            Err.Raise(-2147221504, "GetValidExtentForLayer", "The IFeatureLayer parameter is set to Nothing")
        End If
    End Function


    ''' <summary>
    ''' Creates a polygon shapefile at the full path pNewFile, in the map's spatial reference, plus
    ''' any extra fields the caller supplies. The folder part, found by EntryName, is opened as a
    ''' shapefile workspace, and the part after it becomes the feature class name. The SHAPE field
    ''' is added into pMoreFields itself, and because the parameter is ByRef, a caller's variable
    ''' holding Nothing is replaced by the new Fields collection.
    ''' </summary>
    Public Function NewShapeFile(ByRef pNewFile As String, ByRef pMap As IMap, Optional ByRef pMoreFields As IFields = Nothing) As IFeatureClass

        Dim pWsName As IWorkspaceName
        Dim pName As IName
        Dim pWs As IWorkspace
        Dim pFields As IFields
        Dim pValidatedFlds As IFields
        Dim pField As IField
        Dim pFieldEdit As IFieldEdit
        Dim pFieldsEdit As IFieldsEdit
        Dim pGeomDef As IGeometryDef
        Dim pGeomDefEdit As IGeometryDefEdit
        Dim pFWs As IFeatureWorkspace
        Dim New_FeatClass As IFeatureClass
        Dim pEnumFldError As IEnumFieldError
        Dim pFldChecker As IFieldChecker
        Dim sShapeFieldName As String
        Dim pFileName As String

        '// Instantiate a name object for the SHP file
        pWsName = New WorkspaceName
        ' The workspace is the parent folder, so C:\data\out.shp opens C:\data; the path must
        ' contain a backslash for EntryName to find a folder.
        pWsName.PathName = EntryName(pNewFile)
        pWsName.WorkspaceFactoryProgID = "esriDataSourcesFile.ShapefileWorkspaceFactory.1"
        pName = pWsName
        pWs = pName.Open()

        '// Create each field for the Shapefile
        If pMoreFields Is Nothing Then pMoreFields = New Fields
        ' Fields are edited in place through IFieldsEdit, so the caller's collection ends up
        ' holding the SHAPE field as well.
        pFieldsEdit = pMoreFields

        pField = New Field
        pFieldEdit = pField
        pFieldEdit.Name = c_DefaultFld_Shape
        pFieldEdit.Type = esriFieldType.esriFieldTypeGeometry
        '
        ''// Create and set the geometry definition for the Shapefile
        pGeomDef = New GeometryDef
        pGeomDefEdit = pGeomDef
        With pGeomDefEdit
            .GeometryType = esriGeometryType.esriGeometryPolygon
            ' Every shapefile made here holds polygons in the map's spatial reference, whatever
            ' extra fields are supplied.
            .SpatialReference = pMap.SpatialReference
        End With

        ' '//Add geometry column to fields collection
        pFieldEdit.GeometryDef = pGeomDef
        pFieldsEdit.AddField(pField)

        ' '// Create the Shapefile
        pFldChecker = New FieldChecker

        With pFldChecker
            .ValidateWorkspace = pWs
            pFields = pMoreFields
            ' Validation runs on a clone, so any name changes the checker makes for this workspace
            ' land only in pValidatedFlds, which is the collection CreateFeatureClass receives.
            .Validate(CType(CType(pFields, IClone).Clone, IFields), pEnumFldError, pValidatedFlds)
        End With

        ' sShapeFieldName goes into the shape-field-name argument of CreateFeatureClass. It must match
        ' the name given to the geometry field above.
        sShapeFieldName = c_DefaultFld_Shape
        ' Takes everything after the folder and its backslash: C:\data has 7 characters, so Mid
        ' starts at character 9 of C:\data\out.shp and yields out.shp.
        pFileName = Mid(pNewFile, Len(pWsName.PathName) + 2)
        pFWs = pWs
        ' The class ID and extension ID are left Nothing, a simple feature type is requested, and
        ' the shape field name must equal the geometry field added above.
        New_FeatClass = pFWs.CreateFeatureClass(pFileName, pValidatedFlds, Nothing, Nothing, esriFeatureType.esriFTSimple, sShapeFieldName, "")

        NewShapeFile = New_FeatClass

    End Function

    ''' <summary>
    ''' Scans backwards for the last backslash and returns everything before it, so C:\a\b.shp gives
    ''' C:\a and \\srv\f.shp gives \\srv. With no backslash the loop matches nothing and the result
    ''' stays Nothing.
    ''' </summary>
    Public Function EntryName(ByRef sFile As String) As String

        Dim j As Short
        For j = Len(sFile) To 1 Step -1
            If Mid(sFile, j, 1) = "\" Then
                EntryName = Mid(sFile, 1, j - 1)
                Exit For
            End If
        Next j

    End Function

    ''' <summary>
    ''' Creates a polygon feature class named pNewFile inside the existing feature dataset
    ''' pNewDataSet of the Access geodatabase at pDatabase. As in NewShapeFile, the SHAPE field is
    ''' appended into the caller's pMoreFields, and a clone of that collection is validated before
    ''' creation.
    ''' </summary>
    Public Function NewAccessFile(ByRef pDatabase As String, ByRef pNewDataSet As String, ByRef pNewFile As String, Optional ByRef pMoreFields As IFields = Nothing) As IFeatureClass

        Dim iCurrentStep As Short
        Dim pName As IName
        Dim pWs As IWorkspace
        Dim pFields As IFields
        Dim pField As IField
        Dim pFieldEdit As IFieldEdit
        Dim pFieldsEdit As IFieldsEdit
        Dim pGeomDef As IGeometryDef
        Dim pGeomDefEdit As IGeometryDefEdit
        Dim pGeoDataSet As IGeoDataset
        Dim pFWs As IFeatureWorkspace
        Dim pFeatDS As ESRI.ArcGIS.Geodatabase.IFeatureDataset
        Dim New_FeatClass As IFeatureClass
        Dim pEnumFldError As IEnumFieldError
        Dim pFldChecker As IFieldChecker
        Dim pUID As ESRI.ArcGIS.esriSystem.UID
        Dim sShapeFieldName As String

        Dim pWsName As ESRI.ArcGIS.Geodatabase.IWorkspaceName
        pWsName = New ESRI.ArcGIS.Geodatabase.WorkspaceName
        pWsName.PathName = pDatabase
        pWsName.WorkspaceFactoryProgID = "esriDataSourcesGDB.AccessWorkspaceFactory"
        pName = pWsName
        pWs = pName.Open

        iCurrentStep = 1
        pFWs = pWs
        pFeatDS = pFWs.OpenFeatureDataset(pNewDataSet)

        iCurrentStep = 2
        ''// Create each field for the NewFile

        If pMoreFields Is Nothing Then pMoreFields = New Fields
        pFieldsEdit = pMoreFields
        pField = New ESRI.ArcGIS.Geodatabase.Field
        pFieldEdit = pField
        pFieldEdit.Name = c_DefaultFld_Shape
        pFieldEdit.Type = esriFieldType.esriFieldTypeGeometry
        With pFieldEdit
            .IsNullable = True
            .Editable = True
        End With

        ''// Create and set the geometry definition for the NewFile
        pGeomDef = New GeometryDef
        pGeomDefEdit = pGeomDef
        With pGeomDefEdit
            .GeometryType = esriGeometryType.esriGeometryPolygon
            ' The spatial reference comes from the feature dataset when it exposes IGeoDataset;
            ' otherwise an unknown coordinate system is set, so the geometry definition always
            ' carries one.
            If TypeOf pFeatDS Is IGeoDataset Then
                pGeoDataSet = pFeatDS
                .SpatialReference = pGeoDataSet.SpatialReference
            Else
                .SpatialReference = New UnknownCoordinateSystem
            End If
            ' One spatial index grid of size 200 with no M or Z values; these settings are fixed
            ' here and are not derived from the data.
            .GridCount = 1
            .GridSize(0) = 200
            .HasM = False
            .HasZ = False
            .AvgNumPoints = 4
        End With

        ''//Add geometry column to fields collection
        pFieldEdit.GeometryDef = pGeomDef
        pFieldsEdit.AddField(pField)

        ''// Create the NewFile
        Dim pMoreFldsEnum As IFields

        pFldChecker = New FieldChecker

        With pFldChecker
            .ValidateWorkspace = pWs
            pMoreFldsEnum = pMoreFields
            iCurrentStep = 3
            ' The validated clone is written into pFields, which is what CreateFeatureClass
            ' receives; the caller's collection is not changed by validation.
            .Validate(CType(CType(pMoreFldsEnum, IClone).Clone, IFields), pEnumFldError, pFields)
        End With


        pUID = New UID
        ' This class ID is passed as the CLSID argument of CreateFeatureClass.
        pUID.Value = "{52353152-891A-11D0-BEC6-00805F7C4268}" 'Feature Class Name - '{52353152-891A-11D0-BEC6-00805F7C4268}'

        ' sShapeFieldName goes into the shape-field-name argument of CreateFeatureClass. It must stay
        ' equal to the geometry field's name, c_DefaultFld_Shape.
        sShapeFieldName = c_DefaultFld_Shape
        iCurrentStep = 4
        ' Created through the feature dataset rather than the workspace, so the new class belongs
        ' to that dataset.
        New_FeatClass = pFeatDS.CreateFeatureClass(pNewFile, pFields, pUID, Nothing, esriFeatureType.esriFTSimple, sShapeFieldName, "")
        iCurrentStep = 5
        NewAccessFile = New_FeatClass

    End Function

    Public Function DoesShapeFileExist(ByRef pPath As String) As Boolean

        ''''''''''''''''''''''''''''''''''''
        'pPath may include ".shp"
        'If it does, we want to drop it because we want to check exists for:
        'Example says check for "str.shp"...
        'wee need to check for str.shp, str.shx, & str.dbf
        ''''''''''''''''''''''''''''''''''''

        Dim oFileSystem As Object, sPath As String
        ' Everything from the first ".shp" onward is dropped to get the base name, so
        ' C:\d\roads.shp becomes C:\d\roads; a path without that extension is used as given.
        If InStr(1, pPath, ".shp") > 0 Then sPath = Left(pPath, InStr(1, pPath, ".shp") - 1) Else sPath = pPath
        oFileSystem = CreateObject("Scripting.FileSystemObject")
        ' True if any one of the three files exists, so a lone .dbf also counts as a shapefile
        ' here; FileSystemObject is bound late through CreateObject.
        If oFileSystem.FileExists(sPath & ".shp") Or oFileSystem.FileExists(sPath & ".dbf") Or oFileSystem.FileExists(sPath & ".shx") Then
            DoesShapeFileExist = True
        Else
            DoesShapeFileExist = False
        End If
    End Function

    ''' <summary>
    ''' Lists the feature classes of the feature dataset behind a catalog object and compares each
    ''' name with newObjectName, ignoring case. Precondition: location must be a GxDataset whose
    ''' Dataset is a feature dataset, or the casts fail.
    ''' </summary>
    Private Function DoesFeatureClassExist(ByRef location As ESRI.ArcGIS.Catalog.IGxObject, ByRef newObjectName As String) As Boolean
        'Gets a handle on the workspace based on the input string
        Dim feaDS As IFeatureDataset = CType(CType(location, ESRI.ArcGIS.Catalog.IGxDataset).Dataset, IFeatureDataset)

        Dim dsName As IDataset
        Dim enumFeatClass As IEnumFeatureClass
        Dim featClass As IFeatureClass

        Dim fcc As IFeatureClassContainer = CType(feaDS, IFeatureClassContainer)
        enumFeatClass = fcc.Classes
        featClass = enumFeatClass.Next()

        While Not featClass Is Nothing
            dsName = featClass
            'Compares Feature Classes names to newObjectName
            If UCase(dsName.Name) = UCase(newObjectName) Then
                DoesFeatureClassExist = True
                Exit Function
            End If
            featClass = enumFeatClass.Next
        End While

        DoesFeatureClassExist = False

    End Function
    ''' <summary>
    ''' Searches the map's top-level layers in order and descends into composite layers, such as
    ''' group layers, through FindFeatureLayerInComposite. The first feature layer whose name
    ''' matches, ignoring case, is returned depth first, so a match inside an earlier group beats a
    ''' top-level match later in the list. Returns Nothing when nothing matches.
    ''' </summary>
    Public Function FindFeatureLayer(ByRef sLayerName As String, ByRef pMap As IMap) As IFeatureLayer
        Dim i As Short
        Dim pFeatureLayer As IFeatureLayer
        For i = 0 To pMap.LayerCount - 1
            ' A feature layer is only compared by name and is never descended into, even if it
            ' also exposes ICompositeLayer.
            If TypeOf pMap.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = pMap.Layer(i)
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    FindFeatureLayer = pFeatureLayer
                    Exit Function
                End If
            Else
                If TypeOf pMap.Layer(i) Is ICompositeLayer Then
                    Dim varLay As ICompositeLayer
                    varLay = pMap.Layer(i)
                    pFeatureLayer = FindFeatureLayerInComposite(varLay, sLayerName)
                    If Not pFeatureLayer Is Nothing Then
                        FindFeatureLayer = pFeatureLayer
                        Exit Function
                    End If
                End If
            End If
        Next
        FindFeatureLayer = Nothing
    End Function

    ''' <summary>
    ''' Same depth-first search one level down, recursing for nested composites. Its result stays
    ''' Nothing when no child matches, which the caller treats as not found.
    ''' </summary>
    Private Function FindFeatureLayerInComposite(ByRef pCompLayer As ICompositeLayer, ByRef sLayerName As String) As IFeatureLayer
        Dim i As Integer
        Dim pFeatureLayer As IFeatureLayer
        For i = 0 To pCompLayer.Count - 1
            If TypeOf pCompLayer.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = pCompLayer.Layer(i)
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    FindFeatureLayerInComposite = pFeatureLayer
                    Exit Function
                End If

            Else
                If TypeOf pCompLayer.Layer(i) Is ICompositeLayer Then
                    Dim varLay As ICompositeLayer
                    varLay = pCompLayer.Layer(i)
                    pFeatureLayer = FindFeatureLayerInComposite(varLay, sLayerName)
                    If Not pFeatureLayer Is Nothing Then
                        FindFeatureLayerInComposite = pFeatureLayer
                        Exit Function
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Busy-waits for the given number of seconds, pumping window messages through DoEvents so the
    ''' UI keeps responding, and returns True. Timer counts seconds since midnight with fractions,
    ''' so Seconds = 0.5 loops until Timer has moved half a second past its start.
    ''' </summary>
    Public Function Pause(ByRef Seconds As Double)
        Pause = True

        Dim iStart As Object
        Dim iEnd As Object

        iEnd = Seconds
        iStart = DateAndTime.Timer

        Do While DateAndTime.Timer < iStart + iEnd
            Application.DoEvents()
        Loop

        Pause = True

    End Function

    ''' <summary>
    ''' Tests whether pItem appears among the property set's names (AsKey True) or its values (AsKey
    ''' False), stopping at the first match. GetAllProperties fills two parallel arrays of Count
    ''' entries, and each test is a late-bound = on Object values.
    ''' </summary>
    Public Function ExistsInProperties(ByRef pPropertySet As ESRI.ArcGIS.esriSystem.IPropertySet, ByRef pItem As Object, ByRef AsKey As Boolean) As Boolean
        ExistsInProperties = False
        Dim pPropertiesNames As Object
        Dim pPropertiesValues As Object
        Dim i As Object

        pPropertySet.GetAllProperties(pPropertiesNames, pPropertiesValues)

        For i = 0 To pPropertySet.Count - 1
            If AsKey Then
                If pPropertiesNames(i) = pItem Then
                    ExistsInProperties = True
                    Exit For
                End If
            Else
                If pPropertiesValues(i) = pItem Then
                    ExistsInProperties = True
                    Exit For
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Reads the PythonDir value under each ArcGIS Python registry key from 10.0 to 10.9, the
    ''' native key and then the Wow6432Node key for each version, and appends ArcGIS10.x\python.exe.
    ''' Every candidate whose file exists overwrites the result, so the last hit in that order wins:
    ''' the highest installed version, and for one version the Wow6432Node entry over the native
    ''' one.
    ''' </summary>
    Public Function GetPythonPath() As String

        Const cKey_ESRI_Python_10_0 As String = "Software\ESRI\Python10.0"
        Const cKey1_ESRI_Python_10_0 As String = "Software\Wow6432Node\ESRI\Python10.0"
        Const cKey_ESRI_Python_10_1 As String = "Software\ESRI\Python10.1"
        Const cKey1_ESRI_Python_10_1 As String = "Software\Wow6432Node\ESRI\Python10.1"
        Const cKey_ESRI_Python_10_2 As String = "Software\ESRI\Python10.2"
        Const cKey1_ESRI_Python_10_2 As String = "Software\Wow6432Node\ESRI\Python10.2"
        Const cKey_ESRI_Python_10_3 As String = "Software\ESRI\Python10.3"
        Const cKey1_ESRI_Python_10_3 As String = "Software\Wow6432Node\ESRI\Python10.3"
        Const cKey_ESRI_Python_10_4 As String = "Software\ESRI\Python10.4"
        Const cKey1_ESRI_Python_10_4 As String = "Software\Wow6432Node\ESRI\Python10.4"
        Const cKey_ESRI_Python_10_5 As String = "Software\ESRI\Python10.5"
        Const cKey1_ESRI_Python_10_5 As String = "Software\Wow6432Node\ESRI\Python10.5"
        Const cKey_ESRI_Python_10_6 As String = "Software\ESRI\Python10.6"
        Const cKey1_ESRI_Python_10_6 As String = "Software\Wow6432Node\ESRI\Python10.6"
        Const cKey_ESRI_Python_10_7 As String = "Software\ESRI\Python10.7"
        Const cKey1_ESRI_Python_10_7 As String = "Software\Wow6432Node\ESRI\Python10.7"
        Const cKey_ESRI_Python_10_8 As String = "Software\ESRI\Python10.8"
        Const cKey1_ESRI_Python_10_8 As String = "Software\Wow6432Node\ESRI\Python10.8"
        Const cKey_ESRI_Python_10_9 As String = "Software\ESRI\Python10.9"
        Const cKey1_ESRI_Python_10_9 As String = "Software\Wow6432Node\ESRI\Python10.9"

        Const cValue_PythonPath As String = "PythonDir"

        Dim HKLM As Microsoft.Win32.RegistryKey
        Dim regKey As Microsoft.Win32.RegistryKey

        ' An empty string is the not-found result; later blocks replace it only when their file
        ' exists.
        GetPythonPath = ""

        HKLM = Microsoft.Win32.Registry.LocalMachine

        'Try examining 10.0 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_0, False)
        If Not regKey Is Nothing Then
            ' GetValue returns Object; a missing value gives Nothing, which compares equal to an
            ' empty string below, so nothing is appended or tested.
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                ' PythonDir must end with a backslash because none is added: a value of D:\Py\
                ' gives D:\Py\ArcGIS10.0\python.exe.
                path = path & "ArcGIS10.0\python.exe"
            End If

            ' Dir returns an empty string when the file is absent, so only an existing python.exe
            ' is taken.
            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.0 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_0, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.0\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.1 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_1, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.1\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.1 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_1, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.1\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.2 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_2, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.2\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.2 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_2, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.2\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.3 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_3, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.3\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.3 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_3, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.3\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.4 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_4, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.4\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.4 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_4, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.4\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.5 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_5, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.5\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.5 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_5, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.5\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.6 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_6, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.6\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.6 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_6, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.6\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.7 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_7, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.7\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.7 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_7, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.7\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.8 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_8, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.8\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.8 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_8, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.8\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.9 Python key...
        regKey = HKLM.OpenSubKey(cKey_ESRI_Python_10_9, False)
        ' 10.9 comes last among the versions, so an existing 10.9 interpreter overrides every
        ' earlier hit.
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.9\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

        'Try examining 10.9 Python WOW key...
        regKey = HKLM.OpenSubKey(cKey1_ESRI_Python_10_9, False)
        If Not regKey Is Nothing Then
            Dim path As String = regKey.GetValue(cValue_PythonPath)
            regKey.Close()
            If path <> "" Then
                path = path & "ArcGIS10.9\python.exe"
            End If

            If path <> "" AndAlso Dir(path) <> "" Then
                GetPythonPath = path
            End If
        End If

    End Function

    '''Procedure Name: ExecuteCommand
    '''Purpose: Execute commands in the command prompt
    '''Comments: Execute public commands to command prompt.
    Public Sub ExecuteCommand(ByVal sCommand As String)
        Try
            ' Running through "cmd /c" lets shell syntax in sCommand work and closes the window
            ' when the command ends. It is waited for, so that files it reads can be deleted after.
            Dim cmdPage_process As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo("cmd", "/c " & sCommand)
            cmdPage_process.RedirectStandardOutput = False
            ' With UseShellExecute True, RedirectStandardOutput must stay False, so output goes to
            ' the visible console window rather than back to this code.
            cmdPage_process.UseShellExecute = True
            cmdPage_process.CreateNoWindow = False
            Dim myProcess As New System.Diagnostics.Process
            myProcess.StartInfo = cmdPage_process
            myProcess.Start()
            ' Only an exception while starting or waiting reaches the Catch; a command that runs
            ' and fails returns here normally.
            myProcess.WaitForExit()

        Catch ex As Exception

            ' An exception is shown to the user as a warning dialog through the shared handler and
            ' is not rethrown, so callers continue as though the command ran.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the export dialog." & vbNewLine, , , ex,
            MessageBoxButtons.OK, MessageBoxIcon.Warning, HandledExceptionManager.UserErrorDefaultButton.Button1)

        End Try
    End Sub

    '''Procedure Name: SimpleRGBOutlineSymbol
    '''Purpose: Instantiate empty outline polygon symbol for drawing on graphics layer
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : Optional R As Integer = 0
    '''Parameter : Optional G As Integer = 0
    '''Parameter : Optional B As Integer = 0
    '''Parameter : Optional Width As long = 2
    '''Valid testing done?: Yes
    Public Function SimpleRGBOutlineSymbol(Optional ByVal R As Integer = 0, Optional ByVal G As Integer = 0, Optional ByVal B As Integer = 0, Optional ByVal Width As Long = 2) As ESRI.ArcGIS.Display.ISymbol
        ' Hollow polygon symbol: a solid outline of the given RGB colour and width around a null
        ' fill, so only the boundary draws. R, G and B are the 0 to 255 channels of IRgbColor, and
        ' the defaults give a black outline of width 2.
        Dim pColor As ESRI.ArcGIS.Display.IColor, pRGBColor As ESRI.ArcGIS.Display.IRgbColor, pFSymbol As ESRI.ArcGIS.Display.ISimpleFillSymbol, pSym As ESRI.ArcGIS.Display.ISimpleLineSymbol, pSym2 As ESRI.ArcGIS.Display.ISymbol
        pRGBColor = New ESRI.ArcGIS.Display.RgbColor
        pRGBColor.Red = R : pRGBColor.Green = G : pRGBColor.Blue = B
        pColor = pRGBColor
        pSym = New ESRI.ArcGIS.Display.SimpleLineSymbol
        pSym.Color = pRGBColor
        pSym.Style = ESRI.ArcGIS.Display.esriSimpleLineStyle.esriSLSSolid
        pSym.Width = CDbl(Width)
        pFSymbol = New ESRI.ArcGIS.Display.SimpleFillSymbol
        With pFSymbol
            ' A null fill style leaves the interior empty; drawn through ImageFromSymbol, the
            ' outline traces the whole bitmap rectangle.
            .Style = ESRI.ArcGIS.Display.esriSimpleFillStyle.esriSFSNull
            .Outline = pSym
        End With
        pSym2 = TryCast(pFSymbol, ESRI.ArcGIS.Display.ISymbol)
        SimpleRGBOutlineSymbol = pSym2
    End Function

    '''Procedure Name: SimpleRGBFillSymbol
    '''Purpose: Instantiate filled polygon symbol for drawing on graphics layer
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : Optional R As Integer = 0
    '''Parameter : Optional G As Integer = 0
    '''Parameter : Optional B As Integer = 0
    '''Parameter : Optional Width As long = 2
    '''Valid testing done?: Yes
    Public Function SimpleRGBFillSymbol(Optional ByVal R As Integer = 0, Optional ByVal G As Integer = 0, Optional ByVal B As Integer = 0, Optional ByVal Width As Long = 2) As ESRI.ArcGIS.Display.ISymbol
        ' Same as SimpleRGBOutlineSymbol except that the interior is filled solid in the outline's
        ' colour, so the border cannot be told apart from the fill; with R=255, G=0, B=0 a shape
        ' draws as solid red edged in red.
        Dim pColor As ESRI.ArcGIS.Display.IColor, pRGBColor As ESRI.ArcGIS.Display.IRgbColor, pFSymbol As ESRI.ArcGIS.Display.ISimpleFillSymbol, pSym As ESRI.ArcGIS.Display.ISimpleLineSymbol, pSym2 As ESRI.ArcGIS.Display.ISymbol
        pRGBColor = New ESRI.ArcGIS.Display.RgbColor
        pRGBColor.Red = R : pRGBColor.Green = G : pRGBColor.Blue = B
        pColor = pRGBColor
        pSym = New ESRI.ArcGIS.Display.SimpleLineSymbol
        pSym.Color = pRGBColor
        pSym.Style = ESRI.ArcGIS.Display.esriSimpleLineStyle.esriSLSSolid
        pSym.Width = CDbl(Width)
        pFSymbol = New ESRI.ArcGIS.Display.SimpleFillSymbol
        With pFSymbol
            .Color = pRGBColor
            .Style = ESRI.ArcGIS.Display.esriSimpleFillStyle.esriSFSSolid
            .Outline = pSym
        End With
        pSym2 = TryCast(pFSymbol, ESRI.ArcGIS.Display.ISymbol)
        SimpleRGBFillSymbol = pSym2
    End Function

    '''Procedure Name: SimpleRGBLineSymbol
    '''Purpose: Instantiate RGB line symbology
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : Optional R As Integer = 0
    '''Parameter : Optional G As Integer = 0
    '''Parameter : Optional B As Integer = 0
    '''Parameter : Optional Width As long = 2
    '''Valid testing done?: Yes
    Public Function SimpleRGBLineSymbol(Optional ByVal R As Integer = 0, Optional ByVal G As Integer = 0, Optional ByVal B As Integer = 0, Optional ByVal Width As Long = 2) As ESRI.ArcGIS.Display.ISymbol
        ' Solid line in the given colour, with Width converted from Long to Double;
        ' ImageFromSymbol draws it as a horizontal line across the bitmap.
        Dim pRGBColor As ESRI.ArcGIS.Display.IRgbColor, pSym As ESRI.ArcGIS.Display.ISimpleLineSymbol, pSym2 As ESRI.ArcGIS.Display.ISymbol
        pRGBColor = New ESRI.ArcGIS.Display.RgbColor
        pRGBColor.Red = R : pRGBColor.Green = G : pRGBColor.Blue = B
        pSym = New ESRI.ArcGIS.Display.SimpleLineSymbol
        pSym.Color = pRGBColor
        pSym.Style = ESRI.ArcGIS.Display.esriSimpleLineStyle.esriSLSSolid
        pSym.Width = CDbl(Width)
        pSym2 = TryCast(pSym, ESRI.ArcGIS.Display.ISymbol)
        SimpleRGBLineSymbol = pSym2
    End Function

    '''Procedure Name: SimpleRGBPointSymbol
    '''Purpose: Instantiate RGB Point symbology
    '''Procedure Kind: Function
    '''Procedure Access: Public
    '''Parameter : Optional R As Integer = 0
    '''Parameter : Optional G As Integer = 0
    '''Parameter : Optional B As Integer = 0
    '''Parameter : Optional Size As long = 5
    '''Valid testing done?: Yes
    Public Function SimpleRGBPointSymbol(Optional ByVal R As Integer = 0, Optional ByVal G As Integer = 0, Optional ByVal B As Integer = 0, Optional ByVal Size As Long = 5) As ESRI.ArcGIS.Display.ISymbol
        ' Circle marker in the given colour, with Size converted from Long to Double and
        ' defaulting to 5; ImageFromSymbol places it at the centroid of its envelope.
        Dim pColor As ESRI.ArcGIS.Display.IColor, pRGBColor As ESRI.ArcGIS.Display.IRgbColor, pSym As ESRI.ArcGIS.Display.ISimpleMarkerSymbol, pSym2 As ESRI.ArcGIS.Display.ISymbol
        pRGBColor = New ESRI.ArcGIS.Display.RgbColor
        pRGBColor.Red = R : pRGBColor.Green = G : pRGBColor.Blue = B
        pColor = pRGBColor
        pSym = New ESRI.ArcGIS.Display.SimpleMarkerSymbol
        pSym.Color = pColor
        pSym.Style = ESRI.ArcGIS.Display.esriSimpleMarkerStyle.esriSMSCircle
        pSym.Size = CDbl(Size)
        pSym2 = TryCast(pSym, ESRI.ArcGIS.Display.ISymbol)
        SimpleRGBPointSymbol = pSym2
    End Function

    ''' <summary>
    ''' SetRectangle turns the envelope into a closed four-sided polygon through its corners, so an
    ''' envelope from (0,0) to (10,5) becomes that rectangle.
    ''' </summary>
    Public Function Env2Polygon(ByVal pEnv As ESRI.ArcGIS.Geometry.IEnvelope) As ESRI.ArcGIS.Geometry.IPolygon
        Dim pSegColl As ESRI.ArcGIS.Geometry.ISegmentCollection
        pSegColl = New ESRI.ArcGIS.Geometry.Polygon
        pSegColl.SetRectangle(pEnv)
        Env2Polygon = pSegColl
    End Function

    ''' <summary>
    ''' Returns the last backslash-separated token: C:\d\a.txt gives a.txt, a name without a
    ''' backslash comes back whole, and a path ending in a backslash gives an empty string.
    ''' </summary>
    Public Function ReturnFileName(ByVal sFullFileName As String) As String
        Dim strToken() As String
        strToken = Split(sFullFileName, "\")
        ReturnFileName = strToken(UBound(strToken))
    End Function

    ''' <summary>
    ''' Rejoins every token but the last and always ends the result with a backslash, so C:\d\a.txt
    ''' gives C:\d\ and a bare file name gives just \.
    ''' </summary>
    Public Function ReturnPath(ByVal sFullFileName As String) As String
        Dim strToken() As String
        Dim i As Short
        Dim sFinalText As String

        strToken = Split(sFullFileName, "\")

        sFinalText = ""
        For i = 0 To UBound(strToken) - 1
            ' Empty tokens met before anything is collected are absorbed, which drops the two
            ' leading empty tokens of a UNC path; the prefix is restored below.
            If sFinalText = "" Then
                sFinalText = strToken(i)
            Else
                sFinalText = sFinalText & "\" & strToken(i)
            End If
        Next

        ' For \\srv\share\f.txt the tokens are "", "", srv, share and f.txt. The loop builds
        ' srv\share, this step makes it \\srv\share, and the trailing-backslash step gives
        ' \\srv\share\.
        If Left(sFullFileName, 2) = "\\" Then
            sFinalText = "\\" & sFinalText
        End If

        If Right(sFinalText, 1) <> "\" Then
            sFinalText = sFinalText & "\"
        End If

        ReturnPath = sFinalText
    End Function


End Module
