' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Printing.VisualBasic
Imports C1.Win.C1Chart

Imports C1.Win.C1Input

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports System.Drawing
Imports C1.C1Excel
Imports Cydalio.OlapServer
Imports Cydalio.OlapParser
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, _
                ISegmentationControlEvents, _
                IDistributionAnalysisEvents, _
                IPivotTableEvents, _
                IColorSchema, _
                ILocalization, _
                ISuperToolTip, _
                IImageList
#Region "Column Control"


    ''' <summary>
    ''' Handles a ribbon button click by passing the Tag of the clicked button to the pivot table as
    ''' a ModifyColumnAxisFunction operation; PerformOperation does the actual change.
    ''' </summary>
    Private Sub OnEditColumnAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)

        If Not MySender Is Nothing Then
            ' This is an exact type match, so a sender that derives from CVRibbonButton, or is any
            ' other control, is ignored silently.
            If MySender.GetType Is GetType(CVRibbonButton) Then

                Dim menu As CVRibbonButton = CType(MySender, CVRibbonButton)
                If (Not menu.Tag Is Nothing) Then
                    ' The Tag must be exactly a ParserFunction; a missing Tag or one of another
                    ' type leaves the table unchanged.
                    If menu.Tag.GetType Is GetType(ParserFunction) Then

                        ' When no pivot table is loaded, the click has no effect.
                        If (Not Me.PivotTable Is Nothing) Then
                            Me.PivotTable.PerformOperation(PivotTableOperations.ModifyColumnAxisFunction, CType(menu.Tag, String))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same chain of guards as OnEditColumnAxisFunction and differs only in the operation
    ''' it requests, RemoveColumnAxisFunction.
    ''' </summary>
    Private Sub OnRemoveColumnAxisFunction(ByVal MySender As Object, ByVal e As EventArgs)

        If Not MySender Is Nothing Then
            If MySender.GetType Is GetType(CVRibbonButton) Then

                Dim menu As CVRibbonButton = CType(MySender, CVRibbonButton)
                If (Not menu.Tag Is Nothing) Then
                    If menu.Tag.GetType Is GetType(ParserFunction) Then

                        If (Not Me.PivotTable Is Nothing) Then
                            Me.PivotTable.PerformOperation(PivotTableOperations.RemoveColumnAxisFunction, CType(menu.Tag, String))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class
