' Finds the display width for the grid column that shows members of a given level. It scans
' _pvtData for the first cell whose member belongs to that level. When Formats is set, the width
' comes from the last format row at that column. Otherwise it is derived from the normal font
' size, MemberFactor and ColumnDepth, and in both cases it is converted by Unit2Twips. If no cell
' matches, it returns a small fixed value without converting it.
Option Explicit On
Option Infer On

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Data
Imports Cydalio.OLAP
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Function GetColumnWidth(ByRef MyLevel As Cydalio.Connectors.Olap.Level) As Integer
        ' Fallback width: 5 when every scanned cell is empty, and 9 once any non-empty cell is
        ' seen. Neither value passes through Unit2Twips.
        Dim iWid = 5

        For R = 0 To _pvtData.GetLength(0) - 1
            Dim C = 0
            ' Columns are bounded by the engine's column count, which may differ from the array's
            ' second dimension. The bounds check below keeps indexing inside _pvtData.
            Dim endC As Integer = _PivotEngine.ColumnCount - 1
            Do While C <= endC

                If _pvtData(R, C) IsNot Nothing Then
                    iWid = 9
                End If

                If Me.Formats IsNot Nothing Then

                    If R <= _pvtData.GetLength(0) - 1 AndAlso C <= _pvtData.GetLength(1) - 1 Then
                        ' Empty cells jump straight to the column increment at cont.
                        If _pvtData(R, C) Is Nothing Then GoTo cont
                        ' PivotMember cells count only in row 0, while ADOMD Member cells below
                        ' count in any row. Both use exact type comparison, so derived types do
                        ' not match.
                        If R = 0 AndAlso _pvtData(R, C).GetType Is GetType(PivotMember) Then
                            Dim Mbr = DirectCast(_pvtData(R, C), PivotMember)
                            If IsSameLevel(Mbr.Level, MyLevel) Then
                                ' The first match wins. The width is taken from row ColumnCount -
                                ' 1 of Formats at the matching column C.
                                Return Unit2Twips(Me.Formats(_PivotEngine.ColumnCount - 1, C))
                            End If
                        End If

                        If _pvtData(R, C).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            Dim Mbr As Microsoft.AnalysisServices.AdomdClient.Member = DirectCast(_pvtData(R, C), Microsoft.AnalysisServices.AdomdClient.Member)
                            If IsSameLevel(Mbr.LevelReference, MyLevel) Then
                                Return Unit2Twips(Me.Formats(_PivotEngine.ColumnCount - 1, C))
                            End If
                        End If
                    End If

                Else

                    If R <= _pvtData.GetLength(0) - 1 AndAlso C <= _pvtData.GetLength(1) - 1 Then
                        If _pvtData(R, C) Is Nothing Then GoTo cont
                        If R = 0 AndAlso _pvtData(R, C).GetType Is GetType(PivotMember) Then
                            Dim Mbr = DirectCast(_pvtData(R, C), PivotMember)
                            If IsSameLevel(Mbr.Level, MyLevel) Then
                                ' No formats are defined, so the width is computed instead. For
                                ' example, font size 8 × MemberFactor 2 × ColumnDepth 3 gives
                                ' Unit2Twips(48).
                                Return Unit2Twips(Me.GridPivot.Styles.Normal.Font.Size * _PivotEngine.MemberFactor * _PivotEngine.ColumnDepth)
                            End If
                        End If

                        If _pvtData(R, C).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            Dim Mbr As Microsoft.AnalysisServices.AdomdClient.Member = DirectCast(_pvtData(R, C), Microsoft.AnalysisServices.AdomdClient.Member)
                            If IsSameLevel(Mbr.LevelReference, MyLevel) Then
                                Return Unit2Twips(Me.GridPivot.Styles.Normal.Font.Size * _PivotEngine.MemberFactor * _PivotEngine.ColumnDepth)
                            End If
                        End If
                    End If
                End If
cont:
                C += 1
            Loop
        Next

        ' No cell of the requested level was found.
        Return iWid

    End Function

End Class
