Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogParameter
    Inherits C1RibbonForm
    Implements IColorSchema

#Region "Events management"
    Private Sub txtPrompt_TextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ButtonStatusChanged()
    End Sub

    Private Sub txtDefaultValue_TextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myDefaultValue As String
        Dim myQuery As Cube
        Dim myBreakLevel As Integer
        Dim myAllowed As Boolean
        Dim myIsQuery As Boolean

        myDefaultValue = Me.txtDefaultValue.Text
        ' Subtracting 3 maps break levels 3 and 5 to cases 0 and 2. Only these match the default
        ' value; level 4 (case 1) does nothing.
        myBreakLevel = CType(mvarQuery.BreakLevel, Integer) - 3
        Select Case myBreakLevel
            Case 0, 2
                myQuery = Nothing
                myIsQuery = (mvarQuery.Connection IsNot Nothing)
                If myIsQuery Then
                    myQuery = CType(mvarQuery.Connection.Cube, Cube)
                End If
                ' A connection and a cube are both required; without either, the item type is left
                ' unchanged.
                myIsQuery = (myQuery IsNot Nothing)
                If myIsQuery Then
                    ' The suffix test ignores case. A value ending in neither keyword keeps the
                    ' current item type.
                    myAllowed = (UCase(Strings.Right(myDefaultValue, Len("MEMBERS"))) = "MEMBERS")
                    If myAllowed Then
                        Me.cmbItemType.SelectedIndex = 8
                    End If
                    myAllowed = (UCase(Strings.Right(myDefaultValue, Len("CHILDREN"))) = "CHILDREN")
                    If myAllowed Then
                        Me.cmbItemType.SelectedIndex = 10
                    End If
                End If
            Case 1
        End Select
        ' Runs for every break level, so button state follows each edit.
        ButtonStatusChanged()
    End Sub
#End Region

#Region "Source parameter management"
    Private Sub OnPVSAvailable_ButtonStatusChanged()
        ButtonStatusChanged()
    End Sub

    ''' <summary>
    ''' Both value-source panels forward new data sources to the caller through the same event.
    ''' </summary>
    Private Sub OnPVSAvailable_NewDataSource(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)
        RaiseEvent OnNewDataSource(MyDataSource, MyDataSourceType)
    End Sub

    Private Sub OnPVSDefault_ButtonStatusChanged()
        ButtonStatusChanged()
    End Sub

    Private Sub OnPVSDefault_NewDataSource(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)
        RaiseEvent OnNewDataSource(MyDataSource, MyDataSourceType)
    End Sub
#End Region
End Class
End Namespace
