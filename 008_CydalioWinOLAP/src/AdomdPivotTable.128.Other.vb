' Helpers that move a pivot table between states. The current parameter values can be promoted to
' defaults. A new table can be built around a saved SmartTable, taking styles and properties from
' that table and charts from a source pivot. The table can also be rebound to another data
' source's cube, which clones the query builder against the new cube and re-executes its MDX.
Imports System.Text

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub ResetParameters()
        If Me.PivotParameters.Count <= 0 Then
            Exit Sub
        End If
        For Each pp As PivotParameter In Me.PivotParameters
            If Not String.IsNullOrEmpty(pp.Value) Then
                If Not String.Equals(pp.DefaultValue, pp.Value) Then
                    ' The current value becomes the new default, so the next substitution searches
                    ' for it. Empty values keep their old default.
                    pp.DefaultValue = pp.Value
                End If
            End If
        Next
    End Sub

    Public Overloads Shared Function CreateInstance(ByVal MySmartTable As SmartTable, _
                                    ByVal MySource As PivotTable) As PivotTable
        ' MySmartTable is dereferenced without a check, so it must not be Nothing; MySource may be
        ' Nothing.
        Dim smartclone As New AdomdPivotTable(MySmartTable.DataSource, _
                                              QueryUsageMode.AsItis)
        ' The saved table is assigned directly and used as it is, not copied.
        smartclone.mvarSmartTable = MySmartTable
        smartclone.SetProcessMode(QueryUsageMode.AsItis)

        ' Saved styles replace the clone's styles only when there are some. Properties below are
        ' added without clearing.
        If MySmartTable.PivotStyles.Count > 0 Then
            smartclone.Styles.Clear()
            For Each style As PivotStyle In MySmartTable.PivotStyles
                smartclone.Styles.Add(style.StyleName)
            Next
        End If

        If MySmartTable.PivotProperties.Count > 0 Then
            For Each prop As PivotProperty In MySmartTable.PivotProperties
                smartclone.PivotProperties.Add(prop.Value)
            Next
        End If

        ' Chart lists are replaced only when the source has some. Entries whose Chart is Nothing
        ' are skipped, so the clone can hold fewer charts than the source.
        If MySource IsNot Nothing Then
            If MySource.GraphBaseList.Count > 0 Then
                smartclone.Charts.Clear()
                For Each graph As PivotGraph In MySource.GraphBaseList
                    If graph.Chart IsNot Nothing Then
                        smartclone.Charts.Add(graph.Chart)
                    End If
                Next
            End If
            If MySource.Graph3DBaseList.Count > 0 Then
                smartclone.Charts3D.Clear()
                For Each graph3D As PivotGraph3D In MySource.Graph3DBaseList
                    If graph3D.Chart IsNot Nothing Then
                        smartclone.Charts3D.Add(graph3D.Chart)
                    End If
                Next
            End If
        End If

        ' The display is refreshed only after styles, properties and charts are in place.
        smartclone.RefreshDisplay()

        Return smartclone
    End Function
    ''' <summary>
    ''' Returns silently when the data source, its cube or the parser builder is missing. Any
    ''' exception is swallowed.
    ''' </summary>
    Public Overrides Sub ChangeDataSource(ByVal MyDataSource As DataSource)
        Try
            Dim check As Boolean = MyDataSource Is Nothing
            If check Then
                Exit Sub
            End If

            check = MyDataSource.Cube Is Nothing

            If check Then
                Exit Sub
            End If

            check = mvarParserBuilder Is Nothing
            If check Then
                Exit Sub
            End If

            ' The builder is cloned against the new cube first. State changes only if that clone
            ' yields MDX.
            Dim vpb As ParserBuilder = mvarParserBuilder.Clone(MyDataSource.Cube, True)
            Dim str As String = vpb.MDX

            check = Not String.IsNullOrEmpty(str)

            If check Then
                ' Cleared before any state is swapped, and this method does not set it back.
                mvarIsDisplayAvailable = False
                Try
                    mvarDataSource = MyDataSource
                    ' The stored builder is a further clone of the cube-bound clone.
                    mvarParserBuilder = vpb.Clone(True)

                    If Me.PivotData IsNot Nothing Then
                        Me.PivotData.ChangeCube(mvarDataSource.Cube)
                    End If

                    ' The old query is closed before it is replaced.
                    If Query IsNot Nothing Then
                        ' If Execute or a later step throws, the data source and builder have
                        ' already been replaced and the error is swallowed.
                        Query.Close()
                    End If

                    Query = New AdomdMDXResult(MyDataSource.Cube)
                    Query.MDX = str
                    Query.UseCache = False
                    Query.FormatValues = True
                    Query.IncludeMembers = True
                    Query.IncludeCells = True
                    Query.Execute()

                    ' Blocks the calling thread for 200 ms after the query runs.
                    System.Threading.Thread.Sleep(200)
                Catch ex As Exception
                End Try
            End If
        Catch ex1 As Exception
        End Try
    End Sub


End Class
