' Builds four rank cell styles in the FlexGrid Styles collection and keeps their definitions in
' PivotStyles, so the look persists across calls. Any grid style of the same name is removed
' first. If PivotStyles holds a non-empty string for that name, the style is rebuilt from it with
' ParseString. Otherwise it starts from the grid's DataStyle, takes a fixed back colour with black
' text and a flat gray border, and its BuildString text is written back to PivotStyles. Because of
' that write-back, a later call takes the parse path and a user-edited string wins over the
' defaults.
Partial Public Class AdomdPivotTable
	Inherits PivotTable

	Private Sub PrepareRankTableStyles()
		Dim MyDataStyle As Cydalio.Olap.Data.PivotStyle

		Dim MyStyle As C1.Win.C1FlexGrid.CellStyle

		' Removing any style of the same name first means each Add below creates the style anew on
		' every call instead of building on a style from an earlier call.
		If Not Me.Styles("DataStyleRankRelative") Is Nothing Then Me.Styles.Remove("DataStyleRankRelative")
		If Not Me.Styles("DataStyleRankSkyBlue") Is Nothing Then Me.Styles.Remove("DataStyleRankSkyBlue")
		If Not Me.Styles("DataStyleRankCoral") Is Nothing Then Me.Styles.Remove("DataStyleRankCoral")
		If Not Me.Styles("DataStyleRankGoldenRod") Is Nothing Then Me.Styles.Remove("DataStyleRankGoldenRod")

		MyDataStyle = Nothing
		MyStyle = Nothing

		'CellStyle

		MyDataStyle = CType(Me.PivotStyles("DataStyleRankRelative"), Cydalio.Olap.Data.PivotStyle)
		' The stored value must be present and non-empty as a string; a missing entry, a Nothing
		' value or an empty string all fall back to the default style.
		If Not MyDataStyle Is Nothing AndAlso Not MyDataStyle.Value Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyDataStyle.Value)) Then
			MyStyle = Me.Styles.Add("DataStyleRankRelative")
			MyStyle.ParseString(CStr(MyDataStyle.Value))
		Else
			MyStyle = Me.Styles.Add("DataStyleRankRelative")
			' MergeWith copies DataStyle's settings first, so the colours and border set next
			' override only those elements and font and alignment follow DataStyle.
			MyStyle.MergeWith(Me.Styles("DataStyle"))
			MyStyle.BackColor = System.Drawing.Color.LightGreen
			MyStyle.ForeColor = System.Drawing.Color.Black
			MyStyle.Border.Color = System.Drawing.Color.Gray
			MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
			' The style is saved as a String under the same name, so the next call rebuilds it
			' through ParseString.
			Me.PivotStyles.Add("DataStyleRankRelative", GetType(String), MyStyle.BuildString())
		End If

		MyDataStyle = CType(Me.PivotStyles("DataStyleRankSkyBlue"), Cydalio.Olap.Data.PivotStyle)
		If Not MyDataStyle Is Nothing AndAlso Not MyDataStyle.Value Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyDataStyle.Value)) Then
			MyStyle = Me.Styles.Add("DataStyleRankSkyBlue")
			MyStyle.ParseString(CStr(MyDataStyle.Value))
		Else
			MyStyle = Me.Styles.Add("DataStyleRankSkyBlue")
			MyStyle.MergeWith(Me.Styles("DataStyle"))
			MyStyle.BackColor = System.Drawing.Color.SkyBlue
			MyStyle.ForeColor = System.Drawing.Color.Black
			MyStyle.Border.Color = System.Drawing.Color.Gray
			MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
			Me.PivotStyles.Add("DataStyleRankSkyBlue", GetType(String), MyStyle.BuildString())
		End If

		MyDataStyle = CType(Me.PivotStyles("DataStyleRankCoral"), Cydalio.Olap.Data.PivotStyle)
		If Not MyDataStyle Is Nothing AndAlso Not MyDataStyle.Value Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyDataStyle.Value)) Then
			MyStyle = Me.Styles.Add("DataStyleRankCoral")
			MyStyle.ParseString(CStr(MyDataStyle.Value))
		Else
			MyStyle = Me.Styles.Add("DataStyleRankCoral")
			MyStyle.MergeWith(Me.Styles("DataStyle"))
			MyStyle.BackColor = System.Drawing.Color.Coral
			MyStyle.ForeColor = System.Drawing.Color.Black
			MyStyle.Border.Color = System.Drawing.Color.Gray
			MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
			Me.PivotStyles.Add("DataStyleRankCoral", GetType(String), MyStyle.BuildString())
		End If

		MyDataStyle = CType(Me.PivotStyles("DataStyleRankGoldenRod"), Cydalio.Olap.Data.PivotStyle)
		If Not MyDataStyle Is Nothing AndAlso Not MyDataStyle.Value Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyDataStyle.Value)) Then
			MyStyle = Me.Styles.Add("DataStyleRankGoldenRod")
			MyStyle.ParseString(CStr(MyDataStyle.Value))
		Else
			MyStyle = Me.Styles.Add("DataStyleRankGoldenRod")
			MyStyle.MergeWith(Me.Styles("DataStyle"))
			MyStyle.BackColor = System.Drawing.Color.Goldenrod
			MyStyle.ForeColor = System.Drawing.Color.Black
			MyStyle.Border.Color = System.Drawing.Color.Gray
			MyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
			Me.PivotStyles.Add("DataStyleRankGoldenRod", GetType(String), MyStyle.BuildString())
		End If

	End Sub

End Class
