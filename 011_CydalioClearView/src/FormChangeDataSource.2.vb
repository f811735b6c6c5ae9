' Backs a ribbon dialog for changing a solution's data source, exposing the caller, the solution
' and whether the user confirmed. The find-connection button opens a data source selector over the
' solution's client, then stores the chosen source and shows it in the find boxes.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Security

Partial Public Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents TextBoxReplaceDatabase As HostTextBox
    Friend WithEvents TextBoxReplaceCube As HostTextBox

#Region "Declares"

#End Region
#Region "Constructors"



#End Region
#Region "Properties"

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Caller = mvarCaller
        End Get
    End Property



    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Solution() As Solution
        Get
            Solution = mvarSolution
        End Get
    End Property


#End Region
#Region "Methods"

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        ' The flag is cleared before closing so code reading DialogOk after the form closes sees a
        ' cancelled result.
        mvarDialogOk = False
        Me.Close()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub


    Private Sub OnButtonFindConnection(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFindConnection.Click

        Dim rDataSource As DataSource = Nothing
        ' Without a solution and its data source client, the button does nothing.
        If Me.Solution Is Nothing Then Exit Sub
        Dim rDataSourceClient As DataSourceClient = Me.Solution.DataSourceClient
        If rDataSourceClient Is Nothing Then Exit Sub

        ' Using disposes the selector after its modal run, with this form as owner.
        Using rDialogOpen As New Cydalio.Win.Connection.DialogSelectDataSource(rDataSourceClient, Me.Caller.ImageList32, "MSOLAP", Caller.ColorSchema, Me)
            rDialogOpen.ShowDialog()
            If rDialogOpen.DialogOk Then
                rDataSource = rDialogOpen.DataSource
            End If
        End Using
        ' A cancelled or empty selection leaves the stored find data source unchanged.
        If rDataSource Is Nothing Then
            Exit Sub
        End If
        mvarFindDataSource = rDataSource
        'Show the DataSource in the find boxes
        ShowFindDataSource(rDataSource)
    End Sub
#End Region
End Class
