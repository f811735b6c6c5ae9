' Partial form code that ends the parameter dialog and reports its outcome. Cancel clears DialogOk
' and closes, while OK runs SaveControlState first, stays open if that returns False, otherwise
' adds a new parameter to the query unless editing, sets DialogOk and closes. Callers read
' DialogOk and Query once the form has closed.
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Source
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Source
Imports Cydalio.Win.Controls.Source.Components.Source
Imports Cydalio.Win.Controls.Source.Source
Imports Cydalio.Win.OLAP.Source.Components.Source
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports Cydalio.Win.OLAP.Interface

Namespace Win.OLAP.Source
	Partial Public Class DialogParameter
		Inherits C1.Win.C1Ribbon.C1RibbonForm

		Implements IColorSchema

		''' <summary>
		''' Querry doing the parameter setup
		''' </summary>
		Public ReadOnly Property Query As IQuery
			Get
				Return mvarQuery
			End Get
		End Property

		Public ReadOnly Property DialogOk As Boolean
			Get
				Return mvarDialogOk
			End Get
		End Property


		Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

			mvarDialogOk = False

			Me.Close()

		End Sub


		Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs)
		End Sub

		Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

			Dim MyValue As Boolean

			MyValue = SaveControlState()

			' A failed save leaves the dialog open with DialogOk unchanged, so nothing is added.
			If Not MyValue Then
				Exit Sub

			End If

			' Only a non-null parameter outside edit mode is appended; CType throws if
			' PivotParameters is not a List(Of PivotParameter).
			If Not mvarPivotParameter Is Nothing AndAlso Not mvarEdit Then
				CType(Query.PivotParameters, List(Of PivotParameter)).Add(mvarPivotParameter)

			End If

			mvarDialogOk = True

			Me.Close()

		End Sub



	End Class


End Namespace
