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

		If (Me.Layout.PivotMeasures.Count = 1) Then
			Return Me.Layout.PivotMeasures(0).Caption
		End If

		For Each tmpMember In MyMember.StaticMembers
			If (Me.Layout.PivotMeasures(tmpMember.UN) IsNot Nothing) Then
				Return Me.Layout.PivotMeasures(tmpMember.UN).Caption
			End If
		Next
		Return String.Empty
	End Function

End Class
