' Sets or clears every check in column 2 of the range grid and copies those check states into the
' DistributionRange objects kept in row UserData. Each method raises mvarIsPreparingRangeGrid
' while it works and lowers it afterwards. The bulk methods lower it before calling CheckValues,
' which raises it again for its own pass.
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid

Partial Public Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements IColorSchema

#Region "Methods"

    Friend Sub OnRBCheckAll()

        Dim oOffset As Integer

        mvarIsPreparingRangeGrid = True

        Try

            ' Row 0 is skipped. If the grid holds only that row, the loop never runs.
            For oOffset = 1 To Me.GridRange.Rows.Count - 1
                Me.GridRange.SetData(oOffset, 2, True)
            Next

        Catch ex As Exception
        End Try

        ' This runs even when an exception was swallowed, so the flag never stays raised.
        mvarIsPreparingRangeGrid = False

        CheckValues()

    End Sub

    Friend Sub OnRBUncheckAll()

        Dim oOffset As Integer

        mvarIsPreparingRangeGrid = True

        Try

            For oOffset = 1 To Me.GridRange.Rows.Count - 1
                Me.GridRange.SetData(oOffset, 2, False)
            Next

        Catch ex As Exception
        End Try

        mvarIsPreparingRangeGrid = False

        CheckValues()

    End Sub

    ''' <summary>
    ''' Copies each row's check state in column 2 into its DistributionRange.IsSelected.
    ''' The grid is the source and the range object follows it.
    ''' </summary>
    Friend Sub CheckValues()

        Dim oOffset As Integer
        Dim oDistributionRange As DistributionRange
        Dim oIsRange As Boolean

        mvarIsPreparingRangeGrid = True

        Try

            For oOffset = 1 To Me.GridRange.Rows.Count - 1

                ' Only an exact DistributionRange type match counts. Rows with empty UserData or a
                ' derived type are skipped.
                oIsRange = Not Me.GridRange.Rows(oOffset).UserData Is Nothing AndAlso Me.GridRange.Rows(oOffset).UserData.GetType Is GetType(DistributionRange)

                If oIsRange Then
                    oDistributionRange = CType(Me.GridRange.Rows(oOffset).UserData, DistributionRange)
                    ' An unconvertible cell value throws, and the remaining rows are left
                    ' unsynced.
                    oDistributionRange.IsSelected = CBool(Me.GridRange(oOffset, 2))
                End If

            Next

        Catch ex As Exception
        End Try

        mvarIsPreparingRangeGrid = False

    End Sub

#End Region

End Class
