' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DialogLinkedParameters.3.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Partial Public Class DialogLinkedParameters

	''' <summary>
	''' Returns at the first item with an exact PivotParameter tag of that Name; an empty list gives
	''' False.
	''' </summary>
	Private Function CheckItemExists(ByVal MyId As String) As Boolean

        Dim mvarReturn As Boolean
		Dim mvarListViewItem As ListViewItem

		If lvList.Items.Count > 0 Then

			For Each mvarListViewItem In lvList.Items

				If mvarListViewItem.Tag IsNot Nothing AndAlso mvarListViewItem.Tag.GetType Is GetType(PivotParameter) Then

					If CType(mvarListViewItem.Tag, PivotParameter).Name = MyId Then
						mvarReturn = True
						Return mvarReturn
					End If

				End If

			Next

		End If

		mvarReturn = False
        Return mvarReturn

    End Function

End Class
