' These handlers respond to pivot-table context-menu clicks by expanding the member stored in the
' clicked menu item's Tag. Each click copies the session parser into parserBuilder and finds the
' parser hierarchy for the member's hierarchy on the axis where the member sits. It then adds a
' new PivotMember to that hierarchy's function, rebuilds the MDX and runs it through ExecuteQuery.
' Because parserBuilder is re-cloned from sessionParser on every click, edits made to it by an
' earlier click are replaced.
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Event Procedures"

#Region "Expand Member Event Procedures"

    ''' <summary>
    ''' When MySender is Nothing, tvi is never assigned, so the member guard below exits. Only a
    ''' ToolStripMenuItem whose Tag holds an AdomdClient.Member leads to a query.
    ''' </summary>
    Private Sub ExpandMemberTopWithChildrenClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim myCube As Cube
        Dim tvi As ToolStripMenuItem
        Dim myMDX As String
        Dim parentAxis As PivotAxisIndex
        Dim dimMember As AdomdClient.Member
        Dim currFunction As ParserFunction
        Dim myHier As Hierarchy
        Dim currPosition As Integer
        Dim newExpandedPivotMember As PivotMember
        Dim fnCode As PredefinedMdxFunctions
        Dim myPar As ParserHierarchy

        ' Check the current cuurent function

        If MySender Is Nothing Then
            currFunction = GetParserFunction("TopCount")
        Else

            tvi = CType(MySender, ToolStripMenuItem)

            If TypeOf tvi.Tag Is AdomdClient.Member Then
                dimMember = CType(tvi.Tag, AdomdClient.Member)


                currFunction = GetParserFunction("TopCount")

            Else
                dimMember = Nothing
                currFunction = Nothing
            End If

        End If

        ' Ensure we are working with a member
        If tvi Is Nothing OrElse Not TypeOf tvi.Tag Is AdomdClient.Member Then
            Exit Sub
        End If

        dimMember = DirectCast(tvi.Tag, AdomdClient.Member)

        ' Cloning gives this click its own copy to edit, so changes go to parserBuilder and not to
        ' sessionParser.
        parserBuilder = sessionParser.Clone()

        If currFunction Is Nothing Then
            Exit Sub
        End If

        ' Get the function type

        fnCode = currFunction.FunctionCode

        myCube = DirectCast(Me.Cube, Cube)


        currPosition = currFunction.StartPosition + currFunction.DsrLength + 1

        ' Find the function hierarchy here 

        Dim currAxis = parserBuilder.CurrentAxis

        myHier = AdomdHelper.GetParentHeirarchy(myCube, dimMember)

        ' The lookup starts on the parser's current axis. The Select below replaces it when the
        ' member is on a table axis, and any other PivotAxisIndex keeps this result.
        myPar = parserBuilder.Axes(currAxis).GetHierarchy(myHier.UniqueName)

        parentAxis = GetTableAxisIndex(dimMember)

        ' Table axes map to parser axes in this order: a member on Columns is looked up in
        ' parserBuilder.Axes(1), and a member on Rows in Axes(0).
        Select Case parentAxis
            Case PivotAxisIndex.Columns
                myPar = parserBuilder.Axes(1).GetHierarchy(myHier.UniqueName)
            Case PivotAxisIndex.Rows
                myPar = parserBuilder.Axes(0).GetHierarchy(myHier.UniqueName)

        End Select

        ' The new member records its display name, unique name, table axis and the level that
        ' AdomdHelper resolves from the cube, so the parser can place it in the function.
        newExpandedPivotMember = New PivotMember(dimMember.Name, dimMember.UniqueName, parentAxis, AdomdHelper.GetParentLevel(myCube, dimMember))

        ' Once build add the new pivot member to the query

        parserBuilder.AddMemberToFunction(myPar, newExpandedPivotMember, True)

        myMDX = parserBuilder.BuildQuery()

        ' An empty query from BuildQuery means there is nothing to run, and the grid is left as it
        ' was.
        If myMDX = String.Empty Then
            Exit Sub
        End If

