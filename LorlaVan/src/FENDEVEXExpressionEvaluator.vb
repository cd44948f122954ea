' Parses label expressions into an ordered parts list, checks that list against a table, and turns
' it into label text for one row. An expression mixes literal text, bracketed field names followed
' by optional chained dot modifiers, and $$-prefixed reserved words. EvaluateExpression scans the
' brackets, sends the text between fields to EvaluateText2 and the suffix after each closing
' bracket to EvaluateFieldModifiers. VerifyExpression then checks each field against the table.
' MakeLabel re-verifies on every call, so pPartsList matches the expression it is given before
' MakeLabelString reads row values and passes each one through ModifyValue. EditExpression wraps
' the same check around a modal builder dialog, and because the parts, message and status live in
' fields, an instance works on one expression at a time.
Option Compare Text
Option Explicit On
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' The class is exposed to COM clients under this ProgId when the assembly is registered for COM.
''' </summary>
<ProgId("FENDEVEXExpressionEvaluator")> _
Public Class FENDEVEXExpressionEvaluator

#Region "Variables"
	''' <summary>
	''' Holds the last status or error text, read through Message. EvaluateExpression overwrites it
	''' at the start of each parse, and the failure paths store their reason here before returning.
	''' </summary>
	Private pMsg As String
	''' <summary>
	''' Parts from the last parse, in expression order. Each part is a Collection: item 1 is the
	''' kind ("Field", "Text" or "RESERVEDWORD") and item 2 is the field name, literal text or
	''' reserved word. For fields, item 3 is a Collection of modifiers, each a three-item Collection
	''' of modifier name, first parameter and second parameter, with "" for unused parameters.
	''' </summary>
	Private pPartsList As New Collection
	''' <summary>
	''' Reserved word values keyed by word name. MakeLabel sets this and MakeLabelString reads it.
	''' </summary>
	Private m_pReservedWordValues As New Collection
	''' <summary>
	''' Label built by the last successful MakeLabelString, which MakeLabel returns.
	''' </summary>
	Private m_pLabel As String
	Private pStatus As Boolean
	Private pSkipped As Boolean
	Private pSampleLabel As Object
	Private pApplyDefinitionQuery As Boolean
	Private pApplySelectionSet As Boolean
	''' <summary>
	''' Backing flag for ShowMessages. New sets it to False.
	''' </summary>
	Private pPopupResults As Boolean
	''' <summary>
	''' Builder dialog, created fresh for each EditExpression call and disposed after it closes.
	''' </summary>
	Private m_pExpressionBuilder As frmExpressionBuilder
#End Region

#Region "Properties"
	''' <summary>
	''' When True, failures show a critical message box. A successful VerifyExpression also shows a
	''' "Valid Expression" summary, and MakeLabel verifies on each call, so that summary appears
	''' once per label.
	''' </summary>
	Public Property ShowMessages() As Boolean
		Get
			Return pPopupResults
		End Get
		Set(ByVal Value As Boolean)
			pPopupResults = Value
		End Set
	End Property
	''' <summary>
	''' After a successful parse this holds EvaluateExpression's "Expression is Valid" text, not an
	''' empty string.
	''' </summary>
	Public ReadOnly Property Message() As String
		Get
			Message = pMsg
		End Get
	End Property
#End Region
#Region "Functions"

	''' <summary>
	''' Opens the builder preloaded with the expression, the reserved word lists and the table's
	''' field names, then returns the edited expression only if it verifies against pTable. It
	''' returns "" when the dialog yields an empty expression or verification fails. ReservedWords
	''' and ReservedWordDescriptions are handed to the form unchanged.
	''' </summary>
	Public Function EditExpression(ByRef pTable As ITable, ByVal pExpression As String, ByVal ReservedWords As Collection, ByRef ReservedWordDescriptions As Collection) As String
		EditExpression = ""
		m_pExpressionBuilder = New frmExpressionBuilder
		m_pExpressionBuilder.m_pTable = pTable
		m_pExpressionBuilder.m_pReservedWords = ReservedWords
		m_pExpressionBuilder.m_pReservedWordDescriptions = ReservedWordDescriptions
		m_pExpressionBuilder.m_sExpression = pExpression
		m_pExpressionBuilder.TxtExpression.Text = pExpression
		Dim i
		Dim sFieldName
		' Without a table the field list stays empty. Option Compare Text makes the Shape test
		' match any casing, such as "SHAPE".
		If Not pTable Is Nothing Then
			For i = 0 To pTable.Fields.FieldCount - 1
				sFieldName = pTable.Fields.Field(i).Name
				If sFieldName <> "Shape" Then
					m_pExpressionBuilder.cmbLabelFields.Items.Add(sFieldName)
				End If
			Next i
			' Preselects the first listed field in the combo box.
			m_pExpressionBuilder.cmbLabelFields.Text = VB6.GetItemString(m_pExpressionBuilder.cmbLabelFields, 0)
		End If
		System.Windows.Forms.Application.EnableVisualStyles()
		' Blocks until the user closes the dialog.
		m_pExpressionBuilder.ShowDialog()
		Dim pExpress As String
		Dim m_pExpression As String
		' OK stores the edited text in m_sExpression; Cancel leaves the expression passed in.
		pExpress = m_pExpressionBuilder.m_sExpression
		' The result is read before Dispose because the form's fields are not used after it is
		' released.
		m_pExpressionBuilder.Dispose()

		m_pExpression = pExpress
		If pExpress <> "" Then
			' VerifyExpression re-parses the text. When ShowMessages is on, it shows its own
			' summary or error box before this point. The critical box below appears on failure
			' whatever ShowMessages is set to.
			If VerifyExpression(pTable, m_pExpression) = True Then
				EditExpression = pExpress
			Else
				MsgBox("Unable to change expression.", MsgBoxStyle.Critical, "Invalid Expression")
				EditExpression = ""
			End If
		End If
	End Function
	''' <summary>
	''' Parses and verifies pExpression against pTable, keeps the reserved word values, and builds
	''' the label for pRow. If verification fails, it exits without assigning a result. If the build
	''' fails, it returns "" after an optional message box. An unexpected error returns the text of
	''' pStatus, which is False at that point.
	''' </summary>
	Public Function MakeLabel(ByRef pTable As ITable, ByRef pRow As IRow, ByRef pExpression As String, ByRef pReservedWordValues As Collection) As String
		On Error GoTo UserErrHandler
		' This step must run before MakeLabelString because it rebuilds pPartsList from
		' pExpression. It also confirms that each field exists, which MakeLabelString relies on
		' because it uses FindField's index unchecked.
		If VerifyExpression(pTable, pExpression) = False Then Exit Function
		' MakeLabelString looks reserved words up in this field rather than taking them as a
		' parameter.
		m_pReservedWordValues = pReservedWordValues
		pStatus = MakeLabelString(pTable, pRow)
		If pStatus = False Then GoTo BreakPoint
		MakeLabel = m_pLabel
		Exit Function
