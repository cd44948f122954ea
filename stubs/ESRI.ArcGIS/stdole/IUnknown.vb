' Stands in for OLE's stdole.IUnknown: every host object is one; here the objects the code holds as IUnknown implement it.
Namespace stdole

    Public Interface IUnknown
    End Interface

End Namespace
