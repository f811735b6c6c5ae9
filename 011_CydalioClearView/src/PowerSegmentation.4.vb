Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Connectors.Olap

Partial Public Class PowerSegmentation
	Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "  |  Implements  |"

	Implements ISegmentationControlEvents
	Implements Cydalio.Common.ISuperToolTip
	Implements Cydalio.ClearView.IDesignOlapReport
	Implements Cydalio.ClearView.IStatusBar
	Implements Cydalio.Common.ILocalization
	Implements Cydalio.Common.ILicense
	Implements Cydalio.Common.IImageList
	Implements Cydalio.Common.IColorSchema

#End Region

#Region "  |  Properties  |"

#End Region

#Region "  |  Get Methods  |"

	''' <summary>
	''' Gets a parser function on the cube.
	''' </summary>
	''' <returns>Function</returns>
	''' <remarks>Used by scripts to call custom functions</remarks>
	Public Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As Cydalio.OlapParser.ParserFunction Implements IDesignOlapReport.GetParserFunction
		' Returns Nothing when the dialog is not confirmed. An empty name opens the dialog with no
		' function named, and the dialog is disposed on every path.
		Dim MyDialog As Cydalio.Win.OLAP.Source.FormFunctions
		Dim MyFunction As Cydalio.OlapParser.ParserFunction

		MyFunction = Nothing
		MyDialog = New Cydalio.Win.OLAP.Source.FormFunctions(Me.Cube, Me.ColorSchema, Nothing, MyFunctionName, "", "")
		Using MyDialog
			MyDialog.ShowDialog(Me)
			If MyDialog.DialogOk Then
				MyFunction = MyDialog.ParserFunction
			End If
		End Using

		Return MyFunction
	End Function

	''' <summary>
	''' Edits a parser function from the cube.
	''' </summary>
	''' <param name="MyParserFunction"></param>
	''' <returns>Function</returns>
	''' <remarks>Used by scripts to edit a function on the cube</remarks>
	Public Function EditParserFunction(ByVal MyParserFunction As Cydalio.OlapParser.ParserFunction) As Cydalio.OlapParser.ParserFunction Implements IDesignOlapReport.EditParserFunction
		Dim myDialog As Cydalio.Win.OLAP.Source.FormFunctions
		Dim MyFunction As Cydalio.OlapParser.ParserFunction

		MyFunction = Nothing
		' Opens the dialog on the given function. The result is Nothing unless the user confirms.
		myDialog = New Cydalio.Win.OLAP.Source.FormFunctions(Me.Cube, MyParserFunction, Me.ColorSchema)
		Using myDialog
			myDialog.ShowDialog(Me)
			If myDialog.DialogOk Then
				MyFunction = myDialog.ParserFunction
			End If
		End Using

		Return MyFunction
	End Function


	''' <summary>
	''' Gets the cube parser builder.
	''' </summary>
	''' <returns>Parser Builder object</returns>
	''' <remarks></remarks>
	Public Function GetParserBuilder() As Cydalio.OlapParser.ParserBuilder Implements IDesignOlapReport.GetParserBuilder
		Return Me.ParserBuilder
	End Function

	''' <summary>
	''' Edits the cube parser builder.
	''' </summary>
	''' <param name="MyParserBuilder"></param>
	''' <returns>Parser builder object</returns>
	''' <remarks></remarks>
	Public Function EditParserBuilder(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder) As Cydalio.OlapParser.ParserBuilder Implements IDesignOlapReport.EditParserBuilder
		Return Nothing
	End Function

#End Region

#Region "  |  Initialise Methods  |"


#End Region

#Region "  |  Events  |"


	Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

		' The form is hidden rather than closed, so the caller can still read the result
		' afterwards.
		Me.Hide()
		Me.mvarDialogOk = True

	End Sub

	Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

		Me.Hide()
		Me.mvarDialogOk = False

	End Sub

	Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

	End Sub

#End Region

End Class
