' Handles cancelling the designer form and its keyboard shortcuts. The key handler sends Enter,
' Escape and F1 to the same methods the OK, Cancel and Help buttons use, so keys and clicks follow
' one path. Cancelling records its result in the shared mvarDialogOk field.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Common.ISuperToolTip
    Implements IDesignOlapReport
    Implements IPivotTableEvents
    Implements IQueryHistory
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

#Region " Private Variables "

#End Region



    ''' <summary>
    ''' Hides the form rather than closing it, so the instance stays available and mvarDialogOk can
    ''' still be read after cancelling.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        Me.Hide()
        mvarDialogOk = False

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub OlapReportBuilder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Only these three keys are handled; any other key is left unhandled. Each handler is
        ' called with a Nothing sender, which none of these handlers reads.
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter is ignored while OK is disabled, so the keyboard cannot get past the
                ' button's state. Escape and F1 always act.
                If Not Me.ButtonOK.Enabled Then Exit Sub
                Me.OnButtonOkClick(Nothing, EventArgs.Empty)

            Case Keys.Escape
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)

            Case Keys.F1
                Me.OnButtonHelpClick(Nothing, EventArgs.Empty)

        End Select

    End Sub



End Class
