' Exposes the results of a parallel-period dialog through read-only properties, and handles its OK
' and Cancel buttons, which record in a flag whether the user confirmed and then close the form.
Option Explicit On
Option Strict Off

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    '--- parameters
    '--- in/outs
    '--- outputs

    Public ReadOnly Property UseGenerate() As Boolean
        Get
            Return chkUseGenerate.Checked
        End Get
    End Property

    Public ReadOnly Property IsPTDDefined() As Boolean
        Get
            Return mvarIsPTDDefined
        End Get
    End Property

    Public ReadOnly Property CVParallelPeriods() As CVParallelPeriods
        Get
            ' The instance is created on first read, so a caller that reads this before any save
            ' gets a new object rather than Nothing.
            If mvarCPParallelPeriods Is Nothing Then
                mvarCPParallelPeriods = New CVParallelPeriods
            End If
            Return mvarCPParallelPeriods
        End Get
    End Property
    ''' <summary>
    ''' The OK handler sets this to True and the Cancel handler sets it to False.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

#Region "Command Button Events"

    Private Sub OnButtonCancelClick(MySender As Object, e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Close()
    End Sub

    Private Sub OnButtonHelpClick(MySender As Object, e As EventArgs)

    End Sub

    Private Sub OnButtonOkClick(MySender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Saving runs before the flag is set and the form closes, so if SaveParallelPeriod throws,
        ' DialogOk keeps its earlier value and the dialog stays open.
        SaveParallelPeriod()
        mvarDialogOk = True
        Me.Close()
    End Sub

#End Region

End Class
End Namespace
