''' <summary>
''' Ordered by value; Add and AddNew need at least FENDEVEXBasic.
''' </summary>
Public Enum FENDEVEXLicense
    FENDEVEXViewer = 0
    FENDEVEXBasic = 1
    FENDEVEXAdvanced = 2
    FENDEVEXPro = 3
End Enum
