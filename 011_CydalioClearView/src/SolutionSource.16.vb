' Provides two interactive builders that the tree control uses to create new data objects. Both
' pick a solution (the current document's, else the client's first), ask the user for a data
' source through a selection dialog, then open a design dialog built on that source. The SQL path
' returns a query object from editor text, and the rank path returns an analysis object from a
' designer. Every cancelled dialog or missing prerequisite ends the call with Nothing.
Imports C1.Win.C1FlexGrid
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL

Partial Public Class SolutionSource
    Inherits TreeView
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense

#Region "Providers"

    ''' <summary>
    ''' Gets the query text from an editor dialog and wraps it with the chosen source; returns
    ''' Nothing if there is no solution, the source dialog is cancelled or the editor text is empty.
    ''' </summary>
    Friend Function GetSQLData() As Cydalio.Win.OLAP.SQLData
        Dim d As SQLData = Nothing
        If Me.SolutionClient Is Nothing Then Return Nothing
        If Me.SolutionClient.Solutions.Count = 0 Then Return Nothing

        Dim Solution As Solution = Nothing
        Dim document As IBaseDocument = Me.Caller.CurrentDocument
        If document IsNot Nothing AndAlso document.CurrentSolution IsNot Nothing Then
            Solution = document.CurrentSolution
        End If
        ' Falls back to the first solution, which exists because the count was checked above.
        If Solution Is Nothing Then
            Solution = Me.SolutionClient.Solutions(0)
        End If

        If Solution Is Nothing Then Return Nothing
        If Solution.DataSourceClient Is Nothing Then Return Nothing

        Dim dataSource As DataSource = Nothing
        ' The "MSSQL" argument filters which sources the dialog offers; the choice is read before
        ' Using disposes the dialog.
        Using dialog As New DialogSelectDataSource(Solution.DataSourceClient, Me.Caller.ImageList16, "MSSQL", Me.ColorSchema, Me)
            dialog.Font = Me.Font
            dialog.ShowDialog(Me)
            If dialog.DialogOk AndAlso dialog.DataSource IsNot Nothing Then
                dataSource = CType(dialog.DataSource, DataSource)
            End If
        End Using

        If dataSource Is Nothing Then Return Nothing

        Dim panel As IPowerPanel = Me.Caller
        If panel Is Nothing Then Return Nothing

        Dim text As String = String.Empty
        ' Nothing in this method assigns the caption, so the result always carries an empty one.
        Dim caption As String = String.Empty
        Using editor As New PowerSQLEditor(panel, dataSource)
            editor.ShowDialog(Me)
            If editor.DialogOk Then
                text = editor.MdxEditor.Text
            End If
        End Using

        ' A cancelled editor leaves the text empty, so cancelling here also returns Nothing.
        If String.IsNullOrEmpty(text) Then Return Nothing

        Dim sqlData As New SQLData
        sqlData.DataSource = dataSource
        sqlData.SQLText = text
        sqlData.Caption = caption
        d = sqlData

        Return d
    End Function

    ''' <summary>
    ''' Same solution and source selection as GetSQLData, but with the "MSOLAP" filter, followed by
    ''' the rank analysis designer.
    ''' </summary>
    Friend Function GetRankTrendData() As RSData
        Dim r As RSData = Nothing
        If Me.SolutionClient Is Nothing Then Return Nothing
        If Me.SolutionClient.Solutions.Count = 0 Then Return Nothing

        Dim solution As Solution = Nothing
        Dim document As Cydalio.Win.OLAP.Source.IBaseDocument = Me.Caller.CurrentDocument
        If document IsNot Nothing AndAlso document.CurrentSolution IsNot Nothing Then
            solution = document.CurrentSolution
        End If
        If solution Is Nothing Then
            solution = Me.SolutionClient.Solutions(0)
        End If

        If solution Is Nothing Then Return Nothing
        If solution.DataSourceClient Is Nothing Then Return Nothing

        Dim dataSource As DataSource = Nothing
        Using dialog As New DialogSelectDataSource(solution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
            dialog.Font = Me.Font
            dialog.ShowDialog(Me)
            If dialog.DialogOk AndAlso dialog.DataSource IsNot Nothing Then
                dataSource = CType(dialog.DataSource, DataSource)
            End If
        End Using

        If dataSource Is Nothing Then Return Nothing

        ' The designer opens only for a source whose cube has at least one measure; otherwise the
        ' call returns Nothing without showing it.
        Dim cubeList As Cydalio.Connectors.Olap.Cube = dataSource.Cube
        If cubeList Is Nothing Then Return Nothing
        If cubeList.Measures Is Nothing Then Return Nothing
        If cubeList.Measures.Count <= 0 Then Return Nothing

        Dim panel As IPowerPanel = Me.Caller
        If panel Is Nothing Then Return Nothing

        Dim data As RSData = Nothing
        Dim owner As IPowerPanel = Me.Caller
        Using f As New DialogDesignRankAnalysis(owner, dataSource)
            f.ShowDialog(Me)
            If f.DialogOk Then
                data = CType(f.RSData, RSData)
            End If
        End Using

        If data Is Nothing Then Return Nothing

        ' The value returned is what Clone yields when given the selected data source.
        data = data.Clone(dataSource)
        r = data

        Return r
    End Function

#End Region

End Class
