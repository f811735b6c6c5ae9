' Steps backwards and forwards through the PivotHistories list of saved query states, tracked by
' mvarCurrentHistoryIndex. Each move picks an entry, adopts its Index as the new position and,
' when its Tag is a ParserBuilder, reapplies it through UpdateParserBuilder. mvarHistoryOn is
' cleared around each restore, and ribbon button clicks are routed to the matching move.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.ucDesigner
Imports Cydalio.DBServer
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.PowerPanels.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Grids
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Declaration"

#End Region

#Region "Query Designer"

#End Region

#Region "PivotHistories"

    ''' <summary>
    ''' With mvarCurrentHistoryIndex at 3, this reads PivotHistories(1), two slots below the element
    ''' MoveNext would read. With fewer than two entries nothing happens.
    ''' </summary>
    Public Sub MovePrevious() Implements IQueryHistory.MovePrevious

        If PivotHistories.Count <= 1 Then Exit Sub

        ' Turns history recording off while a stored state is reapplied. Every early exit and the
        ' catch set it back to True, but a successful restore leaves it False.
        mvarHistoryOn = False

        Try
            Dim fHistory As PivotHistory = PivotHistories(mvarCurrentHistoryIndex - 2)

            If fHistory Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            If fHistory.Tag Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = fHistory.Index

            ' Only a ParserBuilder tag is reapplied; any other tag type still moves the current
            ' index without changing the query.
            If fHistory.Tag.GetType Is GetType(ParserBuilder) Then
                UpdateParserBuilder(CType(fHistory.Tag, ParserBuilder))
            End If

        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub

    ''' <summary>
    ''' Reads the element at mvarCurrentHistoryIndex itself, so with index 3 it takes
    ''' PivotHistories(3). An index past the end throws, and the catch restores mvarHistoryOn.
    ''' </summary>
    Public Sub MoveNext() Implements IQueryHistory.MoveNext

        If PivotHistories.Count <= 1 Then Exit Sub

        mvarHistoryOn = False

        Try
            Dim fHistory As PivotHistory = PivotHistories(mvarCurrentHistoryIndex)

            If fHistory Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            If fHistory.Tag Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = fHistory.Index

            If fHistory.Tag.GetType Is GetType(ParserBuilder) Then
                UpdateParserBuilder(CType(fHistory.Tag, ParserBuilder))
            End If

        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub


    ''' <summary>
    ''' Always jumps to the final list element, whatever the current index is.
    ''' </summary>
    Public Sub MoveLast() Implements IQueryHistory.MoveLast

        If PivotHistories.Count <= 1 Then Exit Sub

        mvarHistoryOn = False

        Try
            Dim fHistory As PivotHistory = PivotHistories(PivotHistories.Count - 1)

            If fHistory Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            If fHistory.Tag Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = fHistory.Index

            If fHistory.Tag.GetType Is GetType(ParserBuilder) Then
                UpdateParserBuilder(CType(fHistory.Tag, ParserBuilder))
            End If

        Catch ex As Exception
        End Try
    End Sub



    ''' <summary>
    ''' Matches the sender by reference against the four ribbon history buttons; any other sender
    ''' does nothing.
    ''' </summary>
    Private Sub OnHistoryClick(ByVal MySender As Object, ByVal e As EventArgs)

        Select Case True
            Case MySender Is RBHistoryPrevious
                MovePrevious()

            Case MySender Is RBHistoryNext
                MoveNext()

            Case MySender Is RBHistoryFirst
                MoveFirst()

            Case MySender Is RBHistoryLast
                MoveLast()
        End Select

    End Sub



#End Region


End Class
