Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common
Imports Cydalio.Common.StringFunctions
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class AdomdRankTrendTable

    Inherits RankTrendTable

#Region "Variables"
    '***************************************************************
#End Region
    '************************************************************************************
    '
    Private Function GetAdomdCellValue(ByRef MyCell As Cell) As Double
        Dim varValue As Double

        varValue = 0.0#
        ' A missing cell or an empty value gives 0.
        If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then
            Select Case True
                ' Boolean, String, DateTime and Guid values are not converted and give 0.
                Case MyCell.Value.GetType Is GetType(Boolean)
                Case MyCell.Value.GetType Is GetType(String)
                Case MyCell.Value.GetType Is GetType(Double)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Decimal)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Single)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Short)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Integer)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Long)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(UShort)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(UInteger)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(ULong)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Byte)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(SByte)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(DateTime)
                Case MyCell.Value.GetType Is GetType(Guid)
                Case Else
                    'numeric
                    If IsNumeric(MyCell.Value) Then varValue = 0.0#
            End Select
        End If
        Return varValue
    End Function
    '************************************************************************************
    Private Sub ExtractRankStatistics()
        ' Any failure is swallowed, so members added before the failure stay in the collection.
        Try

            If Me.AdomdMDXResult Is Nothing Then Exit Sub
            ' The select members are built first because the statement is generated from their
            ' count.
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

                ' The command runs only if the connection context left the connection open;
                ' otherwise the cellset stays Nothing and the checks below exit.
                If mydemoConnection.State = ConnectionState.Open Then
                    'create the command
                    Using mydemoCommand As New AdomdCommand(strMDXStatement, mydemoConnection)
                        mydemoCommand.CommandType = CommandType.Text
                        ' A timeout of zero lets long rank queries wait without limit.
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
            ' Each row member owns six consecutive cells, read in the order rank, change of rank,
            ' average rank, correlation, frequency and average value. With two members, cells 0 to
            ' 5 belong to the first and 6 to 11 to the second, so the query columns must keep this
            ' order and count.
            For Each objPosition As Position In objCellSet.Axes(1).Positions
                For Each mvarMember As Microsoft.AnalysisServices.AdomdClient.Member In objPosition.Members
                    Dim ItemAttribute As IRSMember = CType(Me.RSMembers.Add(New RSMember(mvarMember), True), IRSMember)
                    ' CType from Double to Integer rounds to the nearest value with ties to even
                    ' (2.5 gives 2, 3.5 gives 4), and a value out of Integer range throws, which
                    ' ends the loop.
                    ItemAttribute.Rank = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
                    ItemAttribute.ChangeRank = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
                    ItemAttribute.AverageRank = CType(Me.GetAdomdCellValue(objCellSet.Cells(mvarCounter)), Integer)
                    mvarCounter = mvarCounter + 1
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
    'Redefined properties
    Public Overrides ReadOnly Property OlapInfo() As String
        Get
            Dim strInfo As String
            Dim strFormattedTotal As String
            Dim mvarPropertyName As String

            strInfo = String.Empty
            strInfo += "<table><tr><td><parm><img src='res://CubeConnected'></parm></td>"
            strInfo += "<td><parm></parm></td>"
            strInfo += "<td><b><parm>@Title</parm></b></td></tr></table>"
            strInfo = Replace(strInfo, "@Title", Me.Cube.Caption)

            strInfo += "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            ' Without measures there is no cellset to read, so the update time comes from the cube
            ' itself.
            If Me.Cube.Measures.Count <= 0 Then
                strInfo += "<table>"
                mvarPropertyName = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarPropertyName = Replace(mvarPropertyName, "@PropertyName", "Last Data Update")
                mvarPropertyName = Replace(mvarPropertyName, "@PropertyValue", Me.Cube.LastDataUpdate)
                strInfo += mvarPropertyName
                strInfo += "</table>"
                Return strInfo
            End If

            ' Without cellset metadata only the title header is returned.
            If Me.mvarCellSet Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo.CubeInfo Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo.CubeInfo.Cubes Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo.CubeInfo.Cubes.Count <= 0 Then Return strInfo

            strInfo += "<table>"
            strFormattedTotal = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            strFormattedTotal = Replace(strFormattedTotal, "@PropertyName", "Last Data Update")
            ' Only the first cube in the cellset metadata supplies the update time.
            strFormattedTotal = Replace(strFormattedTotal, "@PropertyValue", Me.mvarCellSet.OlapInfo.CubeInfo.Cubes(0).LastDataUpdate.ToString)
            strInfo += strFormattedTotal
            strInfo += "</table>"

            Return strInfo
        End Get
    End Property
    '************************************************************************************
    Private Sub ExecuteAsRankDistribution()
        ' The flag is cleared first so that every early exit leaves the display unavailable.
        mvarIsDisplayAvailable = False
        If Me.DataSourceReferenceControl Is Nothing Then Exit Sub

        Dim strCubeList As String
        Try

            strCubeList = Me.DataSourceReferenceControl.ModelMetaData
            ' Without model metadata there is no cube list to load, so nothing is refreshed.
            If String.IsNullOrEmpty(strCubeList) Then Return

            If Me.RankDistributionControl IsNot Nothing Then Me.RankDistributionControl.ClearData()

            ' A new result object for the current cube replaces the previous one before reloading.
            Me.AdomdMDXResult = New AdomdMDXResult(Me.Cube)

            Me.RankDistributionControl.LoadCubeList(strCubeList)
            ' The cube list is marked loaded only after loading returns.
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
