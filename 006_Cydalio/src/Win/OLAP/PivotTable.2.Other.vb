' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports CM = Cydalio.Common
Imports CMC = Cydalio.Common.Constants
Imports CS = Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports CW = Cydalio.Win.Controls
Imports System.Drawing.Printing
Imports XLW = Cydalio.Win.OLAP.Source
Imports CSE = Cydalio.Solutions.Enumerations
Imports Cydalio.Solutions
Imports COD = Cydalio.Olap.Data
Imports COC = Cydalio.OlapServer.Classes
Imports CDC = Cydalio.DBServer.Classes

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.2.vb: ChangeValue as first written, for another parameter dialog (a ChangeEditor on the parameter,
' a dialog built on the data source with Load, Save and SelectedValue) that exists nowhere in this program;
' PivotTable.Gaps.vb opens DialogParameterCurrentValue as it stands.

        ''' <summary>
        ''' Only parameters whose ChangeEditor is New open the dialog. Every other editor returns
        ''' False and leaves the parameter untouched.
        ''' </summary>
        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements CS.IQueryPivot.ChangeValue, CS.IQuery.ChangeValue

            If MyPivotParameter Is Nothing Then
                Return False
            End If

            Select Case MyPivotParameter.ChangeEditor
                Case PivotParameterAvailableEnum.[New]
                    Dim MyValue As XLW.DialogParameterCurrentValue
                    Dim MySaved As Boolean

                    MyValue = New XLW.DialogParameterCurrentValue(MyPivotParameter, Me.QueryDataSource)

                    ' Finally disposes the dialog on every path, including the early Return False
                    ' and exceptions from Load or ShowDialog.
                    Try
                        MyValue.Font = Me.Font
                        MyValue.Load()
                        MyValue.ShowDialog(Me)

                        ' The result depends on Save, not on how the dialog was closed. Value
                        ' changes only when Save reports True.
                        MySaved = MyValue.Save
                        If Not MySaved Then
                            Return False

                        Else
                            MyPivotParameter.Value = MyValue.SelectedValue

                            Return True
                        End If
                    Finally
                        If MyValue IsNot Nothing Then MyValue.Dispose()
                    End Try

                Case Else
                    Return False

            End Select
        End Function

End Class
End Namespace
