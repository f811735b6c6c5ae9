' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.vb.

Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports SourceConstants = Cydalio.Win.OLAP.Source.ApplicationObjects.Constants

Partial Public Class SolutionSource

    ''' <summary>
    ''' Draw Selected Node in Grey
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub PaintSelectedNode()

        If Not mvarSelectedNode Is Nothing Then
            Dim HasFocus As Boolean = Me.Focused
            ' Without focus, the highlight matches the scheme colour. With focus, it turns
            ' grey. Nothing is painted until mvarSelectedNode is set.
            If Not HasFocus Then
                mvarSelectedNode.BackColor = Constants.GetColorSchema(ColorSchema(Me))
            Else
                mvarSelectedNode.BackColor = Color.Gray
            End If
        End If

    End Sub

    Private Sub InitialiseSolutions()
        Dim mySolution As Solution
        Dim NewNode As TreeNode

        ' Clearing first means a repeat call rebuilds the tree instead of adding duplicate
        ' nodes.
        Nodes.Clear()

        If Not mvarSolutionClient.Solutions Is Nothing Then
            Dim myEnum As System.Collections.Generic.List(Of Solution).Enumerator
            ' The Nothing check covers only null. The cast throws InvalidCastException if
            ' SolutionList is not a List(Of Solution).
            myEnum = CType(mvarSolutionClient.Solutions, System.Collections.Generic.List(Of Solution)).GetEnumerator

            ' Small lists open expanded. For example, 2 solutions are expanded and 3 stay
            ' collapsed. An empty list adds no nodes.
            Dim ExpandDefault As Boolean = (mvarSolutionClient.Solutions.Count <= 2)

            Do While myEnum.MoveNext

                mySolution = CType(myEnum.Current, Solution)

                NewNode = Nodes.Add(mySolution.Key)

                Call SetupSolutionObjectHandler(mySolution, NewNode)

                NewNode.ToolTipText = mySolution.Full_Name

                If ExpandDefault Then
                    NewNode.ExpandAll()
                End If

                NewNode.StateImageIndex = 23

                If ExpandDefault Then
                    NewNode.SelectedImageIndex = 23
                End If

            Loop

        End If

    End Sub

End Class
