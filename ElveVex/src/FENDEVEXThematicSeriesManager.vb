' Reads the thematic series settings that a map frame element keeps in its custom property (under
' SelriNexProperties, then ThematicSeriesProperties), caches them, and redraws the frame's map for
' a chosen theme. SetMapFrame must run first, because it fills the cached property sets, the
' active theme, the page count and the macro settings, and sets the flag that the theme, page and
' macro members check before raising "MapFrame has not been set.". A theme can be addressed by ID,
' by name or by page number. Pages are the themes whose ThemeStatus value is true, counted in
' enumeration order. The SetMapTo methods end in DrawPage, which applies the theme's layer
' visibility, layer order and extent and then refreshes the page layout. CanDrawThemes,
' IsThematicSeriesFrame and Add/RemoveSeriesProperties work on the frame passed in, not on the
' cached state.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports System.Windows.Forms
Imports FENDEVEXExceptionHandler

''' <summary>
''' The ComClass attribute carries the same three GUIDs as the ClassId, InterfaceId and EventsId
''' constants below, so edit both places together or COM clients will see a mismatched identity.
''' </summary>
<System.Runtime.InteropServices.ProgId("FENDEVEXThematicSeriesFrame.FENDEVEXThematicSeriesManager"), _
Microsoft.VisualBasic.ComClass("3CDF7A96-40E8-457D-B8DF-10C4AC52FE30", "32A15693-9788-4405-8901-151FFCC1EEF0", "16FC56E8-65CE-4311-811A-0D53B5AE44BE")> _
Public Class FENDEVEXThematicSeriesManager
#Region "ComRegistration"
    ' Visual Basic projects do not need any registration, so these are supplied
    ' only to satisfy regasm.exe in the post build process.
    <System.Runtime.InteropServices.ComRegisterFunction(), _
    System.Runtime.InteropServices.ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
    End Sub

    <System.Runtime.InteropServices.ComVisible(False), _
    System.Runtime.InteropServices.ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
    End Sub
