Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Common.IColorSchema

#Region "Implements"
    Protected Function ParsePivotStyleString(ByVal MyParseString As String) As Boolean
        Dim MyCS As C1.Win.C1FlexGrid.CellStyle = Nothing
        Dim blnRet As Boolean = False
        Dim blnFound As Boolean
        Dim blnExisted As Boolean = False

        Try

            blnExisted = Me.Styles("CheckStyle") IsNot Nothing
            MyCS = Me.Styles.Add("CheckStyle")
            blnFound = MyCS.ParseString(MyParseString)
            If blnFound Then
                blnRet = True
            End If

        Catch ex As Exception

        End Try
        ' blnFound now means the style was created here, so it is removed even when parsing failed.
        blnFound = MyCS IsNot Nothing AndAlso Not blnExisted

        If blnFound Then
            Me.Styles.Remove(MyCS)
        End If

        ' Any exception leaves the result False.
        Return blnRet
    End Function

#End Region

End Class
