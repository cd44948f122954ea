' A dialog for composing a label expression from a table's fields, reserved words, formatting
' statements and text-formatting tags, and for checking that expression. The caller sets m_pTable,
' m_pReservedWords, m_pReservedWordDescriptions and, optionally, m_sExpression before showing the
' form. Load fills the fixed drop-downs and copies m_sExpression into TxtExpression. Activated
' fills the reserved-word list. Each Add button writes into TxtExpression at the caret, replacing
' any selection. OK copies the text back into m_sExpression and Cancel leaves it untouched, so the
' caller reads m_sExpression after the dialog closes to get the result.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmExpressionBuilder
	Inherits System.Windows.Forms.Form
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
    ''' <summary>
    ''' Fields of this table feed CmdAddField, and the table is passed to the evaluator in
    ''' CmdVerifyExpression, so it must be set before either button is used. FormClosed clears it.
    ''' </summary>
    Public m_pTable As ESRI.ArcGIS.Geodatabase.ITable
    ' Member variables
    Public m_sExpression As String

    ''' <summary>
    ''' A 1-based VB Collection of reserved-word strings, read in order by Activated. Each word
    ''' should also be a key in m_pReservedWordDescriptions.
    ''' </summary>
    Public m_pReservedWords As Collection
    ''' <summary>
    ''' Keyed by the reserved word's own text. Item(key) raises an error when the key is absent, so
    ''' every word in m_pReservedWords needs a matching entry.
    ''' </summary>
    Public m_pReservedWordDescriptions As Collection
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    Private m_pDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
    ''' <summary>
    ''' Created in Load and released in FormClosed, so it exists only while the form is open.
    ''' </summary>
    Private pFENDEVEXExpressionEvaluator As FENDEVEXExpressionEvaluator

    ''' <summary>
    ''' Write-only, and it simply stores the reference. Nothing in this form reads m_pApp back.
    ''' </summary>
    WriteOnly Property Application() As ESRI.ArcGIS.Framework.IApplication
        Set(ByVal pApp As ESRI.ArcGIS.Framework.IApplication)
            m_pApp = pApp
        End Set
    End Property

    ''' <summary>
    ''' Maps the chosen statement to its help text. The 15 strings tested here must match the items
    ''' added in Load character for character, apart from case. Any text that matches none of them,
    ''' such as something typed by the user, clears the label.
    ''' </summary>
    Private Sub CmbFormattingStatements_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbFormattingStatements.SelectedIndexChanged


        Dim sFormattingStatement As String

        sFormattingStatement = CmbFormattingStatements.Text
        If sFormattingStatement = ".Abs" Then
            lblFormatDescription.Text = ".Abs: Absolute value of a number.  Example: -3.Abs = 3"
        Else
            If sFormattingStatement = ".FormatCurrency" Then
                lblFormatDescription.Text = ".FormatCurrency: Number formatted to system currency.  Example: 100.FormatCurrency = $100.00"
            Else
                If sFormattingStatement = ".Format(Instructions)" Then
                    lblFormatDescription.Text = ".Format(Instructions): Format strings, numbers and dates using instructions.  See Help for examples."
                Else
                    If sFormattingStatement = ".FormatNumber(0)" Then
                        lblFormatDescription.Text = ".FormatNumber(0): Sets number of decimal places.  Example: 2.53.FormatNumber(4) = 2.5300"
                    Else
                        If sFormattingStatement = ".LCase" Then
                            lblFormatDescription.Text = ".LCase: Sets all characters to lower case.  Example: ""Hello World"".LCase = ""hello world"" "
                        Else
                            If sFormattingStatement = ".Left(0)" Then
                                lblFormatDescription.Text = ".Left(0): Returns left x number of characters.  Example: ""Hello World"".Left(2) = ""He"" "
                            Else
                                If sFormattingStatement = ".LTrim" Then
                                    lblFormatDescription.Text = ".LTrim: Removes spaces to left of string.  Example: ""   Hello World"".LTrim = ""Hello World"" "
                                Else
                                    If sFormattingStatement = ".Mid(0,0)" Then
                                        lblFormatDescription.Text = ".Mid(0,0): Returns middle x number of characters.  Example: ""Hello World"".Mid(7,3) = ""Wor"" "
                                    Else
                                        If sFormattingStatement = ".Replace(Search,Replace)" Then
                                            lblFormatDescription.Text = ".Replace(Search,Replace): Replace string.  Example: ""Hello World"".Replace(o,xx) = ""Hellxx Wxxrld"" "
                                        Else
                                            If sFormattingStatement = ".Right(0)" Then
                                                lblFormatDescription.Text = ".Right(0): Returns right x number of characters.  Example: ""Hello World"".Right(2) = ""ld"" "
                                            Else
                                                If sFormattingStatement = ".Round(0)" Then
                                                    lblFormatDescription.Text = ".Round(0): Rounds number to decimal places.  Example: 2.67.Round(0) = 3"
                                                Else
                                                    If sFormattingStatement = ".RTrim" Then
                                                        lblFormatDescription.Text = ".RTrim: Removes spaces to right of string.  Example: ""Hello World     "".RTrim = ""Hello World"" "
                                                    Else
                                                        If sFormattingStatement = ".Spaces(0)" Then
                                                            lblFormatDescription.Text = ".Spaces(0): Inserts spaces between characters.  Example: ""GIS"".Spaces(3) = ""G   I   S"" "
                                                        Else
                                                            If sFormattingStatement = ".Trim" Then
                                                                lblFormatDescription.Text = ".Trim: Removes spaces from both sides of string.  Example: ""   Hello World     "".Trim = ""Hello World"" "
                                                            Else
                                                                If sFormattingStatement = ".UCase" Then
                                                                    lblFormatDescription.Text = ".UCase: Sets all characters to upper case.  Example: ""Hello World"".UCase = ""HELLO WORLD"" "
                                                                Else
                                                                    lblFormatDescription.Text = "" ' should never occur
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the label first means that if the lookup below raises an error for an unknown key,
    ''' the previous word's description is not left on show.
    ''' </summary>
    Private Sub cmbReservedWords_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbReservedWords.SelectedIndexChanged

        lblReservedWordDescription.Text = ""
        ' Looks the description up by the displayed word text rather than by index. For example,
        ' selecting a word "X" reads m_pReservedWordDescriptions.Item("X").
        lblReservedWordDescription.Text = m_pReservedWordDescriptions.Item(cmbReservedWords.Text)

    End Sub

    ''' <summary>
    ''' Same pattern as the formatting handler, covering the 12 tag pairs added in Load. Unmatched
    ''' text clears the label.
    ''' </summary>
    Private Sub cmbTags_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTags.SelectedIndexChanged

        Dim sTextFormatTag As String

        sTextFormatTag = cmbTags.Text
        If sTextFormatTag = "<FNT></FNT>" Then
            lblTagDescription.Text = "Font Name and Size. Example: <FNT name=""Arial"" size=""18"">My text</FNT>"
        Else
            If sTextFormatTag = "<CLR></CLR>" Then
                lblTagDescription.Text = "Color (RGB or CMYK). Example: <CLR red=""255"" green=""255"" blue=""255"">My text</CLR>"
            Else
                If sTextFormatTag = "<BOL></BOL>" Then
                    lblTagDescription.Text = "Bold. Example: <BOL>My text</BOL>"
                Else
                    If sTextFormatTag = "<ITA></ITA>" Then
                        lblTagDescription.Text = "Italics. Example: <ITA>My text</ITA>"
                    Else
                        If sTextFormatTag = "<UND></UND>" Then
                            lblTagDescription.Text = "Underline. Example: <UND>My text</UND>"
                        Else
                            If sTextFormatTag = "<ACP></ACP>" Then
                                lblTagDescription.Text = "All Capitals. Example: <ACP>My text</ACP>"
                            Else
                                If sTextFormatTag = "<SCP></SCP>" Then
                                    lblTagDescription.Text = "Small Capitals. Example: <SCP>My text</SCP>"
                                Else
                                    If sTextFormatTag = "<SUP></SUP>" Then
                                        lblTagDescription.Text = "Superscript. Example: <SUP>My text</SUP>"
                                    Else
                                        If sTextFormatTag = "<SUB></SUB>" Then
                                            lblTagDescription.Text = "Subscript. Example: <SUB>My text</SUB>"
                                        Else
                                            If sTextFormatTag = "<CHR></CHR>" Then
                                                lblTagDescription.Text = "Character Spacing (%). Example: <CHR spacing=""25"">My text</CHR>"
                                            Else
                                                If sTextFormatTag = "<WRD></WRD>" Then
                                                    lblTagDescription.Text = "Word Spacing (%). Example: <WRD spacing=""150"">My text</WRD>"
                                                Else
                                                    If sTextFormatTag = "<LIN></LIN>" Then
                                                        lblTagDescription.Text = "Leading Line (pts). Example:  <LIN leading=""12"">My text</LIN>"
                                                    Else
                                                        lblTagDescription.Text = "" ' should not happen
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inserts the selected field name in square brackets, for example "[NAME]". It does so only
    ''' for small integer, integer, single, double, string, OID and date fields. Any other type
    ''' shows a message and returns without changing the text.
    ''' </summary>
    Private Sub CmdAddField_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAddField.Click


        Dim pFields As ESRI.ArcGIS.Geodatabase.IFields
        Dim pField As ESRI.ArcGIS.Geodatabase.IField
        Dim sFieldName As String
        Dim iFieldIndex As Short
        Dim sFieldType As String


        With m_pTable
            pFields = .Fields
            sFieldName = cmbLabelFields.Text
            ' FindField looks the column up by the combo's text, and Field() then fetches it by
            ' that position.
            iFieldIndex = .FindField(sFieldName)
            pField = pFields.Field(iFieldIndex)
            ' Both sides of each test below go through the same CStr conversion of the enum, so
            ' comparing the strings is the same as comparing the field-type values.
            sFieldType = CStr(pField.Type)

            If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger) Then
                TxtExpression.SelectedText = "[" & sFieldName & "]"
            Else
                If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger) Then
                    TxtExpression.SelectedText = "[" & sFieldName & "]"
                Else
                    If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle) Then
                        TxtExpression.SelectedText = "[" & sFieldName & "]"
                    Else
                        If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble) Then
                            TxtExpression.SelectedText = "[" & sFieldName & "]"
                        Else
                            If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString) Then
                                TxtExpression.SelectedText = "[" & sFieldName & "]"
                            Else
                                If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID) Then
                                    TxtExpression.SelectedText = "[" & sFieldName & "]"
                                Else
                                    If sFieldType = CStr(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDate) Then
                                        TxtExpression.SelectedText = "[" & sFieldName & "]"
                                    Else
                                        ' Exit Sub skips the Focus call, so the caret stays in the
                                        ' field list after this message.
                                        MsgBox("Can't use Geometry or Blob Fields", MsgBoxStyle.Critical, "Invalid Field Type!")
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Puts keyboard focus back in the expression box, so the caret is just after the
            ' inserted text and typing can carry on.
            TxtExpression.Focus()
        End With

    End Sub

    ''' <summary>
    ''' Inserts the statement literally, placeholders included. For example, ".Left(0)" goes in as
    ''' written, and the user then edits the 0 to the count they want.
    ''' </summary>
    Private Sub CmdAddFormattingStatement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAddFormattingStatement.Click


        Dim sFormattingStatement As String
        sFormattingStatement = CmbFormattingStatements.Text
        TxtExpression.SelectedText = sFormattingStatement
        TxtExpression.Focus()

    End Sub

    ''' <summary>
    ''' Replaces the current selection with the word, or inserts it at the caret when nothing is
    ''' selected. Unlike the other Add buttons, it does not refocus the text box.
    ''' </summary>
    Private Sub cmdAddReservedWord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddReservedWord.Click


        TxtExpression.SelectedText = cmbReservedWords.Text

    End Sub

    ''' <summary>
    ''' Wraps the selected text in the chosen tag pair, keeping the selection as the content. With
    ''' an empty selection it inserts an empty pair at the caret.
    ''' </summary>
    Private Sub cmdAddTag_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddTag.Click


        Dim sSelectedText As String
        Dim sTag As String

        sSelectedText = TxtExpression.SelectedText
        sTag = cmbTags.Text
        ' The fixed lengths 5 and 6 rely on every tag being a three-letter name, which holds for
        ' all 12 entries in Load. For example, with "<BOL></BOL>" and "Hello" selected, Left gives
        ' "<BOL>", Right gives "</BOL>", and the result is "<BOL>Hello</BOL>".
        TxtExpression.SelectedText = Strings.Left(sTag, 5) & sSelectedText & Strings.Right(sTag, 6)

    End Sub

    ''' <summary>
    ''' The text must be stored in m_sExpression before Close, because the caller reads the result
    ''' from this field rather than from the text box.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOK.Click

        m_sExpression = TxtExpression.Text

        Call Me.Hide()
        Close()

    End Sub

    ''' <summary>
    ''' Leaves m_sExpression as it was on entry, so the caller still sees the expression it passed
    ''' in.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click

        Call Me.Hide()
        Close()

    End Sub

    ''' <summary>
    ''' Passes the open table and the current text to the evaluator. With ShowMessages set, it
    ''' decides for itself what to report to the user. The returned flag is kept only in a local
    ''' variable.
    ''' </summary>
    Private Sub CmdVerifyExpression_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdVerifyExpression.Click

        Dim bCorrect As Boolean

        pFENDEVEXExpressionEvaluator.ShowMessages = True
        bCorrect = pFENDEVEXExpressionEvaluator.VerifyExpression(m_pTable, TxtExpression.Text)

    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, not just once. The list is therefore
    ''' cleared and rebuilt from m_pReservedWords every time, which keeps entries from being
    ''' duplicated.
    ''' </summary>
    Private Sub frmExpressionBuilder_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        Dim i As Object
        cmbReservedWords.Items.Clear()
        ' The loop starts at 1 because VB Collections are 1-based. The loop variable is an Object,
        ' which Option Strict Off allows.
        For i = 1 To m_pReservedWords.Count
            cmbReservedWords.Items.Add((m_pReservedWords.Item(i)))
        Next i

        ' When words exist, the first one is shown together with its description and the frame is
        ' enabled. An empty collection disables the frame and shows a notice instead. A collection
        ' that is Nothing would fail at Count above, so it must be assigned before the form is
        ' shown.
        If m_pReservedWords.Count > 0 Then
            cmbReservedWords.Text = m_pReservedWords.Item(1)
            lblReservedWordDescription.Text = m_pReservedWordDescriptions.Item(m_pReservedWords.Item(1))
            fraReservedWords.Enabled = True
        Else
            lblReservedWordDescription.Text = "No reserved words available."
            fraReservedWords.Enabled = False
        End If

        ' The field frame is enabled only when cmbLabelFields already holds at least one item. It
        ' is checked again on each activation.
        If cmbLabelFields.Items.Count > 0 Then
            FraLabelFields.Enabled = True
        Else
            lblFormatDescription.Text = "No database fields available."
            FraLabelFields.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs once, before the first Activated event. The evaluator therefore exists before any
    ''' button can be clicked.
    ''' </summary>
    Private Sub frmExpressionBuilder_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        pFENDEVEXExpressionEvaluator = New FENDEVEXExpressionEvaluator ' Class to verify expression

        ' Set content for drop-down formatting statements, tags and in intro text
        CmbFormattingStatements.Items.Add(".Abs")
        CmbFormattingStatements.Items.Add(".FormatCurrency")
        CmbFormattingStatements.Items.Add(".Format(Instructions)")
        CmbFormattingStatements.Items.Add(".FormatNumber(0)")
        CmbFormattingStatements.Items.Add(".LCase")
        CmbFormattingStatements.Items.Add(".Left(0)")
        CmbFormattingStatements.Items.Add(".LTrim")
        CmbFormattingStatements.Items.Add(".Mid(0,0)")
        CmbFormattingStatements.Items.Add(".Replace(Search,Replace)")
        CmbFormattingStatements.Items.Add(".Right(0)")
        CmbFormattingStatements.Items.Add(".Round(0)")
        CmbFormattingStatements.Items.Add(".RTrim")
        CmbFormattingStatements.Items.Add(".Spaces(0)")
        CmbFormattingStatements.Items.Add(".Trim")
        CmbFormattingStatements.Items.Add(".UCase")
        CmbFormattingStatements.Text = ".Abs"
        ' The default description is set here directly, with the same text as the handler's ".Abs"
        ' branch, so that the label is filled as soon as the form opens.
        lblFormatDescription.Text = ".Abs: Absolute value of a number.  Example: -3.Abs = 3"

        ' Each tag is an empty open and close pair. cmdAddTag splits it at fixed lengths, so any
        ' new tag must also have a three-letter name.
        cmbTags.Items.Add("<FNT></FNT>")
        cmbTags.Items.Add("<CLR></CLR>")
        cmbTags.Items.Add("<BOL></BOL>")
        cmbTags.Items.Add("<ITA></ITA>")
        cmbTags.Items.Add("<UND></UND>")
        cmbTags.Items.Add("<ACP></ACP>")
        cmbTags.Items.Add("<SCP></SCP>")
        cmbTags.Items.Add("<SUP></SUP>")
        cmbTags.Items.Add("<SUB></SUB>")
        cmbTags.Items.Add("<CHR></CHR>")
        cmbTags.Items.Add("<WRD></WRD>")
        cmbTags.Items.Add("<LIN></LIN>")
        cmbTags.Text = "<FNT></FNT>"
        lblTagDescription.Text = "Font Name and Size. Example: <FNT name=""Arial"" size=""18"">My text</FNT>"

        ' Assigning the text raises TextChanged, which sets the two buttons. An unset
        ' m_sExpression gives an empty box.
        TxtExpression.Text = m_sExpression

        ' This runs after that TextChanged, so both buttons start enabled only when an expression
        ' was passed in. The next edit updates them again.
        CmdVerifyExpression.Enabled = (TxtExpression.Text <> "")
        CmdOK.Enabled = (TxtExpression.Text <> "")

    End Sub

    ''' <summary>
    ''' Releases the evaluator, table and collections. To reuse the same instance, the caller must
    ''' assign m_pTable and both collections again before showing it. m_sExpression is left in place
    ''' for the caller to read.
    ''' </summary>
    Private Sub frmExpressionBuilder_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        pFENDEVEXExpressionEvaluator = Nothing
        m_pTable = Nothing

        m_pReservedWords = Nothing
        m_pReservedWordDescriptions = Nothing

    End Sub

    ''' <summary>
    ''' Keeps CmdOK and CmdVerifyExpression disabled while the box is empty, so an empty expression
    ''' can be neither verified nor accepted. Any non-empty text, even a single space, enables both
    ''' buttons.
    ''' </summary>
    Private Sub TxtExpression_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtExpression.TextChanged

        Dim sExpression As String

        sExpression = TxtExpression.Text
        If sExpression = "" Then
            CmdVerifyExpression.Enabled = False
            CmdOK.Enabled = False
        Else
            CmdVerifyExpression.Enabled = True
            CmdOK.Enabled = True
        End If

    End Sub

End Class
