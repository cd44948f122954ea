''' <summary>
''' FENDEVEX Viewer=0, FENDEVEX Basic=1, FENDEVEX Advanced=2, FENDEVEX Pro=3
''' </summary>
Public Enum FENDEVEXLicense
    ''' <summary>
    ''' Explicit numbers keep each tier's value fixed even if members move.
    ''' </summary>
    FENDEVEXViewer = 0
    FENDEVEXBasic = 1
    FENDEVEXAdvanced = 2
    FENDEVEXPro = 3
End Enum
