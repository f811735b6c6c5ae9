' Computes the percentage change from this cell's CV to the CV of the cell in StaticCell2, using
' arithmetic matched to the DT data type. A missing value counts as zero. The result stays Nothing
' when there is no change, when this cell's value is zero, or when DT is not one of the numeric
' types handled here.
Imports Cydalio.Olap.Data


Namespace Olap.Data
Partial Public Class StaticCell
    Implements IStaticMember

    Public Function Markup() As Object
        Dim V2 As Object = Nothing
        Dim V1 As Object = Nothing
        Dim V As Object = Nothing

        ' V2 is the base value from this cell and V1 is the compared value; StaticCell2 must be
        ' set, or reading its CV throws.
        If Not CV Is Nothing Then V2 = CV
        If Not Me.StaticCell2.CV Is Nothing Then V1 = Me.StaticCell2.CV

        ' Select Case True runs the first branch whose DT test holds, and each numeric branch
        ' computes (V1 - V2) / V2 * 100; for example, Double values V2 = 50 and V1 = 60 give (60 -
        ' 50) / 50 * 100 = 20.
        Select Case True
            Case DT = System.Data.DbType.Double
                If V2 Is Nothing Then V2 = 0.0R
                If V1 Is Nothing Then V1 = 0.0R

                ' A zero base is skipped to avoid dividing by zero, and a zero difference leaves V
                ' as Nothing rather than 0.
                If (CDbl(V1) - CDbl(V2)) <> 0.0R AndAlso CDbl(V2) <> 0.0R Then
                    V = ((CDbl(V1) - CDbl(V2)) / CDbl(V2)) * 100.0R
                End If

            Case DT = System.Data.DbType.Decimal
                If V2 Is Nothing Then V2 = 0D
                If V1 Is Nothing Then V1 = 0D

                If (CDec(V1) - CDec(V2)) <> 0.0R AndAlso CDec(V2) <> 0.0R Then
                    ' In this branch the result stays a Decimal.
                    V = ((CDec(V1) - CDec(V2)) / CDec(V2)) * 100D
                End If

            Case DT = System.Data.DbType.Single
                If V2 Is Nothing Then V2 = 0.0F
                If V1 Is Nothing Then V1 = 0.0F

                If (CSng(V1) - CSng(V2)) <> 0.0R AndAlso CSng(V2) <> 0.0R Then
                    V = ((CSng(V1) - CSng(V2)) / CSng(V2)) * 100.0F
                End If

            Case DT = System.Data.DbType.Int16
                If V2 Is Nothing Then V2 = 0
                If V1 Is Nothing Then V1 = 0

                ' With / on Long operands, VB divides in floating point, so integer types yield a
                ' Double; going from 3 to 4 gives 33.33 rather than 0.
                If (CLng(V1) - CLng(V2)) <> 0.0R AndAlso CLng(V2) <> 0.0R Then
                    V = ((CLng(V1) - CLng(V2)) / CLng(V2)) * 100.0R
                End If

            Case DT = System.Data.DbType.Int32
                If V2 Is Nothing Then V2 = 0
                If V1 Is Nothing Then V1 = 0

                If (CLng(V1) - CLng(V2)) <> 0.0R AndAlso CLng(V2) <> 0.0R Then
                    V = ((CLng(V1) - CLng(V2)) / CLng(V2)) * 100.0R
                End If

            Case DT = System.Data.DbType.Int64
                If V2 Is Nothing Then V2 = 0
                If V1 Is Nothing Then V1 = 0

                If (CLng(V1) - CLng(V2)) <> 0.0R AndAlso CLng(V2) <> 0.0R Then
                    V = ((CLng(V1) - CLng(V2)) / CLng(V2)) * 100.0R
                End If

            Case DT = System.Data.DbType.UInt16
                If V2 Is Nothing Then V2 = 0UI
                If V1 Is Nothing Then V1 = 0UI

                If (CULng(V1) - CULng(V2)) <> 0.0R AndAlso CULng(V2) <> 0.0R Then
                    V = ((CULng(V1) - CULng(V2)) / CULng(V2)) * 100.0R
                End If

            Case DT = System.Data.DbType.UInt32
                If V2 Is Nothing Then V2 = 0UI
                If V1 Is Nothing Then V1 = 0UI

                If (CULng(V1) - CULng(V2)) <> 0.0R AndAlso CULng(V2) <> 0.0R Then
                    V = ((CULng(V1) - CULng(V2)) / CULng(V2)) * 100.0R
                End If

            Case DT = System.Data.DbType.UInt64
                If V2 Is Nothing Then V2 = 0UI
                If V1 Is Nothing Then V1 = 0UI

                If (CULng(V1) - CULng(V2)) <> 0.0R AndAlso CULng(V2) <> 0.0R Then
                    V = ((CULng(V1) - CULng(V2)) / CULng(V2)) * 100.0R
                End If

            ' Byte and SByte, like any unlisted DT, leave V as Nothing.
            Case DT = System.Data.DbType.Byte

            Case DT = System.Data.DbType.SByte

        End Select

        ' The caller gets Nothing or a boxed Double, Decimal or Single, depending on the branch
        ' taken.
        Return V
    End Function
End Class
End Namespace
