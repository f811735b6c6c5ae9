' Converts an Analysis Services cell's value into a Double for the pivot table, returning 0 for a
' missing cell, a missing value, or any value whose runtime type is not one of the listed numeric
' types.
Partial Public Class AdomdPivotTable
	Inherits PivotTable


	Private Function GetAdomdCellValue(ByRef MyCell As Microsoft.AnalysisServices.AdomdClient.Cell) As Double
		Dim RetVal As Double
		RetVal = 0
		If Not MyCell Is Nothing AndAlso Not MyCell.Value Is Nothing Then
			' Select Case True runs only the first Case whose exact-type test is True, and the
			' cases with no body (Boolean, String, Date, Guid) leave RetVal at 0, so a String "42"
			' yields 0, not 42.
			Select Case True
				Case MyCell.Value.GetType Is GetType(Boolean)
				Case MyCell.Value.GetType Is GetType(String)
				Case MyCell.Value.GetType Is GetType(Double)
					' CDbl converts every numeric type listed; Long, ULong or Decimal values
					' beyond Double's precision are rounded.
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Decimal)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Single)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Short)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Integer)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Long)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(UShort)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(UInteger)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(ULong)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Byte)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(SByte)
					RetVal = CDbl(MyCell.Value)
				Case MyCell.Value.GetType Is GetType(Date)
				Case MyCell.Value.GetType Is GetType(Guid)
				' Any other type ends at 0 too, whether its text is empty or not.
				Case Else
					If String.IsNullOrEmpty(MyCell.Value.ToString()) Then
						RetVal = 0
					End If
			End Select
		End If
		Return RetVal
	End Function

End Class