BreakPoint:
		If pPopupResults = True Then MsgBox(pMsg, MsgBoxStyle.Critical, "Invalid Expression!")
		pStatus = False
		MakeLabel = ""
		Exit Function
UserErrHandler:
		pMsg = Err.Description
		If pMsg = "" Then pMsg = "Unknown Error in MakeLabel!"
		If pPopupResults = True Then MsgBox(pMsg, MsgBoxStyle.Critical, "Invalid Expression!")
		pStatus = False
		MakeLabel = CStr(pStatus)
	End Function
	''' <summary>
	''' Parses the expression into pPartsList, then requires each field part to exist in pTable and
	''' not be a geometry or blob field. Text and reserved word parts need no table, so an
	''' expression without brackets passes even when pTable is Nothing. Parse errors return False
	''' with the reason only in pMsg; check errors also show it when ShowMessages is on.
	''' </summary>
	Public Function VerifyExpression(ByRef pTable As ITable, ByVal pExpression As String) As Boolean
		'Tests the Entered Expression 
		'It verifies the use of Fields
		On Error GoTo UserErrHandler
		Dim pField As String
		Dim pFormatParams As Collection
		Dim pFieldFormats As Integer
		Dim pIndex As Short
		Dim pFields As IFields
		Dim pPart As Collection
		Dim pType_Renamed As String
		Dim pEvaluate As String
		If Not pTable Is Nothing Then pFields = pTable.Fields
		' Exiting here leaves the default False. Parse errors are not shown in a box at this
		' point; they are only recorded in pMsg.
		If EvaluateExpression(pExpression) = False Then Exit Function
		For Each pPart In pPartsList
			pEvaluate = pPart.Item(1)
			If pEvaluate = "Field" Then
				If Not pTable Is Nothing Then
					pField = pPart.Item(2)
					pIndex = pTable.FindField(pField)
					If pIndex = -1 Then
						pMsg = "Field " & Chr(34) & pField & Chr(34) & " does not exist in attribute table!"
						GoTo BreakPoint
					Else
						' Geometry and blob values cannot become label text, so a field of either
						' type fails validation here.
						pType_Renamed = CStr(pTable.Fields.Field(pIndex).Type)
						Select Case pType_Renamed
							Case esriFieldType.esriFieldTypeGeometry, esriFieldType.esriFieldTypeBlob
								pMsg = "Field " & Chr(34) & pField & Chr(34) & ": geometry and blob field types are not supported by this tool!"
								GoTo BreakPoint
						End Select
					End If
					pFormatParams = pPart.Item(3)
				Else
					' Without a table no field can be looked up, so any bracketed field makes the
					' expression invalid.
					pMsg = "Field " & Chr(34) & "[" & pField & "]" & Chr(34) & " is invalid in scope of expression!"
					GoTo BreakPoint
				End If
			End If
		Next pPart
		pStatus = True
		VerifyExpression = pStatus
		' Builds a readable summary of the parts. For "Lot [LOT_NO].Trim", it shows a PUT line
		' with TEXT:"Lot " and an AND line with FIELD:LOT_NO,Trim. A field with no modifiers shows
		' its single NONE entry, such as FIELD:LOT_NO,NONE.
		If pPopupResults = True Then
			Dim pField3 As String
			Dim pFieldCount As Integer
			Dim pFormatParams2 As Collection
			Dim pModifier As Collection
			Dim pReservedWord As String
			Dim pMsgString As String
			If pPopupResults = True Then
				pMsgString = ""
				pMsgString = pMsgString & "Labeling Instructions:" & vbNewLine
				pFieldCount = 0
				For Each pPart In pPartsList
					' The first part is prefixed PUT and every later part AND; pFieldCount acts
					' only as a first-part flag.
					If pFieldCount <> 0 Then
						pMsgString = pMsgString & vbTab & "AND" & vbTab
					Else
						pMsgString = pMsgString & vbTab & "PUT" & vbTab
					End If
					pEvaluate = pPart.Item(1)
					pField3 = pPart.Item(2)
					If pEvaluate = "Field" Then
						pFormatParams2 = pPart.Item(3)
						pFieldFormats = 0
						For Each pModifier In pFormatParams2
							' The first modifier shares the FIELD line. Each further modifier gets
							' its own indented FORMAT line with its name and both parameters.
							If pFieldFormats <> 0 Then
								pMsgString = pMsgString & vbTab & vbTab
								pMsgString = pMsgString & vbTab & "FORMAT:" & pModifier.Item(1) & "," & pModifier.Item(2) & "," & pModifier.Item(3) & vbNewLine
								pFieldFormats = 1
							Else
								pMsgString = pMsgString & UCase(pEvaluate) & ":" & pField3 & "," & pModifier.Item(1) & vbNewLine
								pFieldFormats = 1
							End If
						Next pModifier
					Else
						' Reserved words are listed bare and literal text in quotes, so leading
						' and trailing spaces stay visible.
						If pEvaluate = "RESERVEDWORD" Then
							pReservedWord = pPart.Item(2)
							pMsgString = pMsgString & UCase(pEvaluate) & ":" & pReservedWord & vbNewLine
						Else
							pReservedWord = pPart.Item(2)
							pMsgString = pMsgString & UCase(pEvaluate) & ":" & Chr(34) & pReservedWord & Chr(34) & vbNewLine
						End If
					End If
					pFieldCount = 1
				Next pPart
				MsgBox(pMsgString, vbInformation, "Valid Expression")
			End If
		End If
		Exit Function
' Check failures arrive here with pMsg already set.
BreakPoint:
		If pPopupResults = True Then MsgBox(pMsg, MsgBoxStyle.Critical, "Invalid Expression!")
		pStatus = False
		VerifyExpression = pStatus
		Exit Function
