Partial Public Class AdomdPivotTable
	Inherits Cydalio.Win.OLAP.PivotTable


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

		' With a single measure, every cell belongs to it, so no member lookup is needed.
		If (Me.Layout.PivotMeasures.Count = 1) Then
			Return Me.Layout.PivotMeasures(0)
		End If

		' When there are several measures, the first of the cell's members whose unique name
		' finds a measure wins. Members that find nothing are skipped.
		For Each tmpMember In MyMember.StaticMembers
			If (Me.Layout.PivotMeasures(tmpMember.UN) IsNot Nothing) Then
				Return Me.Layout.PivotMeasures(tmpMember.UN)
			End If
		Next

		Return Nothing
	End Function


	' ====================================================================================================

End Class
