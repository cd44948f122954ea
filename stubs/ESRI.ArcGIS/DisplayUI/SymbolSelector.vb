' Stands in for the host's SymbolSelector coclass (DisplayUI ISymbolSelector): a plain dialog that edits a copy of the
' symbol given, a font dialog for text symbols and a colour dialog for the others.
Namespace ESRI.ArcGIS.DisplayUI

    Public Interface ISymbolSelector
        Function AddSymbol(sym As ISymbol) As Boolean
        Function SelectSymbol(hWnd As Integer) As Boolean
        Function GetSymbolAt(index As Integer) As ISymbol
    End Interface

    Public Class SymbolSelector
        Implements ISymbolSelector

        ''' <summary>Where set, it is given the symbol in place of the dialog; its answer is the symbol chosen (Nothing
        ''' for Cancel).</summary>
        Public Shared Answer As Func(Of ISymbol, ISymbol)

        Private ReadOnly m_symbols As New List(Of ISymbol)

        Public Function AddSymbol(sym As ISymbol) As Boolean Implements ISymbolSelector.AddSymbol
            If sym Is Nothing Then Return False
            m_symbols.Add(CType(CType(sym, IClone).Clone(), ISymbol))
            Return True
        End Function

        Public Function SelectSymbol(hWnd As Integer) As Boolean Implements ISymbolSelector.SelectSymbol
            If m_symbols.Count = 0 Then Return False
            Dim chosen = If(Answer IsNot Nothing, Answer(m_symbols(0)), Edit(m_symbols(0), Control.FromHandle(New IntPtr(hWnd))))
            If chosen Is Nothing Then Return False
            m_symbols(0) = chosen
            Return True
        End Function

        Public Function GetSymbolAt(index As Integer) As ISymbol Implements ISymbolSelector.GetSymbolAt
            Return m_symbols(index)
        End Function

        ''' <summary>Edits the symbol in a font or colour dialog; Nothing when cancelled.</summary>
        Private Shared Function Edit(sym As ISymbol, owner As IWin32Window) As ISymbol
            If TypeOf sym Is ITextSymbol Then
                Dim t = CType(sym, ITextSymbol)
                Dim style = If(t.Font.Bold, FontStyle.Bold, FontStyle.Regular) Or If(t.Font.Italic, FontStyle.Italic, FontStyle.Regular)
                Using dlg As New FontDialog() With {.ShowColor = True, .Font = New Font(t.Font.Name, CSng(Math.Max(t.Size, 1)), style), .Color = RgbColor.ToColor(t.Color)}
                    If dlg.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
                    t.Font = New stdole.StdFont() With {.Name = dlg.Font.Name, .Size = CDec(dlg.Font.SizeInPoints), .Bold = dlg.Font.Bold, .Italic = dlg.Font.Italic}
                    t.Color = RgbColor.FromRgb(dlg.Color.R, dlg.Color.G, dlg.Color.B)
                End Using
            Else
                Dim s As Object = sym
                Using dlg As New ColorDialog() With {.Color = RgbColor.ToColor(s.Color)}
                    If dlg.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
                    s.Color = RgbColor.FromRgb(dlg.Color.R, dlg.Color.G, dlg.Color.B)
                End Using
            End If
            Return sym
        End Function
    End Class

End Namespace