' Runtime errors, such as a failing table call, take their message from Err, with a fallback when
' it is empty.
UserErrHandler:
		pMsg = Err.Description
		If pMsg = "" Then pMsg = "Unknown Error in VerifyExpression!"
		If pPopupResults = True Then MsgBox(pMsg, MsgBoxStyle.Critical, "Invalid Expression!")
		pStatus = False
		VerifyExpression = pStatus
	End Function
	''' <summary>
	''' Rebuilds pPartsList from the expression. It scans character by character, and pPrevBracket
	''' records whether the last bracket seen was none, an open or a close. Text between fields is
	''' sent to EvaluateText2; each closed bracket adds a Field part whose modifiers come from
	''' EvaluateFieldModifiers, which also moves the scan past them. On failure it returns False,
	''' leaving pMsg set and pPartsList holding the parts found so far.
	''' </summary>
	Private Function EvaluateExpression(ByRef pExpression As String) As Boolean
		On Error GoTo UserErrHandler
		Dim pExpressionPart As String
		Dim pOpenBracketOffset As Integer
		Dim pCloseBracketOffset As Integer
		Dim pPrevBracket As String
		Dim pCurrentBracket As String
		Dim pOffset As Integer
		Dim pField As String
		Dim pResults As Collection
		Dim pFormatParams As Collection
		Dim pFormatParams2 As Collection
		Dim pPart As Collection
		Dim pOpenOffset As Integer
		Dim pEvaluate As String
		' Reset first so that parts from an earlier expression never leak into this one.
		pPartsList = New Collection
		pMsg = "Expression is Valid"
		' Offsets are 1-based to match Mid and InStr. The two bracket offsets start at 1 before
		' any bracket has been seen.
		pOffset = 1
		pPrevBracket = "None"
		pCloseBracketOffset = 1
		pOpenBracketOffset = 1
		If pExpression = "" Then
			pMsg = "Expression is empty."
			GoTo BreakPoint
		End If
		' With no brackets at all, the whole expression is text and reserved words. EvaluateText2
		' consumes pExpression through its ByRef argument, which here is VerifyExpression's ByVal
		' copy.
		If InStr(1, pExpression, "[", CompareMethod.Text) = 0 And InStr(1, pExpression, "]", CompareMethod.Text) = 0 Then
			pMsg = "Expression is Valid!"
			pResults = EvaluateText2(pExpression)
			For Each pPart In pResults
				pPartsList.Add(pPart)
			Next pPart
		Else
			' These two checks catch only an expression with one kind of bracket. Mismatched
			' pairs, such as "[A]]", are found during the scan.
			If InStr(1, pExpression, "[", CompareMethod.Text) > 0 And InStr(1, pExpression, "]", CompareMethod.Text) = 0 Then
				pMsg = "Missing close bracket(" & Chr(34) & "]" & Chr(34) & ") on field name."
				GoTo BreakPoint
			End If
			If InStr(1, pExpression, "[", CompareMethod.Text) = 0 And InStr(1, pExpression, "]", CompareMethod.Text) > 0 Then
				pMsg = "Missing open bracket(" & Chr(34) & "[" & Chr(34) & ") on field name."
				GoTo BreakPoint
			End If
			' The loop runs to one past the end, where Mid returns "", so that last pass matches
			' nothing and the unclosed-bracket check after the loop decides the result.
			Do Until pOffset > Len(pExpression) + 1
				pCurrentBracket = Mid(pExpression, pOffset, 1)
				If pCurrentBracket = "[" Then
					' A second "[" before a "]" means a missing close or a nested field, which is
					' not supported.
					If pPrevBracket = "Open" Then
						pMsg = "Missing close bracket (" & Chr(34) & "]" & Chr(34) & ") or nested field names!"
						GoTo BreakPoint
					End If
					' This is the text between the previous field's end and this "[".
					' pCloseBracketOffset points at the last character of that field's modifier
					' chain. For adjacent fields such as "[A][B]", the length is 0, and
					' EvaluateText2 adds nothing for the empty string.
					If pPrevBracket = "Close" Then
						pOpenOffset = pCloseBracketOffset + 1
						pExpressionPart = Mid(pExpression, pOpenOffset, pOffset - pOpenOffset)
						pResults = EvaluateText2(pExpressionPart)
						For Each pPart In pResults
							pPartsList.Add(pPart)
						Next pPart
					End If
					' Text before the first field, flushed when the first "[" appears after
					' position 1.
					If pPrevBracket = "None" And pOffset > 1 Then
						pExpressionPart = Mid(pExpression, 1, pOffset - 1)
						pResults = EvaluateText2(pExpressionPart)
						For Each pPart In pResults
							pPartsList.Add(pPart)
						Next pPart
					End If
					pPrevBracket = "Open"
					pOpenBracketOffset = pOffset
				End If
				If pCurrentBracket = "]" Then
					If pPrevBracket = "Close" Then
						pMsg = "Missing Open bracket (" & Chr(34) & "[" & Chr(34) & ") or nested field names!"
						GoTo BreakPoint
					End If
					' A "]" before any "[" cannot close a field.
					If pPrevBracket = "None" Then
						pMsg = "Missing close bracket (" & Chr(34) & "]" & Chr(34) & ") or nested field names!"
						GoTo BreakPoint
					End If
					If pPrevBracket = "Open" Then
						' "[]" is rejected, but the name between brackets is otherwise taken as
						' typed, so "[ A ]" yields " A " with its spaces.
						If pOffset = pOpenBracketOffset + 1 Then
							pMsg = "Empty Field name brackets (" & Chr(34) & "[ ]" & Chr(34) & ")!"
							GoTo BreakPoint
						End If
						pEvaluate = "Field"
						pOpenOffset = pOpenBracketOffset + 1
						pField = Mid(pExpression, pOpenOffset, pOffset - pOpenOffset)
						' This default NONE entry is replaced by the list EvaluateFieldModifiers
						' returns, which supplies its own NONE entry when no modifier follows.
						pFormatParams = New Collection
						pFormatParams.Add("NONE")
						pFormatParams.Add("")
						pFormatParams.Add("")
						pFormatParams2 = New Collection
						pFormatParams2.Add(pFormatParams)
						' pOffset is passed ByRef and is also returned as item 3, so after this
						' call it points at the last character of the modifier chain.
						pResults = EvaluateFieldModifiers(pExpression, pOffset, pOpenBracketOffset)
						If Not TypeOf pResults Is Collection Then
							pMsg = "Unknown error evaluating expression!"
							GoTo BreakPoint
						End If
						If pResults.Count = 0 Then
							pMsg = "Unknown error evaluating expression!"
							GoTo BreakPoint
						End If
						' Item 1 is the status and item 2 the message; on success, item 4 is the
						' modifier list.
						If pResults(1) = True Then
							pOffset = pResults(3)
							pFormatParams2 = pResults(4)
						Else
							pMsg = pResults(2)
							GoTo BreakPoint
						End If
						pPart = New Collection
						pPart.Add(pEvaluate)
						pPart.Add(pField)
						pPart.Add(pFormatParams2)
						pPartsList.Add(pPart)
					End If
					' Recording the end of the modifier chain rather than the "]" keeps the
					' modifiers out of the next text part. For "Lot [LOT_NO].Trim ft", the close
					' is at 12, ".Trim" moves pOffset to 17, and the flush below takes positions
					' 18 to 20 as " ft".
					pPrevBracket = "Close"
					pCloseBracketOffset = pOffset
				End If
				' Trailing text is flushed on the last character, after any bracket handling in
				' the same pass. When the expression ends with "]" or a modifier, pOffset equals
				' pCloseBracketOffset and no text part is added.
				If pOffset = Len(pExpression) Then
					If pPrevBracket = "Close" Then
						If pOffset > pCloseBracketOffset Then
							pOpenOffset = pCloseBracketOffset + 1
							pExpressionPart = Mid(pExpression, pOpenOffset, pOffset - pOpenOffset + 1)
							pResults = EvaluateText2(pExpressionPart)
							For Each pPart In pResults
								pPartsList.Add(pPart)
							Next pPart
						End If
					End If
				End If
				pOffset = pOffset + 1
			Loop 
			' The scan ended inside a field name.
			If pPrevBracket = "Open" Then
				pMsg = "Missing close bracket (" & Chr(34) & "]" & Chr(34) & ")!"
				GoTo BreakPoint
			End If
		End If
		pStatus = True
		EvaluateExpression = pStatus
		Exit Function
BreakPoint:
		pStatus = False
		EvaluateExpression = pStatus
		Exit Function
' Runtime errors keep Err's description, with a fallback when it is empty.
UserErrHandler:
		pMsg = Err.Description
		If pMsg = "" Then pMsg = "Unknown Error in EvaluateExpression!"
		pStatus = False
		EvaluateExpression = pStatus
	End Function
	''' <summary>
	''' Reads the chain of dot modifiers that follows the "]" at pOffset. It advances pOffset, which
	''' is ByRef, to the last character consumed and returns a four-item Collection of status,
	''' message, offset and modifier list. Each pass tries the known names at pOffset + 1; a match
	''' adds one modifier and tries again, and no match ends the chain. Any other text after the "]"
	''' is left for the caller to treat as literal text. Runtime errors also land in BreakPoint with
	''' the default message.
	''' </summary>
	Private Function EvaluateFieldModifiers(ByRef pExpression As String, ByRef pOffset As Integer, ByRef pOpenBracketOffset As Integer) As Collection
		'See if the field name is followed by a modifier
		Dim pResultFeature As Collection
		pMsg = "Unknown Error Evaluating Expression"
		On Error GoTo BreakPoint
		Dim pResults As Collection
		Dim pOpenOffset As Integer
		Dim pCloseOffset As Integer
		Dim pNewBracket As String
		Dim pField As String
		Dim pParam1 As Object
		Dim pParam2 As Object
		Dim pString As String
		Dim pOffset1 As Integer
		Dim pOffset2 As Integer
		pOpenOffset = pOpenBracketOffset + 1
		' The field name is used only inside error messages.
		pField = Mid(pExpression, pOpenOffset, pOffset - pOpenOffset)
		pResults = New Collection
		Dim pContinueLoop As Boolean
		Dim pString2 As String
		Dim pFormatParams As Collection
		pContinueLoop = True
		Do While pContinueLoop = True
			pContinueLoop = False
			pOpenOffset = pOffset + 1
			pNewBracket = Mid(pExpression, pOpenOffset, 4)
			' Option Compare Text makes these comparisons case-insensitive, so ".abs" and ".ABS"
			' also match.
			If pNewBracket = ".Abs" Then
				pFormatParams = New Collection
				pFormatParams.Add("Abs")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 4
				pContinueLoop = True
				GoTo LoopBottom
			End If
			' ".FormatCurrency" and ".FormatNumber" are tested before ".Format" because ".Format"
			' is a prefix of both. Testing it first would fail them, because the character after
			' ".Format" would not be "(".
			pNewBracket = Mid(pExpression, pOpenOffset, 15)
			If pNewBracket = ".FormatCurrency" Then
				pFormatParams = New Collection
				pFormatParams.Add("FormatCurrency")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 15
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 13)
			If pNewBracket = ".FormatNumber" Then
				' pOffset1 is the position straight after the name, where "(" is required.
				pOffset1 = pOpenOffset + 13
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".FormatNumber(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					' pString is everything after "(", and pOffset2 is its first ")". The argument
					' is therefore the text between the two, and it must be numeric.
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pOffset2 = InStr(1, pString, ")", CompareMethod.Text)
					If pOffset2 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".FormatNumber(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pString = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						If IsNumeric(pString) = False Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".FormatNumber(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pParam1 = CInt(pString)
						End If
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("FormatNumber")
				pFormatParams.Add(pParam1)
				pFormatParams.Add("")
				' The advance covers the 13-character name, the "(" and pOffset2 characters,
				' landing on the ")".
				pOffset = pOffset + 14 + pOffset2
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 7)
			If pNewBracket = ".Format" Then
				pOffset1 = pOpenOffset + 7
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Format(Instructions)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pOffset2 = InStr(1, pString, ")", CompareMethod.Text)
					If pOffset2 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Format(Instructions)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						' Format instructions are kept verbatim, spaces included, and end at the
						' first ")".
						pParam1 = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Format")
				pFormatParams.Add(pParam1)
				pFormatParams.Add("")
				' The advance covers ".Format(" as 8 characters plus pOffset2, ending on the ")".
				pOffset = pOffset + 8 + pOffset2
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 6)
			If pNewBracket = ".LCase" Then
				pFormatParams = New Collection
				pFormatParams.Add("LCase")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 6
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 5)
			If pNewBracket = ".Left" Then
				' Worked example: with "]" at 10, ".Left(3)" puts "(" at pOffset1 = 16. The ")" is
				' at 2 within "3)", so the new offset is 10 + 6 + 2 = 18, the ")".
				pOffset1 = pOpenOffset + 5
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Left(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pOffset2 = InStr(1, pString, ")", CompareMethod.Text)
					If pOffset2 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Left(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pString = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						If IsNumeric(pString) = False Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Left(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pParam1 = CInt(pString)
						End If
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Left")
				pFormatParams.Add(pParam1)
				pFormatParams.Add("")
				pOffset = pOffset + 6 + pOffset2
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 6)
			If pNewBracket = ".LTrim" Then
				pFormatParams = New Collection
				pFormatParams.Add("LTrim")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 6
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 4)
			' Worked example: for ".Mid(2,3)" after a "]" at 10, pString begins "2,3)". The first
			' comma at 2 gives the start, 2, and the text after it up to ")" gives the length, 3.
			' The advance is 10 + 5 + 4 = 19, the ")".
			If pNewBracket = ".Mid" Then
				pOffset1 = pOpenOffset + 4
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Mid(0,0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pCloseOffset = InStr(1, pString, ")", CompareMethod.Text)
					If pCloseOffset = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Mid(0,0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pOffset2 = InStr(1, pString, ",", CompareMethod.Text)
						If pOffset2 = 0 Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Mid(0,0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pString2 = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						End If
					End If
					If IsNumeric(pString2) = False Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Mid(0,0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pParam1 = CInt(pString2)
						pOffset1 = Len(pString)
						' pOffset2 becomes the count of characters after the comma, so pString2 is
						' the rest of the argument text.
						pOffset2 = Len(pString) - pOffset2
						pString2 = Microsoft.VisualBasic.Right(pString, pOffset2)
						pOffset1 = InStr(1, pString2, ")", CompareMethod.Text)
						If pOffset1 = 0 Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Mid(0,0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pString2 = Microsoft.VisualBasic.Left(pString2, pOffset1 - 1)
						End If
						If IsNumeric(pString2) = False Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Mid(0,0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pParam2 = CInt(pString2)
						End If
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Mid")
				pFormatParams.Add(pParam1)
				pFormatParams.Add(pParam2)
				' The advance uses the first ")" after "(", held in pCloseOffset, plus the 5
				' characters of ".Mid(".
				pOffset = pOffset + 5 + pCloseOffset
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 8)
			' Both arguments are taken literally, without quotes and with spaces kept. The first
			' comma ends the search text and the first ")" ends the replacement, so neither
			' argument can hold ")" and the search text cannot hold a comma. For example,
			' ".Replace(St,Street)" yields "St" and "Street".
			If pNewBracket = ".Replace" Then
				pOffset1 = pOpenOffset + 8
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Replace(Search,Replace)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pCloseOffset = InStr(1, pString, ")", CompareMethod.Text)
					If pCloseOffset = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Replace(Search,Replace))" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pOffset2 = InStr(1, pString, ",", CompareMethod.Text)
						If pOffset2 = 0 Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Replace(Search,Replace)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pString2 = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						End If
					End If
					pParam1 = pString2
					pOffset1 = Len(pString)
					pOffset2 = Len(pString) - pOffset2
					pString2 = Microsoft.VisualBasic.Right(pString, pOffset2)
					pOffset1 = InStr(1, pString2, ")", CompareMethod.Text)
					If pOffset1 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Replace(Search,Replace)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pString2 = Microsoft.VisualBasic.Left(pString2, pOffset1 - 1)
					End If
					pParam2 = pString2
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Replace")
				pFormatParams.Add(pParam1)
				pFormatParams.Add(pParam2)
				' The advance covers ".Replace(" as 9 characters plus the offset of the first ")".
				pOffset = pOffset + 9 + pCloseOffset
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 6)
			If pNewBracket = ".Right" Then
				pOffset1 = pOpenOffset + 6
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Right(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pOffset2 = InStr(1, pString, ")", CompareMethod.Text)
					If pOffset2 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Right(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pString = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						If IsNumeric(pString) = False Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Right(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pParam1 = CInt(pString)
						End If
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Right")
				pFormatParams.Add(pParam1)
				pFormatParams.Add("")
				' The advance covers ".Right(" as 7 characters plus pOffset2, ending on the ")".
				pOffset = pOffset + 7 + pOffset2
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 6)
			If pNewBracket = ".Round" Then
				pOffset1 = pOpenOffset + 6
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Round(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pOffset2 = InStr(1, pString, ")", CompareMethod.Text)
					If pOffset2 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Round(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pString = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						If IsNumeric(pString) = False Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Round(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pParam1 = CInt(pString)
						End If
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Round")
				pFormatParams.Add(pParam1)
				pFormatParams.Add("")
				' Round takes a numeric count of decimal places, parsed the same way as Left and
				' Right.
				pOffset = pOffset + 7 + pOffset2
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 6)
			If pNewBracket = ".RTrim" Then
				pFormatParams = New Collection
				pFormatParams.Add("RTrim")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 6
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 7)
			' Spaces takes a numeric count of spaces to insert after each character; ModifyValue
			' applies it.
			If pNewBracket = ".Spaces" Then
				pOffset1 = pOpenOffset + 7
				pNewBracket = Mid(pExpression, pOffset1, 1)
				If pNewBracket <> "(" Then
					pStatus = False
					pMsg = "Improper " & Chr(34) & ".Spaces(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
					GoTo BreakPoint
				Else
					pString = Microsoft.VisualBasic.Right(pExpression, (Len(pExpression) - pOffset1))
					pOffset2 = InStr(1, pString, ")", CompareMethod.Text)
					If pOffset2 = 0 Then
						pStatus = False
						pMsg = "Improper " & Chr(34) & ".Spaces(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
						GoTo BreakPoint
					Else
						pString = Microsoft.VisualBasic.Left(pString, pOffset2 - 1)
						If IsNumeric(pString) = False Then
							pStatus = False
							pMsg = "Improper " & Chr(34) & ".Spaces(0)" & Chr(34) & " formatting statement after [" & pField & "] Field!"
							GoTo BreakPoint
						Else
							pParam1 = CInt(pString)
						End If
					End If
				End If
				pFormatParams = New Collection
				pFormatParams.Add("Spaces")
				pFormatParams.Add(pParam1)
				pFormatParams.Add("")
				' The advance covers ".Spaces(" as 8 characters plus pOffset2.
				pOffset = pOffset + 8 + pOffset2
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 5)
			If pNewBracket = ".Trim" Then
				pFormatParams = New Collection
				pFormatParams.Add("Trim")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 5
				pContinueLoop = True
				GoTo LoopBottom
			End If
			pNewBracket = Mid(pExpression, pOpenOffset, 6)
			If pNewBracket = ".UCase" Then
				pFormatParams = New Collection
				pFormatParams.Add("UCase")
				pFormatParams.Add("")
				pFormatParams.Add("")
				pOffset = pOffset + 6
				pContinueLoop = True
				GoTo LoopBottom
			End If
' Each match sets pContinueLoop and jumps here, so each matched modifier is added once per
' occurrence. Repeats such as ".Trim.Trim" add two entries, and a pass with no match leaves the
' flag False and ends the loop.
LoopBottom:
			If pContinueLoop = True Then pResults.Add(pFormatParams)
		Loop 
		' A lone NONE entry guarantees at least one modifier, so MakeLabelString and the summary
		' loop always have something to iterate.
		If pResults.Count = 0 Then
			pFormatParams = New Collection
			pFormatParams.Add("NONE")
			pFormatParams.Add("")
			pFormatParams.Add("")
			pResults.Add(pFormatParams)
		End If
		pStatus = True
		pMsg = "Successfully created formatting statement"
		pResultFeature = New Collection
		pResultFeature.Add(pStatus)
		pResultFeature.Add(pMsg)
		pResultFeature.Add(pOffset)
		pResultFeature.Add(pResults)
		EvaluateFieldModifiers = pResultFeature
		Exit Function
' The failure result has the same layout, with the modifiers parsed before the error.
BreakPoint:
		pStatus = False
		pResultFeature = New Collection
		pResultFeature.Add(pStatus)
		pResultFeature.Add(pMsg)
		pResultFeature.Add(pOffset)
		pResultFeature.Add(pResults)
		EvaluateFieldModifiers = pResultFeature
		Exit Function
	End Function
	''' <summary>
	''' Splits text at each "$$" against a fixed list of reserved words, comparing the characters
	''' after "$$" with each candidate in the order listed and taking the first that matches. Text
	''' before the marker becomes a Text part, the word becomes a RESERVEDWORD part, and everything
	''' through the word is removed from pTextString, which is ByRef and consumed. Text left after
	''' the last marker is added at the end.
	''' </summary>
	Private Function EvaluateText(ByRef pTextString As String) As Collection
		Dim pReservedWord As String
		Dim pField As String
		Dim pResults As New Collection
		Dim pFieldOffset As Integer
		Dim pPartsCollection As Collection
		Dim pEvaluate As String
		pFieldOffset = InStr(1, pTextString, "$$", CompareMethod.Text)
		Do While pFieldOffset > 0
			pField = Microsoft.VisualBasic.Left(pTextString, pFieldOffset - 1)
			If Mid(pTextString, pFieldOffset + 2, 3) = "ROW" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 3)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				' Worked example: for "A$$ROWB", pFieldOffset is 2. The 2 + 4 = 6 characters
				' "A$$ROW" are removed, leaving "B".
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 4))
			ElseIf Mid(pTextString, pFieldOffset + 2, 4) = "DATE" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 4)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 5))
			ElseIf Mid(pTextString, pFieldOffset + 2, 6) = "COLUMN" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 6)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 7))
			ElseIf Mid(pTextString, pFieldOffset + 2, 7) = "CENTERX" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 7)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 8))
			ElseIf Mid(pTextString, pFieldOffset + 2, 7) = "CENTERY" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 7)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 8))
			ElseIf Mid(pTextString, pFieldOffset + 2, 7) = "LISTING" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 7)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 8))
			ElseIf Mid(pTextString, pFieldOffset + 2, 9) = "BOOK_NAME" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 9)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 10))
			ElseIf Mid(pTextString, pFieldOffset + 2, 9) = "DATE_LONG" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 9)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 10))
			ElseIf Mid(pTextString, pFieldOffset + 2, 9) = "TIME_LONG" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 9)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 10))
			ElseIf Mid(pTextString, pFieldOffset + 2, 10) = "DATE_SHORT" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 10)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 11))
			ElseIf Mid(pTextString, pFieldOffset + 2, 10) = "FRAME_NAME" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 10)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 11))
			ElseIf Mid(pTextString, pFieldOffset + 2, 10) = "TIME_SHORT" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 10)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 11))
			ElseIf Mid(pTextString, pFieldOffset + 2, 11) = "DATE_MEDIUM" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 11)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 12))
			ElseIf Mid(pTextString, pFieldOffset + 2, 11) = "PAGE_NUMBER" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 11)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 12))
			ElseIf Mid(pTextString, pFieldOffset + 2, 11) = "TIME_MEDIUM" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 11)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 12))
			ElseIf Mid(pTextString, pFieldOffset + 2, 12) = "SECTION_NAME" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 12)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 13))
			ElseIf Mid(pTextString, pFieldOffset + 2, 12) = "LAST_LISTING" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 12)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 13))
			ElseIf Mid(pTextString, pFieldOffset + 2, 13) = "TEMPLATE_NAME" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 13)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 14))
			ElseIf Mid(pTextString, pFieldOffset + 2, 13) = "FIRST_LISTING" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 13)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 14))
			ElseIf Mid(pTextString, pFieldOffset + 2, 15) = "BOOK_PAGE_COUNT" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 15)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 16))
			ElseIf Mid(pTextString, pFieldOffset + 2, 16) = "BOOK_PAGE_NUMBER" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 16)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 17))
			ElseIf Mid(pTextString, pFieldOffset + 2, 18) = "SECTION_PAGE_COUNT" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 18)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 19))
			ElseIf Mid(pTextString, pFieldOffset + 2, 19) = "TEMPLATE_PAGE_COUNT" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 19)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 20))
			ElseIf Mid(pTextString, pFieldOffset + 2, 20) = "ADJACENT_PAGE_NUMBER" Then
				pReservedWord = Mid(pTextString, pFieldOffset + 2, 20)
				If pField <> "" Then
					pPartsCollection = New Collection
					pEvaluate = "Text"
					pPartsCollection.Add(pEvaluate)
					pPartsCollection.Add(pField)
					pResults.Add(pPartsCollection)
				End If
				pEvaluate = "RESERVEDWORD"
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pReservedWord)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 21))
			Else
				pEvaluate = "Text"
				' For an unknown word, the preceding text and the "$$" become one Text part. The
				' word itself stays in the string, to be read as text on the next pass.
				pField = Microsoft.VisualBasic.Left(pTextString, pFieldOffset + 1)
				pPartsCollection = New Collection
				pPartsCollection.Add(pEvaluate)
				pPartsCollection.Add(pField)
				pResults.Add(pPartsCollection)
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pFieldOffset + 1))
			End If
			pFieldOffset = InStr(1, pTextString, "$$", CompareMethod.Text)
		Loop ' Go back and work on this text string more while it still has more fields in it.
		' Whatever follows the last "$$" marker is kept as literal text.
		If pTextString <> "" Then
			pPartsCollection = New Collection
			pEvaluate = "Text"
			pPartsCollection.Add(pEvaluate)
			pPartsCollection.Add(pTextString)
			pResults.Add(pPartsCollection)
		End If
		EvaluateText = pResults
	End Function
	''' <summary>
	''' Builds the label from pPartsList, which MakeLabel's VerifyExpression call has just rebuilt.
	''' Each distinct field is read once from pRow, then the parts are walked in order: fields are
	''' appended after their modifiers are applied, reserved words are looked up in
	''' m_pReservedWordValues, and text is appended as is. The result goes to m_pLabel. Any trapped
	''' error returns False with pMsg set.
	''' </summary>
	Private Function MakeLabelString(ByRef pTable As ITable, ByRef pRow As IRow) As Boolean
		Dim pFieldNames As New Collection
		Dim pCollection As Collection
		Dim pItem As Object
		Dim pFieldIndex As Short
		Dim pFormatParams As Collection
		Dim pModifiers As Collection
		Dim pNewString As Object
		Dim pField As String
		Dim pFieldName As Object
		Dim pModifier As String
		Dim pParam1 As Object
		Dim pParam2 As Object
		Dim pOldValue As Object
		Dim pOldString As String
		Dim pEvaluate As String
		Dim pReservedWord As String
		Dim pLabel As String

		On Error GoTo FillCollection2Err

		For Each pItem In pPartsList
			pEvaluate = pItem.Item(1)
			If pEvaluate = "Field" Then
				pField = pItem.Item(2)
				'Add the field names to a collection that is set to not except duplicate keys. This limits the
				'field names to a unique list that can be used with pRow to read and store values.
				On Error Resume Next 'An error will occur when a duplicate key is added, this is ok since the key is already in the list and we only want one instance of the key.
				' Collection keys compare without regard to case, so "[Name]" and "[NAME]" also
				' share one entry.
				pFieldNames.Add(pField, pField)
				On Error GoTo FillCollection2Err
			End If
		Next pItem
		pCollection = New Collection
		For Each pFieldName In pFieldNames
				pField = pFieldNames(pFieldName)
				' The index is used unchecked because VerifyExpression has already rejected fields
				' missing from pTable.
				pFieldIndex = pTable.FindField(pField)
				pOldValue = pRow.Value(pFieldIndex)
				pCollection.Add(pOldValue, pField)
		Next pFieldName
		For Each pItem In pPartsList
			pEvaluate = pItem.Item(1)
			pField = pItem.Item(2)
			If pEvaluate = "Field" Then
				' The raw value is fetched by field name from the values read above, so repeated
				' fields reuse one read.
				pNewString = pCollection(pField)
				pModifiers = pItem.Item(3)
				' Modifiers chain in the order written, so the output of one feeds the next. For
				' example, [NAME].Trim.UCase trims first and then upper-cases. A NONE entry passes
				' the value through unchanged.
				For Each pFormatParams In pModifiers
					pModifier = pFormatParams.Item(1)
					pParam1 = pFormatParams.Item(2)
					pParam2 = pFormatParams.Item(3)
					pNewString = ModifyValue(pNewString, pModifier, pParam1, pParam2)
				Next pFormatParams
				pLabel = pLabel & pNewString
			Else
				If pEvaluate = "RESERVEDWORD" Then
					pReservedWord = ""
					' If the word has no value in the collection, the failing lookup is skipped
					' and the word contributes "".
					On Error Resume Next
					pOldString = pItem.Item(2)
					pReservedWord = m_pReservedWordValues(pOldString)
				
					pLabel = pLabel & pReservedWord
				Else
					' Literal text, including any "$$" the text parser kept, is appended verbatim.
					pOldString = pItem.Item(2)
					pLabel = pLabel & pOldString
				End If
			End If
		Next pItem
		m_pLabel = pLabel
		MakeLabelString = True
		Exit Function
FillCollection2Err:
		pMsg = Err.Description
		If pMsg = "" Then pMsg = "Unknown Error in MakeLabelString!"

		pStatus = False
		MakeLabelString = pStatus
	End Function
	''' <summary>
	''' Applies one modifier, comparing its name upper-cased, and returns the result. NONE or any
	''' unknown name returns the value unchanged. Abs, FormatCurrency, FormatNumber and Round leave
	''' non-numeric values as they are. Any runtime error returns the original value. pValue is
	''' ByRef, so the caller's variable is changed too.
	''' </summary>
	Private Function ModifyValue(ByRef pValue As Object, ByRef pModifier As String, ByRef pParameter1 As Object, ByRef pParameter2 As Object) As Object
		On Error GoTo ErrorProc
		Dim v As Object
		' Keeps the untouched value so that the error path can return it.
		v = pValue
		Dim pReturnString As String
		Dim pNewString As String
		Dim i As Object
		Select Case UCase(pModifier)
			Case "ABS" ' Make value positive.
				If IsNumeric(pValue) Then pValue = System.Math.Abs(pValue)
			Case "FORMATCURRENCY" ' Format number to currency format.
				' FormatCurrency uses the current culture's currency symbol and digits.
				If IsNumeric(pValue) Then pValue = FormatCurrency(CDbl(pValue))
			Case "FORMAT"
				' The parameter is a VB Format pattern taken verbatim from the expression.
				pValue = Format(pValue, pParameter1)
			Case "FORMATNUMBER" ' Format number to number format.
				' The parameter is the number of digits after the decimal point.
				If IsNumeric(pValue) Then pValue = FormatNumber(CDbl(pValue), CInt(CStr(pParameter1)))
			Case "LCASE" ' Make all lower case.
				pValue = LCase(pValue)
			Case "LEFT" ' Display only the X left most characters.
				pValue = Microsoft.VisualBasic.Left(CStr(pValue), CInt(pParameter1))
			Case "LTRIM" ' Remove any spaces to the left of character.
				pValue = LTrim(pValue)
			Case "MID" ' Extracts a substring from a string.
				' Start is 1-based and the second parameter is the length, as in VB's Mid.
				pValue = Microsoft.VisualBasic.Mid(CStr(pValue), CInt(pParameter1), CInt(pParameter2))
			Case "REPLACE" ' Replace one substring with another substring.
				pValue = Replace(CStr(pValue), CStr(pParameter1), CStr(pParameter2))
			Case "RIGHT" ' Display only the X right most characters.
				pValue = Microsoft.VisualBasic.Right(CStr(pValue), CInt(pParameter1))
			Case "ROUND" ' Round number to specified decimel positions.
				' Math.Round with a digit count rounds midpoints to even, so 2.5 with 0 digits
				' gives 2.
				If IsNumeric(pValue) Then pValue = System.Math.Round(CDbl(pValue), CInt(pParameter1))
			Case "RTRIM" ' Remove any spaces to the right of character.
				pValue = RTrim(pValue)
			Case "SPACES" ' Add x spaces in between each letter.
				pReturnString = ""
				pNewString = ""
				' Worked example: "AB" with 1 becomes "A B ", because the spacer is added after
				' every character, including the last one.
				For i = 1 To pParameter1
					pReturnString = pReturnString & Space(1)
				Next i
				For i = 1 To Len(pValue)
					pNewString = pNewString & Microsoft.VisualBasic.Mid(CStr(pValue), CInt(i), 1) & pReturnString
				Next i
				pValue = pNewString
			Case "TRIM" ' Remove any spaces to the left and right of character.
				pValue = Trim(pValue)
			Case "UCASE" ' Make all upper case.
				pValue = UCase(pValue)
		End Select
		ModifyValue = pValue
		Exit Function
ErrorProc:
		ModifyValue = v
		Exit Function
	End Function
	''' <summary>
	''' By default there is no message, the status is good and no message boxes appear.
	''' </summary>
	Public Sub New()
		pMsg = ""
		pStatus = True
		pPopupResults = False
	End Sub
	''' <summary>
	''' Splits text at each "$$". Text before the marker becomes a Text part. The following run of
	''' letters, digits and underscores becomes a RESERVEDWORD part under whatever name it has, so
	''' no fixed list applies. When no such run follows, or it is DOTS, the "$$" is kept as literal
	''' text. pTextString is ByRef and consumed, so callers pass a copy they no longer need.
	''' </summary>
	Private Function EvaluateText2(ByRef pTextString As String) As Collection
		Dim sPartKind As String
		Dim pDividerOffset As Integer
		Dim pTextEntry As Collection
		Dim pText As String
		Dim pStrCheck As String
		Dim pTextCollection As New Collection
		pDividerOffset = InStr(1, pTextString, "$$", CompareMethod.Text)
		Dim pTextPart As String
		Dim i As Object
		Dim pCharacter As String
		Do While pDividerOffset > 0
			pText = Microsoft.VisualBasic.Left(pTextString, pDividerOffset - 1)
			If pText <> "" Then
				sPartKind = "Text"
				pTextEntry = New Collection
				pTextEntry.Add(sPartKind)
				pTextEntry.Add(pText)
				pTextCollection.Add(pTextEntry)
			End If
			' pTextPart is everything after the "$$", which the character scan below reads.
			pTextPart = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - pDividerOffset - 1)
			pStrCheck = ""
			For i = 1 To Len(pTextPart)
				pCharacter = Microsoft.VisualBasic.Mid(pTextPart, i, 1)
				' The scan stops at the first character outside letters, digits and underscore.
				' For "Page $$PAGE_NUMBER of 5", the word is PAGE_NUMBER and the scan stops at the
				' space.
				If (pCharacter >= "A" And pCharacter <= "Z") Or (pCharacter >= "a" And pCharacter <= "z") Or pCharacter = "_" Or (pCharacter >= "0" And pCharacter <= "9") Then
					pStrCheck = pStrCheck & pCharacter
				Else
					Exit For
				End If
			Next i
			' DOTS is never treated as a reserved word. "$$DOTS" yields a "$$" text part, and DOTS
			' stays in the string as ordinary text.
			If pStrCheck = "DOTS" Then pStrCheck = ""

			If Len(pStrCheck) > 0 Then
				sPartKind = "RESERVEDWORD"
				pTextEntry = New Collection
				pTextEntry.Add(sPartKind)
				pTextEntry.Add(pStrCheck)
				pTextCollection.Add(pTextEntry)
				' This removes the text before the marker, the two "$" characters and the word. In
				' the example above, 23 - (6 + 11 + 1) = 5 characters remain: " of 5".
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pDividerOffset + Len(pStrCheck) + 1))
			Else
				sPartKind = "Text"
				pTextEntry = New Collection
				pTextEntry.Add(sPartKind)
				pTextEntry.Add("$$")
				pTextCollection.Add(pTextEntry)
				' Only the text before the marker and the "$$" itself are removed here, so the
				' following characters are scanned again as text.
				pTextString = Microsoft.VisualBasic.Right(pTextString, Len(pTextString) - (pDividerOffset + 1))
			End If
			pDividerOffset = InStr(1, pTextString, "$$", CompareMethod.Text)
		Loop
		If pTextString <> "" Then
			sPartKind = "Text"
			pTextEntry = New Collection
			pTextEntry.Add(sPartKind)
			pTextEntry.Add(pTextString)
			pTextCollection.Add(pTextEntry)
		End If
		EvaluateText2 = pTextCollection

	End Function


#End Region

End Class
