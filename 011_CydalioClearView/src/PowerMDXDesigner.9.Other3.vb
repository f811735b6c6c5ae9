' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.9.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports Cydalio.ClearView.DataAccess
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Dialogs
Imports CydalioType = Cydalio.Common.Type
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Mdx.Linq
Imports Cydalio.ClearView.OLAP

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' The button's Tag picks the action. A MeasureGroups tag clears the three tabs and a
    ''' MeasureGroup tag fills them from that group. Both then mark the button through RibbonCheck.
    ''' The test compares exact types, so a Tag of any other type, a derived type included, does
    ''' nothing.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mgBtn As RibbonButton

        If MySender Is Nothing Then Exit Sub

        mgBtn = TryCast(MySender, RibbonButton)

        If mgBtn Is Nothing Then Exit Sub
        If mgBtn.Tag Is Nothing Then Exit Sub

        If mgBtn.Tag.GetType() Is GetType(MeasureGroups) Then

            ' Errors from clearing the tabs are swallowed, so RibbonCheck still runs.
            Try
                tabAbout.ClearContent()
                tabConfirm.ClearContent()
                tabResults.ClearContent()
            Catch ex As Exception
            End Try
            Me.RibbonBuilder.RibbonCheck(mgBtn)

        ElseIf mgBtn.Tag.GetType() Is GetType(MeasureGroup) Then

            Try
                tabAbout.FillContent(CType(mgBtn.Tag, MeasureGroup))
                tabConfirm.FillContent(CType(mgBtn.Tag, MeasureGroup))
                tabResults.FillContent(CType(mgBtn.Tag, MeasureGroup))
            Catch ex As Exception
            End Try
            Me.RibbonBuilder.RibbonCheck(mgBtn)

        End If

    End Sub

    ''' <summary>
    ''' The pivot query runs through the report builder before the form hides. An execution error is
    ''' swallowed, so the dialog still closes and mvarDialogOk still becomes True.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Not mvarPivotQuery Is Nothing Then
            Try

                OlapReportBuilder.OnExecute(mvarPivotQuery, True)

            Catch EX As Exception

            End Try
        End If

        Me.Hide()
        mvarDialogOk = True

    End Sub

    Private Sub PivotTableWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs)

        ' mvarIsShown makes the focus move to DesignGrid only on the first Shown event.
        If Not mvarIsShown Then
            mvarIsShown = True
            If Not Me.OlapReportBuilder Is Nothing Then
                Me.DesignGrid.Select()
            End If
        End If

    End Sub

End Class
