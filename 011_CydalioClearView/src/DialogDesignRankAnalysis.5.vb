' Lets a rank-analysis design dialog hand function editing off to a separate modal functions
' window, and gives keyboard shortcuts for its buttons. The function methods pass the dialog's
' cube and color schema into that window, show it over this dialog, and return its result only
' when the window reports confirmation. The keyboard handler sends Return, Escape and F1 to the
' same handlers the buttons use. The Cancel handler records the outcome in the shared mvarDialogOk
' flag.
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Rank
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class DialogDesignRankAnalysis
       Inherits C1.Win.C1Ribbon.C1RibbonForm
       Implements IDesignOlapReport

#Region "Public Methods"
       ''' <summary>
       ''' An empty MyFunctionName opens the window for a new function. The picked function is
       ''' returned only when DialogOk is set, otherwise Nothing. The Finally block disposes the
       ''' window even if showing it throws.
       ''' </summary>
       Public Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As ParserFunction Implements IDesignOlapReport.GetParserFunction
           Dim MyFunctionsWindow As FormFunctions
           Dim MyFunction As ParserFunction

           Try
               MyFunctionsWindow = New FormFunctions(Me.mvarCube, Me.ColorSchema, Nothing, MyFunctionName, "", "")
               MyFunctionsWindow.ShowDialog(Me)

               If MyFunctionsWindow.DialogOk Then
                   MyFunction = MyFunctionsWindow.ParserFunction
               Else
                   MyFunction = Nothing
               End If
           Finally
               If Not MyFunctionsWindow Is Nothing Then MyFunctionsWindow.Dispose()
           End Try

           Return MyFunction
       End Function
	''' <summary>
	''' A Nothing input returns Nothing without opening any window. Otherwise the window opens
	''' preloaded with the given function, and either its edited result or Nothing on cancel is
	''' returned.
	''' </summary>
	Public Function EditParserFunction(ByVal MyParserFunction As ParserFunction) As ParserFunction Implements IDesignOlapReport.EditParserFunction
		Dim MyFunctionsWindow As FormFunctions
		Dim MyFunction As ParserFunction

		Try
			If MyParserFunction Is Nothing Then
				MyFunction = Nothing
               Else
                   MyFunctionsWindow = New FormFunctions(Me.mvarCube, MyParserFunction, Me.ColorSchema)
                   MyFunctionsWindow.ShowDialog(Me)

                   If MyFunctionsWindow.DialogOk Then
                       MyFunction = MyFunctionsWindow.ParserFunction
                   Else
                       MyFunction = Nothing
                   End If
               End If
		Finally
			If Not MyFunctionsWindow Is Nothing Then MyFunctionsWindow.Dispose()
		End Try

		Return MyFunction
	End Function
	''' <summary>
	''' Always returns Nothing, so callers must handle a missing builder.
	''' </summary>
	Public Function GetParserBuilder() As Cydalio.OlapParser.ParserBuilder Implements IDesignOlapReport.GetParserBuilder
		Return Nothing
	End Function
	''' <summary>
	''' Ignores its argument and always returns Nothing.
	''' </summary>
	Public Function EditParserBuilder(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder) As Cydalio.OlapParser.ParserBuilder Implements IDesignOlapReport.EditParserBuilder
		Return Nothing
	End Function

#End Region

#Region "Protected Methods"

       Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
       End Sub
       ''' <summary>
       ''' Closes the dialog and leaves mvarDialogOk False, so callers see it as not confirmed.
       ''' </summary>
       Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
           Me.Close()
           Me.mvarDialogOk = False
       End Sub
       ''' <summary>
       ''' Every matched key runs one handler and exits, so a key press never triggers more than one
       ''' action.
       ''' </summary>
       Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
           Dim nKeyChar As System.Windows.Forms.Keys
           Dim bSpacePressed As Boolean
           Dim bF1Pressed As Boolean

           nKeyChar = e.KeyCode
           bSpacePressed = (nKeyChar = System.Windows.Forms.Keys.Return)
           If bSpacePressed = True Then
               ' If OK is disabled, Return does nothing, so the keyboard cannot get past a
               ' disabled OK button.
               bF1Pressed = Not Me.ButtonOk.Enabled
               If bF1Pressed = True Then
                   Exit Sub
               End If
               Me.OnButtonOkClick(Nothing, System.EventArgs.Empty)
               Exit Sub
           End If

           bF1Pressed = (nKeyChar = System.Windows.Forms.Keys.Escape)

           If bF1Pressed = True Then
               Me.OnButtonCancelClick(Nothing, System.EventArgs.Empty)
               Exit Sub
           End If

           bF1Pressed = (nKeyChar = System.Windows.Forms.Keys.F1)
           If bF1Pressed = True Then
               Me.OnButtonHelpClick(Nothing, System.EventArgs.Empty)
               Exit Sub
           End If

       End Sub

#End Region


#Region "Private Methods"


#End Region

   End Class
