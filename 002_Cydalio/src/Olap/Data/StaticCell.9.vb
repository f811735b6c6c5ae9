' Computes a percentage of one cell's value against another. The comparison cell StaticCell2
' supplies the numerator, this cell's CV supplies the denominator, and DT chooses the numeric
' conversion. A missing value counts as zero, and a zero on either side leaves the result Nothing
' instead of dividing.
Namespace Olap.Data
Partial Public Class StaticCell
    Implements IStaticMember

    Public Function Ratio() As Object
        Dim Denominator As Object = Nothing
        Dim Numerator As Object = Nothing
        ' Stays Nothing unless a matching numeric DT case finds both operands non-zero, so callers
        ' must handle a Nothing return.
        Dim Result As Object = Nothing
        If Not Me.CV Is Nothing Then Denominator = Me.CV

        'The numerator is the value of the cell compared with this one.
        If Not Me.StaticCell2.CV Is Nothing Then Numerator = Me.StaticCell2.CV

        ' Select Case True tests each DT condition in order and runs the first one that holds; a
        ' DT not listed here leaves Result as Nothing.
        Select Case True
            Case Me.DT = DbType.Double
                If Denominator Is Nothing Then Denominator = 0.0
                If Numerator Is Nothing Then Numerator = 0.0
                ' For example, a numerator of 50 and a denominator of 200 give 50 / 200 * 100 =
                ' 25.
                If CDbl(Numerator) <> 0.0 AndAlso CDbl(Denominator) <> 0.0 Then
                    Result = CDbl(Numerator) / CDbl(Denominator) * 100.0
                End If
            Case Me.DT = DbType.Decimal
                If Denominator Is Nothing Then Denominator = 0D
                If Numerator Is Nothing Then Numerator = 0D
                If CDec(Numerator) <> 0.0 AndAlso CDec(Denominator) <> 0.0 Then
                    Result = CDec(Numerator) / CDec(Denominator) * 100
                End If
            Case Me.DT = DbType.Single
                If Denominator Is Nothing Then Denominator = 0.0F
                If Numerator Is Nothing Then Numerator = 0.0F
                If CSng(Numerator) <> 0.0 AndAlso CSng(Denominator) <> 0.0 Then
                    Result = CSng(Numerator) / CSng(Denominator) * 100
                End If
            Case Me.DT = DbType.Int16
                If Denominator Is Nothing Then Denominator = 0
                If Numerator Is Nothing Then Numerator = 0
                ' VB's / operator returns Double even for Long operands, so 1 and 3 yield about
                ' 33.33 rather than a truncated integer.
                If CLng(Numerator) <> 0.0 AndAlso CLng(Denominator) <> 0.0 Then
                    Result = CLng(Numerator) / CLng(Denominator) * 100
                End If
            Case Me.DT = DbType.Int32
                If Denominator Is Nothing Then Denominator = 0
                If Numerator Is Nothing Then Numerator = 0
                If CLng(Numerator) <> 0.0 AndAlso CLng(Denominator) <> 0.0 Then
                    Result = CLng(Numerator) / CLng(Denominator) * 100
                End If
            Case Me.DT = DbType.Int64
                If Denominator Is Nothing Then Denominator = 0
                If Numerator Is Nothing Then Numerator = 0
                If CLng(Numerator) <> 0.0 AndAlso CLng(Denominator) <> 0.0 Then
                    Result = CLng(Numerator) / CLng(Denominator) * 100
                End If
            Case Me.DT = DbType.UInt16
                If Denominator Is Nothing Then Denominator = 0UI
                If Numerator Is Nothing Then Numerator = 0UI
                ' The unsigned cases convert through CULng, so, as with the signed integers, the
                ' quotient comes back as a Double.
                If CULng(Numerator) <> 0.0 AndAlso CULng(Denominator) <> 0.0 Then
                    Result = CULng(Numerator) / CULng(Denominator) * 100
                End If
            Case Me.DT = DbType.UInt32
                If Denominator Is Nothing Then Denominator = 0UI
                If Numerator Is Nothing Then Numerator = 0UI
                If CULng(Numerator) <> 0.0 AndAlso CULng(Denominator) <> 0.0 Then
                    Result = CULng(Numerator) / CULng(Denominator) * 100
                End If
            Case Me.DT = DbType.UInt64
                If Denominator Is Nothing Then Denominator = 0UI
                If Numerator Is Nothing Then Numerator = 0UI
                If CULng(Numerator) <> 0.0 AndAlso CULng(Denominator) <> 0.0 Then
                    Result = CULng(Numerator) / CULng(Denominator) * 100
                End If
            ' Byte and SByte are matched but do nothing, so they return Nothing like any unlisted
            ' type.
            Case Me.DT = DbType.Byte
            Case Me.DT = DbType.SByte
        End Select

        ' Result holds a Double, Decimal or Single depending on the branch taken.
        Return Result
    End Function

End Class
End Namespace
