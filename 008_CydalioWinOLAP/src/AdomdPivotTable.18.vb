' Turns the formatting properties of an Analysis Services cell (FORE_COLOR, BACK_COLOR,
' FONT_FLAGS) into a grid CellStyle, reusing a style the grid already holds when one is
' equivalent. Both functions begin from the grid's "DataStyle" and apply the cell's overrides.
' They then look up the result's BuildString, first in PivotStyles and then in CellPivotStyles. On
' a hit, the style just added is removed and the registered one is returned by its id. On a miss,
' the new style is recorded in PivotStyles, so later cells with the same formatting reuse it.
Imports Cydalio.Win.Controls
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable : Inherits PivotTable


	''' <summary>
	''' Created on first access, so both lookup paths can call Item without a null check.
	''' </summary>
	Private ReadOnly Property CellPivotStyles() As PivotStyles
		Get
			If mvarCellPivotStyles Is Nothing Then
				mvarCellPivotStyles = New PivotStyles
			End If
			Return mvarCellPivotStyles
		End Get
	End Property

	''' <summary>
	''' Returns DataStyle itself when the cell changes nothing, so unformatted cells add no style to
	''' the grid.
	''' </summary>
	Private Function GetCellStyleFromOle(ByVal myCell As Microsoft.AnalysisServices.AdomdClient.Cell) As C1.Win.C1FlexGrid.CellStyle
		Dim dataStyle As CellStyle
		Dim charColor As System.Drawing.Color
		Dim backColor As System.Drawing.Color
		Dim activeFont As System.Drawing.Font
		Dim foreColorName As Object
		Dim colorName As Object
		Dim charName As Object
		Dim charSize As Object
		Dim hasFlags As Object
		Dim myPivotStyle As PivotStyle
		Dim myStyle As CellStyle
		Dim hasStyle As Boolean

		' Colours and font start as DataStyle's values, and each property found on the cell
		' overrides one of them. The comparison further down detects whether anything differed.
		dataStyle = Me.PivotGrid.Styles("DataStyle")
		charColor = dataStyle.ForeColor
		backColor = dataStyle.BackColor
		activeFont = dataStyle.Font

		If myCell.CellProperties.Find("FORE_COLOR") IsNot Nothing Then
			foreColorName = myCell.CellProperties.Find("FORE_COLOR").Value
			If foreColorName IsNot Nothing Then
				' The property holds an OLE colour integer, converted with
				' ColorTranslator.FromOle. CInt throws if the value is not numeric.
				charColor = System.Drawing.ColorTranslator.FromOle(CInt(foreColorName))
			End If
		End If

		If myCell.CellProperties.Find("BACK_COLOR") IsNot Nothing Then
			colorName = myCell.CellProperties.Find("BACK_COLOR").Value
			If colorName IsNot Nothing Then
				backColor = System.Drawing.ColorTranslator.FromOle(CInt(colorName))
			End If
		End If

		If myCell.CellProperties.Find("FONT_NAME") IsNot Nothing Then
			charName = myCell.CellProperties.Find("FONT_NAME").Value
		End If

		If myCell.CellProperties.Find("FONT_SIZE") IsNot Nothing Then
			charSize = myCell.CellProperties.Find("FONT_SIZE").Value
		End If

		If myCell.CellProperties.Find("FONT_FLAGS") IsNot Nothing Then
			hasFlags = myCell.CellProperties.Find("FONT_FLAGS").Value
			If hasFlags IsNot Nothing AndAlso IsNumeric(hasFlags) Then
				' Flag 1 is bold, 2 italic, 4 underline, 8 strikeout and 3 bold plus italic, all
				' applied to DataStyle's font. Values 5 to 7, and any value not listed, leave
				' DataStyle's font unchanged.
				Select Case CInt(hasFlags)
					Case 0
						activeFont = New System.Drawing.Font(dataStyle.Font, FontStyle.Regular)
					Case 1
						activeFont = New System.Drawing.Font(dataStyle.Font, FontStyle.Bold)
					Case 2
						activeFont = New System.Drawing.Font(dataStyle.Font, FontStyle.Italic)
					Case 4
						activeFont = New System.Drawing.Font(dataStyle.Font, FontStyle.Underline)
					Case 8
						activeFont = New System.Drawing.Font(dataStyle.Font, FontStyle.Strikeout)
					Case 3
						activeFont = New System.Drawing.Font(dataStyle.Font, FontStyle.Bold Or FontStyle.Italic)
					Case 5, 6, 7
				End Select
			End If
		End If

		' Font.Equals compares family, size, style and unit. For example, flag 0 on a regular
		' DataStyle font yields an equal font, so hasStyle stays False when nothing else changed.
		hasStyle = Not charColor.Equals(dataStyle.ForeColor) OrElse Not backColor.Equals(dataStyle.BackColor) OrElse Not activeFont.Equals(dataStyle.Font)
		If Not hasStyle Then
			Return dataStyle
		End If

		'Something changed
		myStyle = Me.PivotGrid.Styles.Add(GetUniqueName(False, True))
		myStyle.MergeWith(dataStyle)
		If activeFont IsNot Nothing Then
			myStyle.Font = activeFont
		End If
		If Not charColor.Equals(dataStyle.ForeColor) Then
			myStyle.ForeColor = charColor
		End If
		If Not backColor.Equals(dataStyle.BackColor) Then
			myStyle.BackColor = backColor
		End If

		' BuildString serves as the lookup key. A match means an identical style already exists in
		' the grid under that id, so the temporary style is removed to avoid duplicates.
		myPivotStyle = Me.PivotStyles.Item(myStyle.BuildString())
		If myPivotStyle IsNot Nothing Then
			Me.PivotGrid.Styles.Remove(myStyle)
			Return Me.PivotGrid.Styles(myPivotStyle.id)
		End If

		myPivotStyle = Me.CellPivotStyles.Item(myStyle.BuildString())
		If myPivotStyle IsNot Nothing Then
			Me.PivotGrid.Styles.Remove(myStyle)
			Return Me.PivotGrid.Styles(myPivotStyle.id)
		End If

		' Registered under the style's own name, which the grid's styles collection is indexed by
		' when a later match returns it.
		Me.PivotStyles.Add(myStyle.Name, GetType(String), myStyle.BuildString())
		Return myStyle
	End Function

	''' <summary>
	''' Adds a new style before reading any property and writes the overrides straight onto it.
	''' There is no early return, so even a cell with no formatting goes through both lookups.
	''' </summary>
	Private Function GetCellStyleFromOle2(ByVal myCell As Microsoft.AnalysisServices.AdomdClient.Cell) As C1.Win.C1FlexGrid.CellStyle
		Dim myPivotStyle As PivotStyle
		Dim myStyle As CellStyle
		Dim foreColorName As Object
		Dim colorName As Object
		Dim charName As Object
		Dim charSize As Object
		Dim hasFlags As Object

		myStyle = Me.PivotGrid.Styles.Add(GetUniqueName(False, True))
		myStyle.MergeWith(Me.PivotGrid.Styles.Add("DataStyle"))

		Dim charColor As System.Drawing.Color = System.Drawing.Color.Empty
		Dim backColor As System.Drawing.Color = System.Drawing.Color.Empty
		Dim activeFont As System.Drawing.Font = Nothing

		If myCell.CellProperties.Find("FORE_COLOR") IsNot Nothing Then
			foreColorName = myCell.CellProperties.Find("FORE_COLOR").Value
			If foreColorName IsNot Nothing Then
				myStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(foreColorName))
			End If
		End If

		If myCell.CellProperties.Find("BACK_COLOR") IsNot Nothing Then
			colorName = myCell.CellProperties.Find("BACK_COLOR").Value
			If colorName IsNot Nothing Then
				myStyle.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(colorName))
			End If
		End If

		If myCell.CellProperties.Find("FONT_NAME") IsNot Nothing Then
			charName = myCell.CellProperties.Find("FONT_NAME").Value
		End If

		If myCell.CellProperties.Find("FONT_SIZE") IsNot Nothing Then
			charSize = myCell.CellProperties.Find("FONT_SIZE").Value
		End If

		If myCell.CellProperties.Find("FONT_FLAGS") IsNot Nothing Then
			hasFlags = myCell.CellProperties.Find("FONT_FLAGS").Value
			If hasFlags IsNot Nothing AndAlso IsNumeric(hasFlags) Then
				' Uses the same flag mapping as GetCellStyleFromOle, but builds each font on
				' myStyle's current font.
				Select Case CInt(hasFlags)
					Case 0
						myStyle.Font = New System.Drawing.Font(myStyle.Font, FontStyle.Regular)
					Case 1
						myStyle.Font = New System.Drawing.Font(myStyle.Font, FontStyle.Bold)
					Case 2
						myStyle.Font = New System.Drawing.Font(myStyle.Font, FontStyle.Italic)
					Case 4
						myStyle.Font = New System.Drawing.Font(myStyle.Font, FontStyle.Underline)
					Case 8
						myStyle.Font = New System.Drawing.Font(myStyle.Font, FontStyle.Strikeout)
					Case 3
						myStyle.Font = New System.Drawing.Font(myStyle.Font, FontStyle.Bold Or FontStyle.Italic)
					Case 5, 6, 7
				End Select
			End If
		End If

		' Same de-duplication as GetCellStyleFromOle: the temporary style is dropped whenever
		' either collection already knows its BuildString.
		myPivotStyle = Me.PivotStyles.Item(myStyle.BuildString())
		If myPivotStyle IsNot Nothing Then
			Me.PivotGrid.Styles.Remove(myStyle)
			Return Me.PivotGrid.Styles(myPivotStyle.id)
		End If

		myPivotStyle = Me.CellPivotStyles.Item(myStyle.BuildString())
		If myPivotStyle IsNot Nothing Then
			Me.PivotGrid.Styles.Remove(myStyle)
			Return Me.PivotGrid.Styles(myPivotStyle.id)
		End If

		Me.PivotStyles.Add(myStyle.Name, GetType(String), myStyle.BuildString())
		Return myStyle
	End Function
End Class
