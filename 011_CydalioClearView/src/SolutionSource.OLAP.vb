' Lets the user pick an OLAP data source from the solution tree's data source clients, then either
' builds segmentation data for it or passes it to the CreateOlapQuery overload that takes a
' DataSource. Both routines are chains of guard clauses that quietly return Nothing or exit when a
' prerequisite is missing or the user cancels a dialog. Each modal dialog is shown inside
' Try/Finally so it is closed after use. The unlicensed query path also sets the shared
' mvarSelectedNode field and can reload the tree through InitialiseSolutions.
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Prediction
Imports Cydalio.BIAnalysis.PowerPanels
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Query
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Query
Imports Cydalio.Connectors.Sql
Imports Lormetro.Win.Developer

Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView
    Implements ISuperToolTip, IColorSchema, ILicense


#Region "Segmentation"

    ''' <summary>
    ''' Needs two confirmed dialogs in order: one to pick a source, then PowerSegmentation on that
    ''' source. It returns Nothing if either is cancelled, or if the picked source has no cube or a
    ''' cube without dimensions.
    ''' </summary>
    Friend Function GetSegmentationData() As SAData

        If SolutionClient Is Nothing Then
            Return Nothing
        End If

        If SolutionClient.Solutions.Count = 0 Then
            Return Nothing
        End If

        Dim rootSolution As Solution = Nothing

        ' Prefers the solution of the document currently open in Caller; if there is no document,
        ' or it has no solution, the first solution in SolutionClient is used.
        Dim activeDocument As IBaseDocument = Me.Caller.CurrentDocument
        If activeDocument IsNot Nothing AndAlso activeDocument.CurrentSolution IsNot Nothing Then
            rootSolution = activeDocument.CurrentSolution
        End If

        If rootSolution Is Nothing Then
            rootSolution = SolutionClient.Solutions(0)
        End If

        If rootSolution Is Nothing Then
            Return Nothing
        End If

        If rootSolution.DataSourceClient Is Nothing Then
            Return Nothing
        End If

        Dim selectedSource As DataSource = Nothing

        Dim selectDataSource As New DialogSelectDataSource(rootSolution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", ColorSchema, Me)
        ' The Finally closes the dialog even if ShowDialog throws.
        Try
            selectDataSource.ShowDialog(Me)

            If selectDataSource.DialogOk AndAlso selectDataSource.DataSource IsNot Nothing Then
                selectedSource = selectDataSource.DataSource
            End If

        Finally
            If Not selectDataSource Is Nothing Then selectDataSource.Close() : selectDataSource.Dispose()
        End Try

        If selectedSource Is Nothing Then
            Return Nothing
        End If

        Dim olapCube As Cube = selectedSource.Cube
        If olapCube Is Nothing Then
            Return Nothing
        End If

        If olapCube.Dimensions Is Nothing Then
            Return Nothing
        End If

        ' A cube with zero dimensions stops here, before the segmentation dialog opens.
        If olapCube.Dimensions.Count <= 0 Then
            Return Nothing
        End If

        Dim powerPanel As IPowerPanel = Me.Caller
        If powerPanel Is Nothing Then
            Return Nothing
        End If

        Dim segmentationData As SAData = Nothing

        ' The dialog works against the Caller as its power panel, and on the source picked above.
        Dim segmentation As New PowerSegmentation(powerPanel, selectedSource)
        Try
            segmentation.ShowDialog(Me)

            If segmentation.DialogOk Then
                segmentationData = segmentation.SAData
            End If

        Finally
            If Not segmentation Is Nothing Then segmentation.Close() : segmentation.Dispose()
        End Try

        If segmentationData Is Nothing Then
            Return Nothing
        End If

        ' Stamps the picked source onto the result, so the caller gets the segmentation data
        ' together with the source it was built from.
        segmentationData.DataSource = selectedSource

        Return segmentationData

    End Function

#End Region

#Region "Create an OLAP Query / Report"

    ''' <summary>
    ''' Takes no arguments and only chooses a source. The query itself is built by the overload that
    ''' takes a DataSource. Cancelling any dialog ends the call with nothing created.
    ''' </summary>
    Friend Sub CreateOlapQuery()

        If SolutionClient Is Nothing Then
            Exit Sub
        End If

        If SolutionClient.Solutions.Count = 0 Then
            Exit Sub
        End If

        Dim newDataSource As DataSource = Nothing

        ' Without a licence, only the first solution is used, and the user connects a cube through
        ' DialogCubeConnection instead of choosing an existing source.
        If Not IsLicensed Then

            Dim solutionNode As TreeNode = Me.FindSolutionNode(SolutionClient.Solutions(0))

            If solutionNode Is Nothing Then
                Exit Sub
            End If

            If solutionNode.Tag Is Nothing Then
                Exit Sub
            End If

            ' The type test is exact, so a Tag whose type is only derived from DataSourceClient
            ' also exits here.
            If Not solutionNode.Tag.GetType Is GetType(DataSourceClient) Then
                Exit Sub
            End If

            ' Records the solution node as the tree's selected node; its Tag supplies the client
            ' for the connection dialog.
            mvarSelectedNode = solutionNode

            Dim oneDataSourceConnected As Boolean = False

            Dim selectedDataSource As DataSourceClient
            selectedDataSource = mvarSelectedNode.Tag

            Dim dataSourceConnection As New DialogCubeConnection(selectedDataSource, Me.Caller.ImageList16, ColorSchema)

            Try
                dataSourceConnection.ShowDialog(Me)

                If dataSourceConnection.DialogOk AndAlso dataSourceConnection.DataSource IsNot Nothing Then
                    newDataSource = dataSourceConnection.DataSource
                    oneDataSourceConnected = True
                End If

            Finally
                If Not dataSourceConnection Is Nothing Then dataSourceConnection.Close()
            End Try

            ' The tree is reloaded after a successful connection so the new source shows up before
            ' the query is opened for it.
            If oneDataSourceConnected Then
                Me.InitialiseSolutions()
            End If

            If newDataSource Is Nothing Then
                Exit Sub
            End If

            Me.CreateOlapQuery(newDataSource)

        Else

            ' With two or more solutions, one dialog lists the sources of every solution. With
            ' exactly one, only that solution's client is offered.
            If SolutionClient.Solutions.Count > 1 Then

                Dim selectDataSource As New DialogSelectAllDataSource(SolutionClient, Me.Caller.ImageList16, "MSOLAP", ColorSchema, Me)
                Try
                    selectDataSource.ShowDialog(Me)

                    If selectDataSource.DialogOk AndAlso selectDataSource.DataSource IsNot Nothing Then
                        newDataSource = selectDataSource.DataSource
                    End If

                Finally
                    If Not selectDataSource Is Nothing Then selectDataSource.Close() : selectDataSource.Dispose()
                End Try

            Else

                Dim rootSolution As Solution = SolutionClient.Solutions(0)

                If rootSolution Is Nothing Then
                    Exit Sub
                End If

                If rootSolution.DataSourceClient Is Nothing Then
                    Exit Sub
                End If

                Dim selectDataSource As New DialogSelectDataSource(rootSolution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", ColorSchema, Me)
                Try
                    selectDataSource.ShowDialog(Me)

                    If selectDataSource.DialogOk AndAlso selectDataSource.DataSource IsNot Nothing Then
                        newDataSource = selectDataSource.DataSource
                    End If

                Finally
                    If Not selectDataSource Is Nothing Then selectDataSource.Close() : selectDataSource.Dispose()
                End Try

            End If

            If newDataSource Is Nothing Then
                Exit Sub
            End If

            ' Reached only when one of the dialogs above returned a source.
            Me.CreateOlapQuery(newDataSource)

        End If

    End Sub

#End Region


End Class
