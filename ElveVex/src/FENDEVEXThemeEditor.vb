' Lets COM callers edit a map frame's theme name and property set through the modal
' ThemeProperties dialog. EditTheme stores its inputs and passes them to the dialog, then waits
' while the dialog is shown. On OK it keeps the dialog's name, unless that name is empty, and a
' copy of the dialog's property set, and returns True. On cancel it returns False. ThemeName and
' ThemeProperties expose the stored values, so they are meant to be read after EditTheme returns.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports System

<ComClass(FENDEVEXThemeEditor.ClassId, FENDEVEXThemeEditor.InterfaceId, FENDEVEXThemeEditor.EventsId)> _
<Runtime.InteropServices.ProgId("FENDEVEXThematicSeriesFrame.FENDEVEXThemeEditor")> _
Public Class FENDEVEXThemeEditor

#Region "COM GUIDs"
    ''' <summary>
    ''' The ComClass attribute on the class takes its COM class ID from this.
    ''' </summary>
    Public Const ClassId As String = "0BC1C981-39A8-4989-B886-A4189942924F"
    Public Const InterfaceId As String = "E9ED0006-D5A5-4118-B0B5-B6558C23F14A"
    Public Const EventsId As String = "2503EAFF-42A9-4A81-A92C-7846F3488F84"
#End Region

    Private m_pThemeProperties As IPropertySet
    Private m_pMapFrame As IMapFrame

    Private m_sThemeName As String


#Region "COM Registration Function(s)"
    <ComVisible(False), ComRegisterFunction()> Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
    End Sub

    <ComVisible(False), ComUnregisterFunction()> Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
    End Sub

#End Region

    ''' <summary>
    ''' The ByRef arguments are never reassigned, so callers get results only through the two
    ''' properties, which still hold the passed-in values after a cancel.
    ''' </summary>
    Public Function EditTheme(ByRef pMapFrame As IMapFrame, ByRef pThemeProperties As ESRI.ArcGIS.esriSystem.IPropertySet, ByRef sThemeName As String) As Boolean

        m_pMapFrame = pMapFrame
        m_pThemeProperties = pThemeProperties
        m_sThemeName = sThemeName

        Dim tmpTheme As New ThemeProperties
        tmpTheme.m_pMapFrame = m_pMapFrame
        tmpTheme.m_pThemeProperties = m_pThemeProperties
        tmpTheme.m_sThemeName = m_sThemeName


        tmpTheme.ShowDialog()



        If tmpTheme.m_bOKClicked Then
            ' An empty name from the dialog leaves the previous name in place, so a theme is never
            ' renamed to blank.
            If Len(tmpTheme.m_sThemeName) > 0 Then
                m_sThemeName = tmpTheme.m_sThemeName
            End If
            Dim pCopy As IObjectCopy
            pCopy = New ObjectCopy
            ' Storing a copy makes the returned property set a separate object from the one the
            ' dialog edited.
            m_pThemeProperties = pCopy.Copy(tmpTheme.m_pThemeProperties)
            EditTheme = True
        Else
            EditTheme = False
        End If
        ' Reached on both the OK and cancel paths, and only after the dialog's fields have been
        ' read.
        tmpTheme.Dispose()



    End Function

    Public ReadOnly Property ThemeName() As String
        Get
            ThemeName = m_sThemeName
        End Get
    End Property

    Public ReadOnly Property ThemeProperties() As ESRI.ArcGIS.esriSystem.IPropertySet
        Get
            ThemeProperties = m_pThemeProperties
        End Get
    End Property

End Class
