Option Strict Off
Option Explicit On

Partial Module General_Functions

    ''' <summary>
    ''' Lets the user choose a folder, starting at sFolder where it is one (the caller may pass
    ''' "Catalog"). True with the chosen folder in sFolder; False, and sFolder unchanged, on Cancel.
    ''' </summary>
    Public Function BrowseForBasicFolder(ByRef sFolder As String, ByVal hWndOwner As Integer) As Boolean
        Dim dlgFolder As New System.Windows.Forms.FolderBrowserDialog
        If System.IO.Directory.Exists(sFolder) Then dlgFolder.SelectedPath = sFolder
        If dlgFolder.ShowDialog(Control.FromHandle(New IntPtr(hWndOwner))) = DialogResult.OK Then
            sFolder = dlgFolder.SelectedPath
            BrowseForBasicFolder = True
        End If
        dlgFolder.Dispose()
    End Function

End Module
