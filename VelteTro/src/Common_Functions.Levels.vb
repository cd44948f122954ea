Option Strict Off
Option Explicit On

Partial Module Common_Functions

    ' The commands compare LicenseLevel with these levels, so each counts on the FENDEVEXLicense
    ' scale it answers (Basic 1, Advanced 2, Pro 3), lowest first.

    Public Enum FENDEVEXLicenseLevels
        ''' <summary>
        ''' Limited and Administrator take the Basic and Advanced values, so this enum has no member
        ''' for the Pro level.
        ''' </summary>
        Limited = FENDEVEXLicense.FENDEVEXBasic
        Administrator = FENDEVEXLicense.FENDEVEXAdvanced
    End Enum

    ''' <summary>
    ''' Members that take the same FENDEVEXLicense value are equal as integers, so Core, Limited,
    ''' enumESRIArcView and arcview all test the same level.
    ''' </summary>
    Public Enum CmdLicenseLevel
        Core = FENDEVEXLicense.FENDEVEXBasic
        Standard = FENDEVEXLicense.FENDEVEXAdvanced
        Advanced = FENDEVEXLicense.FENDEVEXPro
    End Enum

    Public Enum enumLicenseLevels
        enumESRIArcView = FENDEVEXLicense.FENDEVEXBasic
    End Enum

    Public Enum SelriNexEnum
        eSelriNexProfessional = FENDEVEXLicense.FENDEVEXAdvanced
        eSelriNexEnterprise = FENDEVEXLicense.FENDEVEXPro
    End Enum

    Public Enum ArcinfoLicenses
        arcview = FENDEVEXLicense.FENDEVEXBasic
        arceditor = FENDEVEXLicense.FENDEVEXAdvanced
        arcinfo = FENDEVEXLicense.FENDEVEXPro
    End Enum

    ''' <summary>
    ''' The only member takes the Advanced value, the same value as Standard in CmdLicenseLevel.
    ''' </summary>
    Public Enum esri_licenseProductCode
        esriLicenseProductCodeStandard = FENDEVEXLicense.FENDEVEXAdvanced
    End Enum

End Module
