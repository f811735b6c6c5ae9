' Finds which layout pivot measure a static pivot cell belongs to and builds the cell's tooltip
' markup from it. GetStaticMeasure returns the measure's caption and GetStaticPivotMeasure returns
' the measure itself, both by one rule. They return nothing without a cell, its static members, a
' layout or at least one layout measure. With exactly one measure they return it; otherwise they
' return the first static member whose UN finds a layout measure. GetToolStripString uses that
' measure for its title and value formatting, then lists the cell's row and column member
' captions.
Partial Public Class AdomdPivotTable
	Inherits Cydalio.Win.OLAP.PivotTable

	' ====================================================================================================
	Private Function GetStaticMeasure(ByRef MyMember As Cydalio.Olap.Data.StaticCell) As String
		Dim tmpMember As Cydalio.Olap.Data.StaticMember

		If (MyMember Is Nothing) Then
			Return String.Empty
		End If

		If (MyMember.StaticMembers Is Nothing) Then
			Return String.Empty
		End If

		If (Me.Layout Is Nothing) Then
			Return String.Empty
		End If

		If (Me.Layout.PivotMeasures Is Nothing) Then
			Return String.Empty
		End If

		If (Me.Layout.PivotMeasures.Count <= 0) Then
			Return String.Empty
		End If

		' With a single layout measure, that measure is returned without looking at the cell's
		' members at all.
		If (Me.Layout.PivotMeasures.Count = 1) Then
			Return Me.Layout.PivotMeasures(0).Caption
		End If

		' Members are tried in StaticMembers order. For example, with members Product then Sales,
		' where only Sales names a layout measure, the Sales caption is returned.
		For Each tmpMember In MyMember.StaticMembers
			If (Me.Layout.PivotMeasures(tmpMember.UN) IsNot Nothing) Then
				Return Me.Layout.PivotMeasures(tmpMember.UN).Caption
			End If
		Next
		Return String.Empty
	End Function

	' ====================================================================================================
	Protected Overloads Function GetToolStripString(ByRef MyMember As Cydalio.Olap.Data.StaticCell) As String
		Dim tmpString As String
		Dim tmpValue As String
		Dim tmpPivotMeasure As Cydalio.Olap.Data.PivotMeasure
		Dim tmpMember As Cydalio.Olap.Data.StaticMember

		' With ShowToolTip off, no markup is built at all.
		If (Not Me.ShowToolTip) Then
			Return String.Empty
		End If

		tmpString = String.Empty
		tmpPivotMeasure = Me.GetStaticPivotMeasure(MyMember)

		tmpString &= "<table><tr><td><parm><img src='res://Measure'></parm></td>"
		tmpString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
		If (tmpPivotMeasure IsNot Nothing) Then
			' The caption's < and > are escaped so they show as text in the tooltip markup. When
			' no measure is resolved, the title is left empty.
			tmpString = Replace(tmpString, "@Title", Replace(Replace(tmpPivotMeasure.Caption, "<", "&lt;"), ">", "&gt;"))
		Else
			tmpString = Replace(tmpString, "@Title", String.Empty)
		End If

		tmpString &= "<table>"

		' The first row always shows the formatted value FV, with an empty name cell.
		tmpValue = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
		tmpValue = Replace(tmpValue, "@PropertyName", "")
		tmpValue = Replace(tmpValue, "@PropertyValue", MyMember.FV)
		tmpString &= tmpValue

		' A second row appears only when CV is set. A numeric CV is formatted through the resolved
		' measure, a non-numeric CV gives an empty value, and with no measure ValueText is shown
		' instead.
		If (MyMember.CV IsNot Nothing) Then
			tmpValue = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
			tmpValue = Replace(tmpValue, "@PropertyName", "")
			If (tmpPivotMeasure IsNot Nothing) Then
				If (IsNumeric(MyMember.CV)) Then
					tmpValue = Replace(tmpValue, "@PropertyValue", Me.FormatMeasureValue(tmpPivotMeasure, MyMember.CV))
				Else
					tmpValue = Replace(tmpValue, "@PropertyValue", "")
				End If
			Else
				tmpValue = Replace(tmpValue, "@PropertyValue", MyMember.ValueText)
			End If
			tmpString &= tmpValue
		End If

		' A reference cell adds a third row showing that cell's own FV.
		If (MyMember.ReferenceCell IsNot Nothing) Then
			tmpValue = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
			tmpValue = Replace(tmpValue, "@PropertyName", "")
			tmpValue = Replace(tmpValue, "@PropertyValue", CType(MyMember.ReferenceCell, Cydalio.Olap.Data.StaticCell).FV)
			tmpString &= tmpValue
		End If

		tmpString &= "</table>"

		' Row member captions follow a grey separator as an escaped bullet list nested in an outer
		' li. Column members get the same kind of block below.
		If (MyMember.StaticMembers.Count > 0 AndAlso MyMember.StaticMembers.RowMembers.Count > 0) Then
			tmpString &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
			tmpString = tmpString & "<li>" & ""
			tmpString &= "<ul>"
			For Each tmpMember In MyMember.StaticMembers.RowMembers
				tmpString = tmpString & "<li><b>" & Replace(Replace(tmpMember.CP, "<", "&lt;"), ">", "&gt;") & "</b></li>"
			Next
			tmpString &= "</ul>"
			tmpString &= "</li>"
		End If

		If (MyMember.StaticMembers.Count > 0 AndAlso MyMember.StaticMembers.ColumnMembers.Count > 0) Then
			tmpString &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
			tmpString = tmpString & "<li>" & ""
			tmpString &= "<ul>"
			For Each tmpMember In MyMember.StaticMembers.ColumnMembers
				tmpString = tmpString & "<li><b>" & Replace(Replace(tmpMember.CP, "<", "&lt;"), ">", "&gt;") & "</b></li>"
			Next
			tmpString &= "</ul>"
			tmpString &= "</li>"
		End If

		Return tmpString
	End Function

	' ====================================================================================================
	Private Function GetStaticPivotMeasure(ByRef MyMember As Cydalio.Olap.Data.StaticCell) As Cydalio.Olap.Data.PivotMeasure
		Dim tmpMember As Cydalio.Olap.Data.StaticMember

		If (MyMember Is Nothing) Then
			Return Nothing
		End If

		If (MyMember.StaticMembers Is Nothing) Then Return Nothing

		If (Me.Layout Is Nothing) Then
			Return Nothing
		End If

		If (Me.Layout.PivotMeasures Is Nothing) Then
			Return Nothing
		End If

		If (Me.Layout.PivotMeasures.Count <= 0) Then
			Return Nothing
		End If

		If (Me.Layout.PivotMeasures.Count = 1) Then
			Return Me.Layout.PivotMeasures(0)
		End If

		' Uses the same rule as GetStaticMeasure but returns the measure object, so
		' GetToolStripString can format values with it.
		For Each tmpMember In MyMember.StaticMembers
			If (Me.Layout.PivotMeasures(tmpMember.UN) IsNot Nothing) Then
				Return Me.Layout.PivotMeasures(tmpMember.UN)
			End If
		Next

		Return Nothing
	End Function

End Class
