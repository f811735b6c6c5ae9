' Lets the user pick an OLAP data source from a solution and write a query against it, returning
' either pivot data built from an MDX query or DAX data. Both methods follow the same path. They
' take the solution from the caller's current document, or else the first solution of
' SolutionClient. Next they show a data source dialog, check the chosen source's cube, and open a
' query editor. Any missing object, cancelled dialog or empty query makes the method return
' Nothing instead of raising an error.
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Definition
Imports Cydalio.ClearView.Common
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.ClearView.Editor
Imports Cydalio.Olap.Client
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.ClearView.ColumnEditor
Imports C1.C1Report
Imports C1.C1Report.Design
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports System.ComponentModel
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Constants
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Parser
Imports C1.C1Excel
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.CSharp

Partial Public Class SolutionSource
    Inherits TreeView
    Implements ISuperToolTip, IColorSchema, ILicense

#Region " Creation, Delete and Setup "

    ''' <summary>
    ''' Kept from being inlined by the JIT. It returns Nothing unless the user picks a data source
    ''' and confirms a non-empty MDX query in the editor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Function GetPivotData() As Cydalio.Olap.Data.PivotData
        Dim source As IBaseDocument = Nothing
        Dim solutionDS As Cydalio.Solutions.DataSource = Nothing
        Dim solution As Cydalio.Solutions.Solution = Nothing
        Dim cube As Cydalio.Connectors.Olap.Cube = Nothing
        Dim panel As IPowerPanel = Nothing
        Dim txtQuery As String = Nothing
        Dim pivotData As Cydalio.Olap.Data.PivotData = Nothing

        If Me.SolutionClient Is Nothing Then Return Nothing

        ' With no solutions, the later fallback to Solutions(0) would fail, so this guard must
        ' stay ahead of it.
        If Me.SolutionClient.Solutions.Count = 0 Then Return Nothing

        solution = Nothing

        source = Me.Caller.CurrentDocument

        ' A document's own solution takes priority; Solutions(0) is only a fallback when there is
        ' no document or it has no solution.
        If Not source Is Nothing AndAlso Not source.CurrentSolution Is Nothing Then
            solution = source.CurrentSolution
        End If

        If solution Is Nothing Then
            solution = Me.SolutionClient.Solutions(0)
        End If

        If solution Is Nothing Then Return Nothing

        If solution.DataSourceClient Is Nothing Then Return Nothing

        solutionDS = Nothing

        ' The dialog lists the solution's data sources and receives the "MSOLAP" string, the image
        ' list, the colour schema and this control as owner. It is shown modally, so execution
        ' waits here.
        Using dialog As New DialogSelectDataSource(solution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
            dialog.License = Me.License
            dialog.ShowDialog(Me)

            ' A source counts as chosen only when the dialog was confirmed and returned an object;
            ' it is cast to the solutions DataSource type.
            If dialog.DialogOk AndAlso Not dialog.DataSource Is Nothing Then
                solutionDS = CType(dialog.DataSource, Cydalio.Solutions.DataSource)
            End If
        End Using

        If solutionDS Is Nothing Then Return Nothing

        panel = Me.Caller

        If panel Is Nothing Then Return Nothing

        cube = solutionDS.Cube

        If cube Is Nothing Then Return Nothing

        If cube.Database.Cubes Is Nothing Then Return Nothing

        ' The cube's database must expose a non-empty Cubes collection before the editor opens.
        If cube.Database.Cubes.Count <= 0 Then Return Nothing

        txtQuery = String.Empty

        Using mdxEditor As New PowerMDXEditor(panel, solutionDS)
            mdxEditor.ShowDialog(Me)

            ' MdxCommand is read only on OK; on cancel txtQuery stays empty and the next check
            ' returns Nothing.
            If mdxEditor.DialogOk Then
                txtQuery = mdxEditor.MdxCommand
            End If
        End Using

        If String.IsNullOrEmpty(txtQuery) Then Return Nothing

        ' The pivot data is built from the source's cube and the query text, so it needs no
        ' further filling.
        pivotData = New Cydalio.Olap.Data.PivotData(cube, txtQuery, False)


        Return pivotData

    End Function


    ''' <summary>
    ''' Same flow as GetPivotData but with the DAX editor. It returns a DAXData filled from the
    ''' chosen source, with the confirmed DAX text as its query.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Function GetDAXData() As Cydalio.Win.OLAP.DAXData
        Dim source As IBaseDocument = Nothing
        Dim solutionDS As Cydalio.Solutions.DataSource = Nothing
        Dim solution As Cydalio.Solutions.Solution = Nothing
        Dim cube As Cydalio.Connectors.Olap.Cube = Nothing
        Dim panel As IPowerPanel = Nothing
        Dim txtQuery As String = Nothing
        Dim daxData As Cydalio.Win.OLAP.DAXData = Nothing

        ' Here the caller panel is checked first, before any solution lookup or dialog.
        panel = Me.Caller

        If panel Is Nothing Then Return Nothing

        If Me.SolutionClient Is Nothing Then Return Nothing

        If Me.SolutionClient.Solutions.Count = 0 Then Return Nothing

        solution = Nothing

        source = Me.Caller.CurrentDocument

        If Not source Is Nothing AndAlso Not source.CurrentSolution Is Nothing Then
            solution = source.CurrentSolution
        End If

        If solution Is Nothing Then
            solution = Me.SolutionClient.Solutions(0)
        End If

        If solution Is Nothing Then Return Nothing

        If solution.DataSourceClient Is Nothing Then Return Nothing

        solutionDS = Nothing

        Using dialog As New DialogSelectDataSource(solution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
            dialog.License = Me.License
            dialog.ShowDialog(Me)

            If dialog.DialogOk AndAlso Not dialog.DataSource Is Nothing Then
                solutionDS = CType(dialog.DataSource, Cydalio.Solutions.DataSource)
            End If
        End Using

        If solutionDS Is Nothing Then Return Nothing

        txtQuery = String.Empty

        cube = solutionDS.Cube

        If cube Is Nothing Then Return Nothing

        If cube.Database.Cubes Is Nothing Then Return Nothing

        If cube.Database.Cubes.Count <= 0 Then Return Nothing

        ' The query is the DAX editor's DAXCommand.
        Using mdxEditor As New PowerDAXEditor(panel, solutionDS)
            mdxEditor.ShowDialog(Me)

            If mdxEditor.DialogOk Then
                txtQuery = mdxEditor.DAXCommand
            End If
        End Using

        If String.IsNullOrEmpty(txtQuery) Then Return Nothing

        ' Unlike the pivot path, the result is built from the data source itself: it is filled
        ' from solutionDS first, and the query text is assigned afterwards.
        daxData = New Cydalio.Win.OLAP.DAXData()

        daxData.Fill(solutionDS)

        daxData.Query = txtQuery

        Return daxData
    End Function


#End Region

End Class
