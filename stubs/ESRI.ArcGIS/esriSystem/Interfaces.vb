' Stands in for the host's ESRI.ArcGIS.esriSystem interfaces (identity, property sets, copying, persistence, extensions).
Namespace ESRI.ArcGIS.esriSystem

    ''' <summary>
    ''' ArcObjects' IUID also has a Compare method, which this stub leaves out, so code written
    ''' against it here cannot compare two UIDs through the interface.
    ''' </summary>
    Public Interface IUID
        Property Value As Object
        Property SubType As Integer
        Sub Generate()
    End Interface

    Public Interface IPropertySet
        ReadOnly Property Count As Integer
        Sub SetProperty(name As String, value As Object)
        Function GetProperty(name As String) As Object
        Sub GetAllProperties(ByRef names As Object, ByRef values As Object)
        Sub SetProperties(names As Object, values As Object)
        Sub GetProperties(names As Object, ByRef values As Object)
        Sub RemoveProperty(name As String)
        Function IsEqual(propertySet As IPropertySet) As Boolean
    End Interface

    Public Interface IObjectCopy
        Function Copy(pInObject As Object) As Object
        Sub Overwrite(pInObject As Object, ByRef pOverwriteObject As Object)
    End Interface

    Public Interface IClone
        Function Clone() As IClone
        Sub Assign(src As IClone)
        Function IsEqual(other As IClone) As Boolean
        Function IsIdentical(other As IClone) As Boolean
    End Interface

    Public Interface IExtension
        ReadOnly Property Name As String
        ReadOnly Property ID As UID
        Sub Startup(ByRef initializationData As Object)
        Sub Shutdown()
    End Interface

    Public Interface IVariantStream
        Function Read() As Object
        Sub Write(value As Object)
    End Interface

    Public Interface IPersistVariant
        ReadOnly Property ID As UID
        Sub Load(Stream As IVariantStream)
        Sub Save(Stream As IVariantStream)
    End Interface

    Public Interface ISet
        ReadOnly Property Count As Integer
        Sub Add(unk As Object)
        Sub Remove(unk As Object)
        Sub RemoveAll()
        Function Find(unk As Object) As Boolean
        Function [Next]() As Object
        Sub Reset()
    End Interface

    Public Interface IVarArray
        ReadOnly Property Count As Integer
        ReadOnly Property Element(index As Integer) As Object
        Sub Add(element As Object)
        Sub Insert(index As Integer, element As Object)
        Sub Remove(index As Integer)
        Sub RemoveAll()
    End Interface

    <Serializable>
    Public Structure tagRECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Public Enum esriUnits
        esriUnknownUnits = 0
        esriInches = 1
        esriPoints = 2
        esriFeet = 3
        esriYards = 4
        esriMiles = 5
        esriNauticalMiles = 6
        esriMillimeters = 7
        esriCentimeters = 8
        esriMeters = 9
        esriKilometers = 10
        esriDecimalDegrees = 11
        esriDecimeters = 12
    End Enum

End Namespace

Namespace ESRI.ArcGIS.esriSystem

    ''' <summary>A name object: a light-weight reference to a data object.</summary>
    Public Interface IName
        Property NameString As String
        Function Open() As Object
    End Interface

End Namespace
