''' <summary>
''' Levels ascend. Callers test with "&lt;", so new levels must keep this order.
''' </summary>
Public Enum FENDEVEXLicense
    FENDEVEXViewer = 0
    FENDEVEXBasic = 1
    FENDEVEXAdvanced = 2
    FENDEVEXPro = 3
End Enum
