' Shows a dialog for editing the current value of a StaticCell in a numeric box, with its default
' value shown beside it. The constructor stores the cell and measure, then fills the boxes. OK
' writes the edited number back to the cell's CV, converted according to its DT, and Cancel leaves
' the cell untouched. Both buttons only hide the form, so the caller can still read DialogOK and
' StaticCell afterwards.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Public Class FormSnapShotCell
    Inherits C1RibbonForm

    Private mvarStaticCell As StaticCell
    ''' <summary>
    ''' Stays False until OK is clicked, so a form hidden any other way reads as cancelled.
    ''' </summary>
    Private mvarDialogOK As Boolean
    ''' <summary>
    ''' Only stored and exposed through PivotMeasure; nothing in this form reads it.
    ''' </summary>
    Private mvarPivotMeasure As PivotMeasure

    Public Sub New(ByRef MyStaticCell As StaticCell, ByVal MyPivotMeasure As PivotMeasure)
        MyBase.New()

        InitializeComponent()
        Me.mvarStaticCell = MyStaticCell
        Me.mvarPivotMeasure = MyPivotMeasure
        InitialiseControls()
    End Sub

    Public ReadOnly Property StaticCell() As StaticCell
        Get
            StaticCell = Me.mvarStaticCell
        End Get
    End Property
    Public ReadOnly Property PivotMeasure() As PivotMeasure
        Get
            PivotMeasure = Me.mvarPivotMeasure
        End Get
    End Property
    Public ReadOnly Property DialogOK() As Boolean
        Get
            DialogOK = Me.mvarDialogOK
        End Get
    End Property

    Private Sub InitialiseControls()
        If Me.mvarStaticCell Is Nothing Then Exit Sub
        Try
            ' The limits are widened before any value is assigned, so a stored value is not
            ' rejected by the boxes' designer ranges.
            Me.NBDefaultValue.Minimum = Decimal.MinValue
            Me.NBDefaultValue.Maximum = Decimal.MaxValue
            Me.NBCurrentValue.Minimum = Decimal.MinValue
            Me.NBCurrentValue.Maximum = Decimal.MaxValue
            With Me.mvarStaticCell
                If .VA IsNot Nothing Then Me.NBDefaultValue.Value = CDec(.VA)
                ' CV falls back to VA when it is Nothing, so with VA = 5 and CV Nothing both boxes
                ' show 5.
                If .CV IsNot Nothing Then
                    Me.NBCurrentValue.Value = CDec(.CV)
                Else
                    If .VA IsNot Nothing Then Me.NBCurrentValue.Value = CDec(.VA)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            If Not Me.NBCurrentValue.ValueIsNull Then
                With Me.mvarStaticCell
                    ' Select Case True tests each Case in order and the first true one wins. Int16
                    ' is stored through CInt and UInt16 through CUInt. With DT Int32, 3.6 becomes
                    ' 4.
                    Select Case True
                        Case .DT = DbType.Boolean
                            .CV = CBool(Me.NBCurrentValue.Value)
                        Case .DT = DbType.String
                            .CV = CStr(Me.NBCurrentValue.Value)
                        Case .DT = DbType.Double
                            .CV = CDbl(Me.NBCurrentValue.Value)
                        Case .DT = DbType.Decimal
                            .CV = Me.NBCurrentValue.Value
                        Case .DT = DbType.Single
                            .CV = CSng(Me.NBCurrentValue.Value)
                        Case .DT = DbType.Int16
                            .CV = CInt(Me.NBCurrentValue.Value)
                        Case .DT = DbType.Int32
                            .CV = CInt(Me.NBCurrentValue.Value)
                        Case .DT = DbType.Int64
                            .CV = CLng(Me.NBCurrentValue.Value)
                        Case .DT = DbType.UInt16
                            .CV = CUInt(Me.NBCurrentValue.Value)
                        Case .DT = DbType.UInt32
                            .CV = CUInt(Me.NBCurrentValue.Value)
                        Case .DT = DbType.UInt64
                            .CV = CULng(Me.NBCurrentValue.Value)
                        Case .DT = DbType.Byte
                            .CV = CByte(Me.NBCurrentValue.Value)
                        Case .DT = DbType.SByte
                            .CV = CSByte(Me.NBCurrentValue.Value)
                        ' Any DT not listed is stored as a Double when the value is numeric.
                        Case Else
                            If IsNumeric(Me.NBCurrentValue.Value) Then .CV = CDbl(Me.NBCurrentValue.Value)
                    End Select
                End With
            End If
        Catch ex As Exception
        End Try
        ' This is reached even when a conversion above throws, in which case CV keeps its earlier
        ' value.
        Me.mvarDialogOK = True
        Me.Hide()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOK = False
        Me.Hide()
    End Sub
End Class
