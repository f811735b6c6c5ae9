' Fills the table's rank statistics and switches it to rank-distribution mode.
' ExtractRankStatistics builds the select members if none exist and runs the MDX statement from
' AdomdMDXResult synchronously. It then turns each row member of the result into an RSMember
' carrying six statistic values. ExecuteAsRankDistribution instead hands the model metadata to
' RankDistributionControl, which loads it as a cube list and refreshes. Both methods discard any
' exception, so a failure leaves whatever state had been reached.
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common
Imports Cydalio.Common.StringFunctions
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    '************************************************************************************
    Private Sub ExtractRankStatistics()
        Try

            If Me.AdomdMDXResult Is Nothing Then Exit Sub
            ' MdxStatement is given the select-member count, so the collection is built first when
            ' it is empty.
            If Me.AdomdMDXResult.SelectMembers.Count <= 0 Then Me.CreateSelectMembersCollections()

            Dim strMDXStatement As String = Me.AdomdMDXResult.MdxStatement(Me.AdomdMDXResult.SelectMembers.Count)
            'execute the MDX statement
            If String.IsNullOrEmpty(strMDXStatement) Then Return

            Dim objCellSet As CellSet = Nothing
            Using mydemoConnection As New AdomdConnection
                'open the connection
                If Me.AdomdMDXResult.Cube.ConnectionString = "" Then ReloadExceedApplicationConnectionString(Me.AdomdMDXResult.Cube)
                mydemoConnection.ConnectionString = Me.AdomdMDXResult.Cube.ConnectionString
                'set the connection context
                MyConnectionContext(mydemoConnection)

                ' The command runs only if the connection is open after MyConnectionContext;
                ' otherwise objCellSet stays Nothing and the method exits at the checks below.
                If mydemoConnection.State = ConnectionState.Open Then
                    'create the command
                    Using mydemoCommand As New AdomdCommand(strMDXStatement, mydemoConnection)
                        mydemoCommand.CommandType = CommandType.Text
                        mydemoCommand.CommandTimeout = 0
                        'get the cellset
                        objCellSet = CType(mydemoCommand.ExecuteCellSet(), CellSet)
                    End Using
                End If
            End Using

            Dim strInfo As String = String.Empty
            Dim strFormattedTotal As String = ""
            Dim objErorInfo As ErrorInfo.ApplicationError = Nothing
            '*****************************************************************************************************
            'check the CellSet
            If objCellSet Is Nothing Then Exit Sub
            '**************************************************************************************
            If objCellSet.Axes Is Nothing Then Exit Sub
            '**************************************************************************************
            If objCellSet.Axes.Count <> 2 Then Exit Sub
            '**************************************************************************************
            If (Not (objCellSet.Cells Is Nothing)) AndAlso objCellSet.Cells.Count <> 0 Then
            Else
                Exit Sub
            End If
            '*************************************************************************************************
            Dim mvarCounter As Integer = 0
            ' Cells are read in row order with six per row member: Rank, ChangeRank, AverageRank,
            ' CorrelationCoefficient, FrequencyOccured and AverageValue. Axis 0 must therefore
            ' carry these six columns in this order. For example, the third member reads cells 12
            ' to 17, and a position with several members consumes six cells per member.
            For Each objPosition As Position In objCellSet.Axes(1).Positions
                For Each mvarMember As Microsoft.AnalysisServices.AdomdClient.Member In objPosition.Members
                    ' The member returned by RSMembers.Add, not the new RSMember passed in,
                    ' receives the statistics.
                    Dim ItemAttribute As IRSMember = CType(Me.RSMembers.Add(New RSMember(mvarMember), True), IRSMember)
                    ItemAttribute.Rank = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
                    ItemAttribute.ChangeRank = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
                    ItemAttribute.AverageRank = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
                    ' CorrelationCoefficient and AverageValue keep the cell value as returned; the
                    ' other four are converted to Integer.
                    ItemAttribute.CorrelationCoefficient = Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter))
                    mvarCounter = mvarCounter + 1
                    ItemAttribute.FrequencyOccured = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
                    ItemAttribute.AverageValue = Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter))
                    mvarCounter = mvarCounter + 1
                Next
            Next

            '*******************************************************************************************************
        Catch ex As Exception
        End Try
    End Sub

    '************************************************************************************
    Private Sub ExecuteAsRankDistribution()
        ' Display is marked unavailable first, even if the method then exits for lack of a
        ' reference control or metadata.
        mvarIsDisplayAvailable = False
        If Me.DataSourceReferenceControl Is Nothing Then Exit Sub

        Dim strCubeList As String
        Try

            strCubeList = Me.DataSourceReferenceControl.ModelMetaData
            If String.IsNullOrEmpty(strCubeList) Then Return

            If Me.RankDistributionControl IsNot Nothing Then Me.RankDistributionControl.ClearData()

            ' A fresh AdomdMDXResult for the current cube replaces the previous one before the
            ' cube list is loaded.
            Me.AdomdMDXResult = New AdomdMDXResult(Me.Cube)

            Me.RankDistributionControl.LoadCubeList(strCubeList)
            Me.RankDistributionControl.IsCubeListLoaded = True
            '************************************************************************************
            'refresh the table
            Me.RankDistributionControl.RefreshData()

            'service function to repaint the table
            RepaintControl(200)
        Catch ex As Exception
        End Try
    End Sub

End Class