#End Region

    'class variables db
    Public Const ClassId As String = "3CDF7A96-40E8-457D-B8DF-10C4AC52FE30"
    Public Const InterfaceId As String = "32A15693-9788-4405-8901-151FFCC1EEF0"
    Public Const EventsId As String = "16FC56E8-65CE-4311-811A-0D53B5AE44BE"

    ''' <summary>
    ''' Guard flag for the cached state. New and Reset clear it, and only the end of a successful
    ''' SetMapFrame sets it.
    ''' </summary>
    Private m_bMapFrameSet As Boolean
    ''' <summary>
    ''' Number of themes whose ThemeStatus value is true, with a floor of 1 so it is never zero once
    ''' SetMapFrame has run.
    ''' </summary>
    Private m_lPageCount As Integer

    ''' <summary>
    ''' The nested property set read from the frame. SetActiveTheme writes ActiveTheme back into it
    ''' as well as into the cached field.
    ''' </summary>
    Private ThematicSeriesProperties As IPropertySet
    ''' <summary>
    ''' Map frame passed to SetMapFrame. Its Map is the target of every visibility, order and extent
    ''' change.
    ''' </summary>
    Private m_pMapFrame As IMapFrame
    ''' <summary>
    ''' Keyed by theme ID with the theme name as value. ThemeName reads the values as names, and
    ''' SetMapToThemeName matches names against them.
    ''' </summary>
    Private m_pThemes As IPropertySet
    ''' <summary>
    ''' Keyed by theme ID with a truthy value for each theme that counts as a page. The page
    ''' numbering in ThemeID and ThemePageNumber depends on its enumeration order.
    ''' </summary>
    Private m_pThemeStatus As IPropertySet
    ''' <summary>
    ''' Keyed by theme ID. Each value is itself a property set holding Version, LayersVisibility,
    ''' LayerOrder, CustomTexts and the other per-theme settings.
    ''' </summary>
    Private m_pThemeProperties As IPropertySet

    ''' <summary>
    ''' After SetMapFrame this is empty when there are no themes, and otherwise a key present in
    ''' m_pThemes.
    ''' </summary>
    Private m_sActiveTheme As String

    ''' <summary>
    ''' Recomputed by each DrawPage call from the theme's Version, then used to decide whether
    ''' SetLayerOrder runs.
    ''' </summary>
    Private m_bSortLayers As Boolean
    ''' <summary>
    ''' Recomputed by each DrawPage call from the theme's Version, then used to decide whether
    ''' SetLayersVisibility runs.
    ''' </summary>
    Private m_bManageLayerVisibility As Boolean

    ''' <summary>
    ''' Copied verbatim from the frame in SetMapFrame. HasBeforeMacro also requires a non-empty
    ''' document and module, but it does not check the macro name.
    ''' </summary>
    Private m_bRunMacroBefore As Boolean
    Private m_sMacroBeforeDocument As String
    Private m_sMacroBeforeModule As String
    Private m_sMacroBeforeMacro As String

    ''' <summary>
    ''' Copied verbatim from the frame in SetMapFrame. HasAfterMacro applies the same document and
    ''' module checks as the before macro.
    ''' </summary>
    Private m_bRunMacroAfter As Boolean
    Private m_sMacroAfterDocument As String
    Private m_sMacroAfterModule As String
    Private m_sMacroAfterMacro As String

    ''' <summary>
    ''' Set to "Tool" for series version 1, or read from MacroType for version 2 and later. Any
    ''' other version leaves the previous value in place.
    ''' </summary>
    Private m_sMacroType As String

    ''' <summary>
    ''' Set false by SetMapFrame when there are no themes. The public CanDrawThemes function does
    ''' not read it, because that function reads the frame directly.
    ''' </summary>
    Private m_bCanDrawThemes As Boolean
    Private m_lExtentType As Integer

    ''' <summary>
    ''' Only clears the guard flag. All property sets stay Nothing until SetMapFrame is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_bMapFrameSet = False
    End Sub

    ''' <summary>
    ''' Drops the cached property sets and clears the flag, so the guarded members raise until
    ''' SetMapFrame is called again. Macro fields, the active theme and the page count keep their
    ''' old values, but the guards hide them.
    ''' </summary>
    Public Sub Reset()
        ThematicSeriesProperties = Nothing
        m_pMapFrame = Nothing
        m_pThemes = Nothing
        m_pThemeStatus = Nothing
        m_pThemeProperties = Nothing
        m_bMapFrameSet = False
    End Sub

    ''' <summary>
    ''' Returns the cached ID without re-reading the frame, so it reflects SetMapFrame's fallback
    ''' choice or the last SetActiveTheme call.
    ''' </summary>
    Public ReadOnly Property ActiveTheme() As Object
        Get
            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ActiveTheme", "MapFrame has not been set.")
            End If

            ActiveTheme = m_sActiveTheme
        End Get
    End Property

    ''' <summary>
    ''' Looks up CustomTextID in the CustomTexts set of a theme and returns "" when the text is not
    ''' there. If ThemeID is blank, it uses the active theme. For example, with ThemeID "" and
    ''' active theme "T2", it reads ThemeProperties("T2").CustomTexts(CustomTextID).
    ''' </summary>
    Public ReadOnly Property CustomTextByID(ByVal CustomTextID As String, Optional ByVal ThemeID As String = "") As String
        Get
            Dim sResult As String
            Dim pCurrentThemeProperties As IPropertySet
            Dim pCustomTexts As IPropertySet
            Dim bCustomTextExists As Boolean

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ActiveTheme", "MapFrame has not been set.")
            End If

            sResult = ""

            Dim sVal As String
            If Len(ThemeID) > 0 Then
                sVal = ThemeID
            Else
                sVal = m_sActiveTheme
            End If

            ' Both the argument and the active theme can be empty (a frame with no themes). The
            ' lookup is then skipped and the result stays "".
            If Len(sVal) > 0 Then
                pCurrentThemeProperties = m_pThemeProperties.GetProperty(sVal)

                pCustomTexts = pCurrentThemeProperties.GetProperty("CustomTexts")
                bCustomTextExists = ExistsInProperties(pCustomTexts, CustomTextID, True)
                If bCustomTextExists = True Then
                    sResult = pCustomTexts.GetProperty(CustomTextID)
                End If
            End If
            Return sResult
        End Get
    End Property

    ''' <summary>
    ''' Resolves a text by its display name in two steps. CustomTextNames maps text IDs to names, so
    ''' the ID whose name equals CustomTextName is found first, and the text is then read from
    ''' CustomTexts under that ID.
    ''' </summary>
    Public ReadOnly Property CustomTextByName(ByVal CustomTextName As String, Optional ByVal ThemeID As String = "") As String
        Get

            Dim sRetVal As String
            Dim pCurrentThemeProperties As IPropertySet
            Dim pCustomTextNames, pCustomTexts As IPropertySet
            Dim bCustomTextNameExists, bCustomTextExists As Boolean
            Dim vCustomTextNames As Object
            Dim vCustomTextIDs As Object
            Dim vKey As Object
            Dim sCustomTextID As String

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ActiveTheme", "MapFrame has not been set.")
            End If

            sRetVal = ""

            Dim sVal As String
            If Len(ThemeID) > 0 Then
                sVal = ThemeID
            Else
                sVal = m_sActiveTheme
            End If

            If Len(sVal) > 0 Then
                pCurrentThemeProperties = m_pThemeProperties.GetProperty(sVal)

                pCustomTexts = pCurrentThemeProperties.GetProperty("CustomTexts")
                pCustomTextNames = pCurrentThemeProperties.GetProperty("CustomTextNames")
                bCustomTextNameExists = ExistsInProperties(pCustomTextNames, CustomTextName, False)
                If bCustomTextNameExists = True Then
                    ' GetAllProperties fills two parallel arrays in the same order, so the same
                    ' index links a name in vCustomTextNames to its ID in vCustomTextIDs.
                    pCustomTextNames.GetAllProperties(vCustomTextIDs, vCustomTextNames)

                    'Get custom text id
                    For vKey = 0 To pCustomTextNames.Count - 1
                        If vCustomTextNames(vKey) = CustomTextName Then
                            sCustomTextID = vCustomTextIDs(vKey)
                            ' If two IDs carry the same name, the first one in enumeration order
                            ' is used.
                            Exit For
                        End If
                    Next
                    bCustomTextExists = ExistsInProperties(pCustomTexts, sCustomTextID, True)
                    If bCustomTextExists = True Then
                        sRetVal = pCustomTexts.GetProperty(sCustomTextID)
                    End If
                End If
            End If
            Return sRetVal
        End Get
    End Property

    ''' <summary>
    ''' Returns the count computed in SetMapFrame. It is at least 1 even when no theme is marked as
    ''' a page.
    ''' </summary>
    Public ReadOnly Property PageCount() As Object
        Get
            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.PageCount", "MapFrame has not been set.")
            End If

            PageCount = m_lPageCount
        End Get
    End Property

    ''' <summary>
    ''' Scans the Themes keys for ThemeID and returns the matching value as the name. It raises
    ''' "Theme ID out of range." when the ID is absent or there are no themes at all.
    ''' </summary>
    Public ReadOnly Property ThemeName(ByVal ThemeID As String) As Object
        Get
            Dim vKey, vVal, vThemeName As Object
            Dim bIDExists As Boolean
            Dim Index As Object

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemeName", "MapFrame has not been set.")
            End If

            vThemeName = ""
            If m_pThemes.Count >= 1 Then
                'use keys to get values...validate Theme Id
                m_pThemes.GetAllProperties(vKey, vVal)
                bIDExists = False

                For Index = 0 To m_pThemes.Count - 1
                    If vKey(Index) = ThemeID Then
                        bIDExists = True
                        vThemeName = vVal(Index)
                    End If
                Next

                If bIDExists = False Then
                    Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemeName", "Theme ID out of range.")
                End If
            Else
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemeName", "Theme ID out of range.")
            End If
            ThemeName = vThemeName
        End Get
    End Property

    ''' <summary>
    ''' Maps a 1-based page number to a theme ID by counting only the themes whose ThemeStatus value
    ''' is true. With statuses A=True, B=False, C=True, page 1 gives A, page 2 gives C, and B never
    ''' gets a page.
    ''' </summary>
    Public ReadOnly Property ThemeID(ByVal PageNumber As Integer) As Object
        Get
            Dim vThemeID As Object
            Dim iPageCount As Short
            Dim Index As Object

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemeName", "MapFrame has not been set.")
            End If

            vThemeID = ""
            ' The upper bound is m_lPageCount. When that count was floored to 1 with no true
            ' status, page 1 passes this check but the loop finds nothing and "" is returned.
            If PageNumber > 0 And PageNumber <= m_lPageCount Then
                iPageCount = 0
                Dim vThemeStatusKey, vThemeStatusVal As Object
                m_pThemeStatus.GetAllProperties(vThemeStatusKey, vThemeStatusVal)
                For Index = 0 To m_pThemeStatus.Count - 1
                    If vThemeStatusVal(Index) Then
                        iPageCount = iPageCount + 1
                        If iPageCount = PageNumber Then
                            vThemeID = vThemeStatusKey(Index)
                        End If
                    End If
                Next
            Else
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemeID", "Page Number out of range.")
            End If

            ThemeID = vThemeID
        End Get
    End Property

    ''' <summary>
    ''' Inverse of ThemeID and uses the same counting. With A=True, B=False, C=True, C gives 2. A
    ''' theme that is present with a false status gives 0 rather than raising.
    ''' </summary>
    Public ReadOnly Property ThemePageNumber(ByVal ThemeID As String) As Object
        Get
            Dim iPageNumber As Object
            Dim iPageCount As Short
            Dim Index As Object

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemeName", "MapFrame has not been set.")
            End If

            iPageNumber = 0
            ' Only IDs present in ThemeStatus are accepted. A theme listed in Themes but missing
            ' from ThemeStatus raises here.
            If ExistsInProperties(m_pThemeStatus, ThemeID, True) = True Then 'ThemeStatus Property Set
                iPageCount = 0
                Dim vKey, vVal As Object
                m_pThemeStatus.GetAllProperties(vKey, vVal)
                For Index = 0 To m_pThemeStatus.Count - 1
                    If vVal(Index) Then
                        iPageCount = iPageCount + 1
                        If ThemeID = vKey(Index) Then
                            iPageNumber = iPageCount
                        End If
                    End If
                Next
            Else
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.ThemePageNumber", "Theme ID out of range.")
            End If

            ThemePageNumber = iPageNumber
        End Get
    End Property

    ''' <summary>
    ''' Loads and caches every thematic setting from the frame in a fixed order, then derives the
    ''' active theme and page count. Any raise or COM error inside the Try reaches the Catch, which
    ''' shows a dialog instead of passing the error on. The guard flag is only changed at the very
    ''' end, so a failure leaves it as it was.
    ''' </summary>
    Public Sub SetMapFrame(ByRef MapFrame As IMapFrame)
        Dim bExists As Boolean
        Dim vKey, vVal, vLoopKey, vLoopVal As Object
        Dim LoopVar As Object
        Dim lVersion As Integer
        Dim pCustomProperty, pSelriNexProperties As IPropertySet
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties

        Try
            ' A frame without thematic properties raises here, but the Catch below turns this into
            ' a dialog for the caller.
            If HasThematicSeriesProperties(MapFrame) = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapFrame", "MapFrame has no theme properties.")
            End If

            m_pMapFrame = MapFrame

            'get thematic series properties with thematic frame properties
            pElement = MapFrame
            ' The same frame object is queried as IElement and then as IElementProperties to reach
            ' its CustomProperty set, where the thematic settings are nested two levels deep.
            pElementProperties = pElement
            pCustomProperty = pElementProperties.CustomProperty

            'get thematic properties
            pSelriNexProperties = pCustomProperty.GetProperty("SelriNexProperties")
            ThematicSeriesProperties = pSelriNexProperties.GetProperty("ThematicSeriesProperties")

            'get thematic series properties
            m_pThemes = ThematicSeriesProperties.GetProperty("Themes")
            m_pThemeStatus = ThematicSeriesProperties.GetProperty("ThemeStatus")
            m_pThemeProperties = ThematicSeriesProperties.GetProperty("ThemeProperties")
            ' This stored value may name a theme that no longer exists. The checks below fall back
            ' to the first theme in that case.
            m_sActiveTheme = ThematicSeriesProperties.GetProperty("ActiveTheme")

            'get thematic series macro before and after properties
            m_bRunMacroBefore = ThematicSeriesProperties.GetProperty("RunMacroBefore")
            m_sMacroBeforeDocument = ThematicSeriesProperties.GetProperty("MacroBeforeDocument")
            m_sMacroBeforeModule = ThematicSeriesProperties.GetProperty("MacroBeforeModule")
            m_sMacroBeforeMacro = ThematicSeriesProperties.GetProperty("MacroBeforeMacro")

            m_bRunMacroAfter = ThematicSeriesProperties.GetProperty("RunMacroAfter")
            m_sMacroAfterDocument = ThematicSeriesProperties.GetProperty("MacroAfterDocument")
            m_sMacroAfterModule = ThematicSeriesProperties.GetProperty("MacroAfterModule")
            m_sMacroAfterMacro = ThematicSeriesProperties.GetProperty("MacroAfterMacro")

            'get version - Only Version 1 should work with custom text and macro. previous versions should still work.
            lVersion = ThematicSeriesProperties.GetProperty("Version")
            ' Version 1 frames predate the MacroType setting and are treated as "Tool". Version 2
            ' and later read it from the frame.
            If lVersion = 1 Then
                m_sMacroType = "Tool"
            ElseIf lVersion >= 2 Then
                m_sMacroType = ThematicSeriesProperties.GetProperty("MacroType")
            End If

            'set theme page and page count
            If m_pThemes.Count <= 0 Then 'no themes
                ' With no themes there is still one page to show, nothing can be drawn, and the
                ' active theme is cleared.
                m_lPageCount = 1
                m_bCanDrawThemes = False
                m_sActiveTheme = ""
            Else
                m_bCanDrawThemes = True
                m_pThemes.GetAllProperties(vKey, vVal)
                'check if there is an active theme

                bExists = False
                ' Confirms that the stored active theme is still one of the Themes keys.
                For LoopVar = 0 To m_pThemes.Count - 1
                    If vKey(LoopVar) = m_sActiveTheme Then
                        bExists = True
                    End If
                Next

                ' Falls back to the first key in enumeration order. For example, with stored "T9"
                ' and keys T1 and T2, the active theme becomes T1.
                If bExists = False Then
                    'select 1st theme on list
                    m_sActiveTheme = vKey(0)
                End If

                'set page count - add page counts
                'set variables
                m_lPageCount = 0
                ' The page count comes from ThemeStatus, not from Themes. With three themes whose
                ' statuses are True, False and True, the count is 2.
                m_pThemeStatus.GetAllProperties(vKey, vVal)
                For LoopVar = 0 To m_pThemeStatus.Count - 1
                    If vVal(LoopVar) Then
                        m_lPageCount = m_lPageCount + 1
                    End If
                Next
                'if 0 (no themes) make sure that pagecount is at least 1
                If m_lPageCount = 0 Then
                    ' Keeps PageCount at 1 or more, even though ThemeID(1) then returns "".
                    m_lPageCount = 1
                End If
            End If
            ' Reached only after every read above succeeded, so the guarded members never see a
            ' half-loaded state from a first failed call.
            m_bMapFrameSet = True
        Catch ex As Exception
            ' The error is shown to the user and swallowed, so callers must check PageCount or the
            ' guarded members to find out whether loading worked.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize thematic series properties." + vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Its result is exactly what HasThematicSeriesProperties returns for the frame. It does not
    ''' need or touch the cached state.
    ''' </summary>
    Public Function IsThematicSeriesFrame(ByRef MapFrame As IMapFrame) As Boolean
        Dim bReturn As Boolean
        bReturn = False

        If HasThematicSeriesProperties(MapFrame) = True Then
            bReturn = True 'thematic frame with at least 1 theme
        End If

        IsThematicSeriesFrame = bReturn
    End Function

    ''' <summary>
    ''' Reads the given frame directly, without SetMapFrame. It returns true only when the frame has
    ''' thematic properties, its CanDrawThemes setting is true, and its Themes set is non-empty.
    ''' </summary>
    Public Function CanDrawThemes(ByRef MapFrame As IMapFrame) As Boolean
        Dim bReturn, bCanDrawThemes As Boolean
        Dim pCustomProperty, pSelriNexProperties As IPropertySet
        Dim pSeriesProperties As IPropertySet
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pThemes As IPropertySet

        bReturn = False
        If HasThematicSeriesProperties(MapFrame) = False Then
            bReturn = False
        Else
            'get thematic series properties with thematic frame properties
            pElement = MapFrame
            pElementProperties = pElement
            pCustomProperty = pElementProperties.CustomProperty

            'get thematic properties
            pSelriNexProperties = pCustomProperty.GetProperty("SelriNexProperties")
            pSeriesProperties = pSelriNexProperties.GetProperty("ThematicSeriesProperties")

            'check to see if MapFrame can draw themes
            bCanDrawThemes = pSeriesProperties.GetProperty("CanDrawThemes")
            bReturn = bCanDrawThemes
            If bCanDrawThemes = True Then

                pThemes = pSeriesProperties.GetProperty("Themes")
                ' A frame flagged as drawable but holding zero themes is still reported as unable
                ' to draw.
                If pThemes.Count <= 0 Then
                    bReturn = False
                End If
            End If
        End If
        CanDrawThemes = bReturn
    End Function

    ''' <summary>
    ''' Converts a page number to a theme ID through the ThemeID property and draws that theme.
    ''' Every error, including the guard raises, is shown in a dialog rather than rethrown.
    ''' </summary>
    Public Sub SetMapToPageNumber(ByRef PageNumber As Integer)
        Dim sTheme As String
        Dim lPage As Integer
        Dim vKey, vVal As Object

        Try
            lPage = PageNumber
            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToPageNumber", "MapFrame has not been set.")
            End If

            ' Page 0 passes this check, but ThemeID rejects it, and that raise also lands in the
            ' Catch.
            If lPage < 0 Or lPage > m_lPageCount Then
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToPageNumber", "Page number out of range.")
            End If

            sTheme = ThemeID(lPage)

            DrawPage(sTheme)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to upate theme." + vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the ID against the Themes keys, then records it as active both in the frame's
    ''' properties and in the cache. It does not redraw, and because it has no Try, a raise here
    ''' reaches the caller.
    ''' </summary>
    Public Sub SetActiveTheme(ByRef ThemeID As String)
        Dim vKey, vVal As Object
        Dim sThemeID As String
        Dim bIDExists As Boolean
        Dim Index As Object

        If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetActiveTheme", "MapFrame has not been set.")
        End If

        sThemeID = ThemeID

        If m_pThemes.Count >= 1 Then
            'use keys to get values...validate Theme Id
            m_pThemes.GetAllProperties(vKey, vVal)
            bIDExists = False

            For Index = 0 To m_pThemes.Count - 1
                If vKey(Index) = ThemeID Then
                    bIDExists = True
                End If
            Next

            If bIDExists = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetActiveTheme", "Theme ID out of range.")
            End If
        Else
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetActiveTheme", "Theme ID out of range.")
        End If

        ' Writing into the frame's property set means the next SetMapFrame on this frame restores
        ' this theme as active.
        ThematicSeriesProperties.SetProperty("ActiveTheme", sThemeID)
        m_sActiveTheme = sThemeID
    End Sub

    ''' <summary>
    ''' Validates the ID against the Themes keys and draws it. The active theme is left unchanged,
    ''' so ActiveTheme can differ from what is on screen.
    ''' </summary>
    Public Sub SetMapToThemeID(ByRef ThemeID As String)
        Dim vKey, vVal As Object
        Dim bIDExists As Boolean
        Dim Index As Object

        If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToThemeID", "MapFrame has not been set.")
        End If

        If m_pThemes.Count >= 1 Then
            'use keys to get values...validate Theme Id
            m_pThemes.GetAllProperties(vKey, vVal)
            bIDExists = False

            For Index = 0 To m_pThemes.Count - 1
                If vKey(Index) = ThemeID Then
                    bIDExists = True
                End If
            Next

            If bIDExists = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToThemeID", "Theme ID out of range.")
            End If
        Else
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToThemeID", "Theme ID out of range.")
        End If

        DrawPage(ThemeID)
    End Sub

    ''' <summary>
    ''' Finds the theme ID by matching ThemeName against the Themes values, then draws it. The loop
    ''' does not stop at the first hit, so if two themes are both named "Roads", the later one in
    ''' enumeration order is drawn.
    ''' </summary>
    Public Sub SetMapToThemeName(ByRef ThemeName As String)
        Dim vKey, vVal As Object
        Dim bIDExists As Boolean
        Dim sThemeID As String
        Dim Index As Object

        If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToThemeID", "MapFrame has not been set.")
        End If

        If m_pThemes.Count >= 1 Then
            'use keys to get values...validate Theme name
            m_pThemes.GetAllProperties(vKey, vVal)
            bIDExists = False

            For Index = 0 To m_pThemes.Count - 1
                If vVal(Index) = ThemeName Then
                    bIDExists = True
                    sThemeID = vKey(Index)
                End If
            Next

            If bIDExists = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToThemeID", "Theme ID out of range.")
            End If
        Else
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.SetMapToThemeID", "Theme ID out of range.")
        End If

        DrawPage(sThemeID)
    End Sub

    ''' <summary>
    ''' Returns whatever NewSeriesProperties builds. The caller fills it in and passes it to
    ''' AddSeriesProperties.
    ''' </summary>
    Public Function MakeSeriesProperties() As IPropertySet
        MakeSeriesProperties = NewSeriesProperties()
    End Function

    ''' <summary>
    ''' Raises when SetSeriesProperties returns a false value. Unlike SetMapFrame, it lets the error
    ''' reach the caller.
    ''' </summary>
    Public Sub AddSeriesProperties(ByRef MapFrame As IMapFrame, ByRef SeriesProperties As IPropertySet)
        Dim vResult As Object
        vResult = SetSeriesProperties(MapFrame, SeriesProperties)
        If Not vResult Then
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.AddSeriesProperties", "Error attempting to set thematic series properties.")
        End If
    End Sub

    Public Sub RemoveSeriesProperties(ByRef MapFrame As IMapFrame)
        DeleteSeriesProperties(MapFrame)
    End Sub

    ''' <summary>
    ''' Applies one theme to the map in a fixed order: decide the flags from the theme's version,
    ''' set visibility, reorder layers, set the extent, refresh the map surrounds, resize the
    ''' surround frames on the page layout, and finally refresh the contents view. Visibility and
    ''' order come before the surround refresh so that legends and similar surrounds reflect the new
    ''' layer set.
    ''' </summary>
    Private Sub DrawPage(ByRef ThemeID As String) 'draws and switches 
        Dim i As Object
        Dim pCurrentThemeProperties As IPropertySet
        Dim vClassId As System.Type
        Dim pApplication As IApplication
        Dim pActiveView As IActiveView
        Dim pMxDocument As IMxDocument
        Dim pElement As IElement
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pMap As IMap
        Dim pMapSurround As IMapSurround
        Dim pSurroundFrame As IMapSurroundFrame
        Dim pNewEnvelope As IEnvelope
        Dim lVersion As Integer

        pCurrentThemeProperties = m_pThemeProperties.GetProperty(ThemeID)

        'get property version for defaults
        lVersion = pCurrentThemeProperties.GetProperty("Version")
        ' Version table: 1 sorts and manages visibility; 2 reads SortLayers and always manages
        ' visibility; 3 and later read both settings. Any other version keeps the flags from the
        ' previous DrawPage call.
        If lVersion = 1 Then
            m_bSortLayers = True
            m_bManageLayerVisibility = True
        ElseIf lVersion = 2 Then
            m_bSortLayers = pCurrentThemeProperties.GetProperty("SortLayers") 'sort layers
            m_bManageLayerVisibility = True
        ElseIf lVersion >= 3 Then
            m_bSortLayers = pCurrentThemeProperties.GetProperty("SortLayers") 'sort layers
            m_bManageLayerVisibility = pCurrentThemeProperties.GetProperty("ManageLayerVisibility") 'manage layer visibility
        End If

        If m_bManageLayerVisibility = True Then
            SetLayersVisibility(ThemeID)  'change layers visibility
        End If

        If m_bSortLayers = True Then
            SetLayerOrder(ThemeID) 'change layers rendering order
        End If

        ' The extent is always applied, whatever the two flags say.
        SetMapExtent(ThemeID) 'change map extent

        'flash it
        vClassId = CreateObject("esriFramework.AppRef").GetType()
        pApplication = System.Activator.CreateInstance(vClassId)
        pMxDocument = pApplication.Document
        pMap = m_pMapFrame.Map

        'refresh all map surrounds
        For i = 0 To pMap.MapSurroundCount - 1
            ' Each surround attached to the frame's map is refreshed so that it picks up the
            ' visibility and order changes made above.
            pMapSurround = pMap.MapSurround(i)
            pMapSurround.Refresh()
        Next i


        If pMap Is Nothing Then
            MsgBox("Could not find map in DrawPage routine!!!")
            Exit Sub
        End If

        ' Surround frames live in the page layout's graphics container, so the view is switched to
        ' layout before that container is walked.
        If Not TypeOf (pMxDocument.ActiveView) Is IPageLayout Then

            pMxDocument.ActiveView = pMxDocument.PageLayout
        End If
        pGraphicsContainer = pMxDocument.ActiveView.GraphicsContainer

        ' Reset positions the enumerator before its first element so that the Next loop visits
        ' every element.
        pGraphicsContainer.Reset()

        pElement = pGraphicsContainer.Next()
        Do Until pElement Is Nothing
            If TypeOf pElement Is IMapSurroundFrame Then
                'Get the MapSurround frame from the Graphics container
                pSurroundFrame = pElement
                'Get the MapSurround from the MapSurround frame
                pMapSurround = pSurroundFrame.MapSurround
                pNewEnvelope = New Envelope
                ' QueryBounds computes the size the surround now needs from the current display
                ' and the frame's old envelope, and writes it into pNewEnvelope. Assigning that
                ' envelope as the geometry then resizes the frame, for example a legend that
                ' gained or lost entries.
                pMapSurround.QueryBounds(pMxDocument.ActiveView.ScreenDisplay, pElement.Geometry.Envelope, pNewEnvelope)
                pElement.Geometry = pNewEnvelope
            End If
            pElement = pGraphicsContainer.Next()
        Loop

        ' Refreshes the table of contents so that it shows the new visibility and order.
        pMxDocument.CurrentContentsView.Refresh(Nothing)
    End Sub

    ''' <summary>
    ''' Applies the theme's ThemeExtentOpt. Option 0 leaves the extent as it is. Option 1 sets the
    ''' map to the stored Extent if that is non-empty. Option 2 zooms to the named bookmark unless
    ''' the name is "&lt;None&gt;". Option 3 and any other value change nothing.
    ''' </summary>
    Private Sub SetMapExtent(ByRef ThemeID As String)
        Dim pLayerProp, pCurrentThemeProperties As IPropertySet
        Dim iThemeExtentOpt As Short
        Dim sBookmarkName As String
        Dim pThemeEnvelope As IEnvelope
        Dim pActiveView As IActiveView
        Dim pMap As IMap
        Dim pMapBookmarks As IMapBookmarks
        Dim pSpatialBookmark As ISpatialBookmark
        Dim pSBook As IEnumSpatialBookmark

        pCurrentThemeProperties = m_pThemeProperties.GetProperty(ThemeID)

        pLayerProp = pCurrentThemeProperties.GetProperty("LayersVisibility")
        iThemeExtentOpt = pCurrentThemeProperties.GetProperty("ThemeExtentOpt")
        sBookmarkName = pCurrentThemeProperties.GetProperty("BookMarkName")
        pThemeEnvelope = pCurrentThemeProperties.GetProperty("Extent")

        pMap = m_pMapFrame.Map

        If iThemeExtentOpt = 0 Then
            'default

        ElseIf iThemeExtentOpt = 1 Then
            'extent
            If pThemeEnvelope.IsEmpty = False Then
                ' The map is used through its IActiveView interface, so setting Extent moves the
                ' map's own view inside the frame.
                pActiveView = pMap
                pActiveView.Extent = pThemeEnvelope.Envelope
            End If

        ElseIf iThemeExtentOpt = 2 Then
            'bookmark

            If Not sBookmarkName = "<None>" Then
                pMapBookmarks = pMap
                pSBook = pMapBookmarks.Bookmarks
                pSBook.Reset()
                pSpatialBookmark = pSBook.Next

                Do Until pSpatialBookmark Is Nothing
                    ' Names are compared exactly, and the first matching bookmark wins. If no
                    ' bookmark matches, the extent is left unchanged.
                    If pSpatialBookmark.Name = sBookmarkName Then
                        pSpatialBookmark.ZoomTo(pMap)
                        Exit Do
                    End If
                    pSpatialBookmark = pSBook.Next
                Loop
            Else
                'default
            End If
        ElseIf iThemeExtentOpt = 3 Then
            'select
        End If
    End Sub

    ''' <summary>
    ''' Sets the visibility of each top-level layer from the theme's LayersVisibility set, which is
    ''' keyed by layer ID. A layer with no ID, or with an ID not in the set, follows NewLayerOpt: 1
    ''' hides it, 2 shows it, and any other value leaves it as it is. Group layers are then walked
    ''' recursively with the same rules.
    ''' </summary>
    Private Sub SetLayersVisibility(ByRef ThemeID As String)
        Dim pCurrentThemeProperties As IPropertySet
        Dim pLayerProp As IPropertySet
        Dim i As Object
        Dim pLayer As ILayer
        Dim sID As String
        Dim lNewLayerOpt As Short
        Dim pMap As IMap

        pCurrentThemeProperties = m_pThemeProperties.GetProperty(ThemeID)

        pLayerProp = pCurrentThemeProperties.GetProperty("LayersVisibility")
        lNewLayerOpt = pCurrentThemeProperties.GetProperty("NewLayerOpt")

        pMap = m_pMapFrame.Map

        For i = 0 To pMap.LayerCount - 1
            pLayer = pMap.Layer(i)
            sID = GetUniqueLayerID(pLayer)
            If Len(sID) = 0 Then
                If lNewLayerOpt = 1 Then
                    If pLayer.Visible = True Then
                        pLayer.Visible = False
                    End If
                ElseIf lNewLayerOpt = 2 Then
                    If pLayer.Visible = False Then
                        pLayer.Visible = True
                    End If
                End If
            Else
                If ExistsInProperties(pLayerProp, sID, True) = True Then
                    ' The setter is only called when the value actually differs, so layers that
                    ' are already correct are not touched.
                    If pLayer.Visible <> pLayerProp.GetProperty(sID) Then
                        pLayer.Visible = pLayerProp.GetProperty(sID)
                    End If
                Else
                    If lNewLayerOpt = 1 Then
                        If pLayer.Visible = True Then
                            pLayer.Visible = False
                        End If
                    ElseIf lNewLayerOpt = 2 Then
                        If pLayer.Visible = False Then
                            pLayer.Visible = True
                        End If
                    End If
                End If
            End If

            'if pLayer is groupLayer
            If TypeOf pLayer Is IGroupLayer Then
                ' The group's own visibility is set first, then its members are handled, down to
                ' any depth of nesting.
                SetGroupLayersVisibility(pLayer, pLayerProp, lNewLayerOpt)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Applies the same ID, stored-value and NewLayerOpt rules as SetLayersVisibility to each
    ''' member of a composite layer, recursing into nested groups.
    ''' </summary>
    Private Sub SetGroupLayersVisibility(ByRef pLayer As ILayer, ByRef pLayersVisibility As IPropertySet, ByRef iNewLayerOpt As Short)
        Dim i As Object
        Dim pGroupLayer As ICompositeLayer
        Dim pGroupLayerMember As ILayer
        Dim sID As String

        pGroupLayer = pLayer

        For i = 0 To pGroupLayer.Count - 1
            pGroupLayerMember = pGroupLayer.Layer(i)
            sID = GetUniqueLayerID(pGroupLayerMember)
            If Len(sID) = 0 Then
                If iNewLayerOpt = 1 Then
                    If pGroupLayerMember.Visible = True Then
                        pGroupLayerMember.Visible = False
                    End If
                ElseIf iNewLayerOpt = 2 Then
                    If pGroupLayerMember.Visible = False Then
                        pGroupLayerMember.Visible = True
                    End If
                End If
            Else
                If ExistsInProperties(pLayersVisibility, sID, True) = True Then
                    If pGroupLayerMember.Visible <> pLayersVisibility.GetProperty(sID) Then
                        pGroupLayerMember.Visible = pLayersVisibility.GetProperty(sID)
                    End If
                Else
                    If iNewLayerOpt = 1 Then
                        If pGroupLayerMember.Visible = True Then
                            pGroupLayerMember.Visible = False
                        End If
                    ElseIf iNewLayerOpt = 2 Then
                        If pGroupLayerMember.Visible = False Then
                            pGroupLayerMember.Visible = True
                        End If
                    End If
                End If
            End If

            'if pLayer is groupLayer
            If TypeOf pGroupLayerMember Is IGroupLayer Then
                SetGroupLayersVisibility(pGroupLayerMember, pLayersVisibility, iNewLayerOpt)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Reorders the top-level layers to match the theme's LayerOrder while keeping layers that
    ''' LayerOrder does not list. Example with map [X, A, B], LayerOrder [B, A], and X unlisted: the
    ''' first pass records X at index 0. The second pass moves B to 0, giving [B, X, A], then A to
    ''' 1, giving [B, A, X]. The third pass moves X back to 0, giving [X, B, A].
    ''' </summary>
    Private Sub SetLayerOrder(ByRef ThemeID As String)
        Dim pCurrentThemeProperties, pPropertySet As IPropertySet
        Dim pLayer As ILayer
        Dim bSortLayers As Boolean
        Dim sID As String
        Dim i, j As Object
        Dim lVersion As Integer
        Dim pMap As IMap
        Dim pMapLayers As IMapLayers
        Dim pNewOrder, pCurrentLayer As IPropertySet
        Dim pKeys, pVals As Object

        pCurrentThemeProperties = m_pThemeProperties.GetProperty(ThemeID)
        'get layer order property set
        pPropertySet = pCurrentThemeProperties.GetProperty("LayerOrder")
        'Get Version
        lVersion = pCurrentThemeProperties.GetProperty("Version")
        ' Repeats DrawPage's version rule. A version of 0 or below leaves bSortLayers False, so
        ' the method returns without reordering.
        If lVersion = 1 Then
            bSortLayers = True
        ElseIf lVersion >= 2 Then
            bSortLayers = pCurrentThemeProperties.GetProperty("SortLayers") 'sort layers
        End If

        If Not bSortLayers = True Then
            Return
        End If

        pMap = m_pMapFrame.Map
        pMapLayers = pMap

        'sometimes layers can be removed from the rendering order
        'make new layer order propertyset. 
        pNewOrder = New PropertySet
        ' The two sets share the string keys "0", "1", and so on: pNewOrder holds each unlisted
        ' layer's original index and pCurrentLayer holds the layer itself, so the third pass can
        ' pair them by counter.
        pCurrentLayer = New PropertySet
        j = 0
        'loop through it and add layers
        For i = 0 To pMapLayers.LayerCount - 1
            pLayer = pMapLayers.Layer(i)
            sID = GetUniqueLayerID(pLayer) 'need to get unique id
            If Len(sID) <= 0 Then
                pNewOrder.SetProperty(CStr(j), i)
                pCurrentLayer.SetProperty(CStr(j), pLayer)
                j = j + 1
            Else
                If ExistsInProperties(pPropertySet, sID, True) = False Then
                    pNewOrder.SetProperty(CStr(j), i)
                    pCurrentLayer.SetProperty(CStr(j), pLayer)
                    j = j + 1
                End If
            End If
        Next i

        'loop through new layers and place on top(in order) (loop through current order and move any layers in current map not in current order
        'to the top otherwise layer will be deleted from the map because it is considered to have been removed)
        pPropertySet.GetAllProperties(pKeys, pVals)
        For i = 0 To pPropertySet.Count - 1
            sID = pKeys(i)
            'get layers
            pLayer = GetUniqueLayer(pMap, sID)

            ' GetUniqueLayer may return Nothing for an ID no longer in the map. The index check
            ' keeps the target position within the map's layer count when LayerOrder lists more
            ' IDs than there are layers.
            If Not pLayer Is Nothing And i < pMap.LayerCount Then
                pMapLayers.MoveLayer(pLayer, i)
            End If
        Next i

        'loop through new properties set and reorder layers top down
        For i = 0 To pNewOrder.Count - 1
            pLayer = pCurrentLayer.GetProperty(CStr(i))
            ' Unlisted layers return to their recorded original positions, in recorded order, so
            ' they keep the places they had before the reorder.
            pMapLayers.MoveLayer(pLayer, pNewOrder.GetProperty(CStr(i)))
        Next i
    End Sub

    ''' <summary>
    ''' Returns a three-element array of document, module and macro name for the macro to run before
    ''' a page is drawn.
    ''' </summary>
    Public ReadOnly Property BeforeMacro() As Object
        Get
            Dim vBeforeMacro As Object

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.BeforeMacro", "MapFrame has not been set.")
            End If

            vBeforeMacro = New Object() {m_sMacroBeforeDocument, m_sMacroBeforeModule, m_sMacroBeforeMacro}
            BeforeMacro = vBeforeMacro
        End Get
    End Property

    ''' <summary>
    ''' Returns a three-element array of document, module and macro name for the macro to run after
    ''' a page is drawn.
    ''' </summary>
    Public ReadOnly Property AfterMacro() As Object
        Get
            Dim vAfterMacro As Object

            If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
                Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.AfterMacro", "MapFrame has not been set.")
            End If

            vAfterMacro = New Object() {m_sMacroAfterDocument, m_sMacroAfterModule, m_sMacroAfterMacro}
            AfterMacro = vAfterMacro
        End Get
    End Property

    ''' <summary>
    ''' True only when RunMacroBefore is set and both the document and module names are non-empty.
    ''' An empty macro name still counts as a before macro.
    ''' </summary>
    Public Function HasBeforeMacro() As Boolean
        Dim bRetVal As Boolean

        bRetVal = False
        If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.HasBeforeMacro", "MapFrame has not been set.")
        End If

        If m_bRunMacroBefore = True And Len(m_sMacroBeforeDocument) > 0 And Len(m_sMacroBeforeModule) > 0 Then
            bRetVal = True
        End If

        HasBeforeMacro = bRetVal
    End Function

    ''' <summary>
    ''' True only when RunMacroAfter is set and both the document and module names are non-empty,
    ''' matching the rule in HasBeforeMacro.
    ''' </summary>
    Public Function HasAfterMacro() As Boolean
        Dim bRetVal As Boolean

        bRetVal = False
        If m_bMapFrameSet = False Then 'MapFrame must be set in order to initialize properties
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.HasAfterMacro", "MapFrame has not been set.")
        End If

        If m_bRunMacroAfter = True And Len(m_sMacroAfterDocument) > 0 And Len(m_sMacroAfterModule) > 0 Then
            bRetVal = True
        End If

        HasAfterMacro = bRetVal
    End Function

    ''' <summary>
    ''' Returns the macro type resolved in SetMapFrame: "Tool" for series version 1, or the stored
    ''' MacroType for version 2 and later.
    ''' </summary>
    Public Function MacroType() As String
        If (m_bMapFrameSet = False) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXThematicSeriesManager.MacroType", "MapFrame has not been set.")
        End If

        MacroType = m_sMacroType
    End Function
End Class