#If Not DEBUG Then
            ' In non-DEBUG builds any exception from ExecuteQuery is caught and ignored, while
            ' DEBUG builds let it propagate.
            Try
        ExecuteQuery(myMDX, False)
            Catch ex As Exception

            End Try
#Else
        ExecuteQuery(myMDX, False)
#End If


    End Sub

    ''' <summary>
    ''' Expand Member to parnet level (all) only one column at the time.
    ''' Example, Expand year to the first column.
    ''' Only expand year not product in the example below
    ''' year  / Product 
    '''      / Time Range 1 /Time Range2 
    ''' </summary>
    ''' <param name="MySender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExpandMemberWithChildrenClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim myCube As Cube
        Dim tvi As ToolStripMenuItem
        Dim myMDX As String
        Dim parentAxis As PivotAxisIndex
        Dim dimMember As AdomdClient.Member
        Dim currFunction As ParserFunction
        Dim myHier As Hierarchy
        Dim currPosition As Integer
        Dim newPivotMember As PivotMember
        Dim isNew As Boolean
        Dim fnCode As PredefinedMdxFunctions
        Dim myPar As ParserHierarchy

        ' Check the current cuurent function

        If MySender Is Nothing Then
            ' This handler follows the same steps as the TopCount handler but looks up the
            ' "Children" function instead.
            currFunction = GetParserFunction("Children")
        Else

            tvi = CType(MySender, ToolStripMenuItem)

            If TypeOf tvi.Tag Is AdomdClient.Member Then
                dimMember = CType(tvi.Tag, AdomdClient.Member)


                currFunction = GetParserFunction("Children")

            Else
                dimMember = Nothing
                currFunction = Nothing
            End If

        End If

        ' Ensure we are working with a member
        If tvi Is Nothing OrElse Not TypeOf tvi.Tag Is AdomdClient.Member Then
            Exit Sub
        End If

        dimMember = DirectCast(tvi.Tag, AdomdClient.Member)

        ' The same clone-before-edit step applies here, so each click starts from the session
        ' parser's state.
        parserBuilder = sessionParser.Clone()

        If currFunction Is Nothing Then
            Exit Sub
        End If

        ' Get the function type

        fnCode = currFunction.FunctionCode

        myCube = DirectCast(Me.Cube, Cube)


        currPosition = currFunction.StartPosition + currFunction.DsrLength + 1

        ' Find the function hierarchy here 

        Dim currAxis = parserBuilder.CurrentAxis

        myHier = AdomdHelper.GetParentHeirarchy(myCube, dimMember)

        myPar = parserBuilder.Axes(currAxis).GetHierarchy(myHier.UniqueName)

        parentAxis = GetTableAxisIndex(dimMember)

        ' This uses the same table-to-parser axis mapping as above: Columns goes to Axes(1) and
        ' Rows to Axes(0).
        Select Case parentAxis
            Case PivotAxisIndex.Columns
                myPar = parserBuilder.Axes(1).GetHierarchy(myHier.UniqueName)
            Case PivotAxisIndex.Rows
                myPar = parserBuilder.Axes(0).GetHierarchy(myHier.UniqueName)

        End Select


        newPivotMember = New PivotMember(dimMember.Name, dimMember.UniqueName, parentAxis, AdomdHelper.GetParentLevel(myCube, dimMember))

        ' Once build add the new pivot member to the query

        parserBuilder.AddMemberToFunction(myPar, newPivotMember, isNew)

        myMDX = parserBuilder.BuildQuery()

        If myMDX = String.Empty Then
            Exit Sub
        End If

        ' Unlike the TopCount handler, this call is not wrapped in a Try in any build, so
        ' exceptions from ExecuteQuery reach the menu-click caller.
        ExecuteQuery(myMDX, False)

    End Sub


#End Region

#End Region

End Class
