' Runs the pivot table's current MDX query. When the query text differs from the selected text,
' the pivot data is first switched to the cube resolved from that text. With no parser builder, a
' plain query runs; otherwise the MDX result is loaded into PivotData with totals and count
' settings, then pumped. Errors are swallowed.
Imports System.Data.OleDb
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.Controls
Imports Cydalio.OLAP

Partial Public Class AdomdPivotTable

    Inherits PivotTable

    Protected Overridable Sub ExecuteAsPivot()
        mvarIsDisplayAvailable = False
        Try


            If Not String.IsNullOrEmpty(mvarMdxText) Then
                If (mvarMdxText <> mvarMdxTextSelected) Then
                    Dim UpdatedCube As Cydalio.Connectors.Olap.Cube
                    Try
                        ' If resolving the cube fails or yields Nothing, PivotData keeps its
                        ' current cube.
                        UpdatedCube = mvarSolution.Cube(mvarMdxText)
                        If (UpdatedCube IsNot Nothing) Then
                            PivotData.ChangeCube( _
                             UpdatedCube)

                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
            If mvarParserBuilder Is Nothing Then
                ExecuteQuery(ShowedMdxText, True)
                Exit Sub
            Else
                If PivotData IsNot Nothing Then
                    ' Any work already running on the pivot data is cancelled before the new query
                    ' starts.
                    PivotData.Cancel()
                End If
                PivotData.ExecuteMdx(ShowedMdxText, New Cydalio.Connectors.Olap.AdomdMDXResult(mvarSolution.Cube))
                PivotData.WithTotals = True
                PivotData.SetCountTotal(IsCountTotal)
                PivotData.SetCountSubTotal(IsCountSubTotal)

                PivotData.Pump()
                System.Threading.Thread.Sleep(200)

            End If
        Catch ex As Exception


        End Try
    End Sub


End Class
