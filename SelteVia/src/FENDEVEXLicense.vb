''' <summary>
''' Levels ascend. Callers test with "&lt;", so new levels must keep this order.
''' </summary>
Public Enum FENDEVEXLicense
    FENDEVEXViewer = 0
    FENDEVEXBasic = 1
    FENDEVEXAdvanced = 2
    FENDEVEXPro = 3
    ' The levels LicenseLevel grants: no licence is the Viewer level; the paid licences, tried in this order,
    ' are the three tiers; a running evaluation is the whole product.
    FENDEVEXNone = FENDEVEXViewer
    FENDEVEXEditor = FENDEVEXBasic
    FENDEVEXRender = FENDEVEXAdvanced
    FENDEVEXProduction = FENDEVEXPro
    FENDEVEXDemo = FENDEVEXPro
End Enum
