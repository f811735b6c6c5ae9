Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Shared Methods "
    Overloads Shared Function CreateInstance(ByVal MyDataSource As Solutions.DataSource, _
                                             ByVal MyRSData As RSData, _
                                             ByVal MyQueryUsageType As Solutions.QueryUsageMode) As PivotTable
        Dim myPivotTable As AdomdPivotTable
        ' A missing RSData returns Nothing before any pivot table is built.
        If MyRSData Is Nothing Then Return Nothing
        ' The instance starts as Standard and takes its real mode only in the cases below; any
        ' mode other than Rs, Ranking or Trend returns Nothing.
        myPivotTable = New AdomdPivotTable(MyDataSource, Solutions.QueryUsageMode.Standard)
        Select Case MyQueryUsageType
            Case Solutions.QueryUsageMode.Rs
                myPivotTable.QueryUsageType = Solutions.QueryUsageMode.Rs
                myPivotTable.ParseRSData(MyRSData)
            Case Solutions.QueryUsageMode.Ranking
                myPivotTable.QueryUsageType = Solutions.QueryUsageMode.Ranking
                myPivotTable.ParseRSData(MyRSData)
            Case Solutions.QueryUsageMode.Trend
                myPivotTable.QueryUsageType = Solutions.QueryUsageMode.Trend
                myPivotTable.ParseRSData(MyRSData)
            Case Else
                Return Nothing
        End Select
        Return myPivotTable
    End Function
    ''' <summary>
    ''' Returns AdomdPivotTable from Basic PivotTable Object.
    ''' </summary>
    ''' <param name="MySource">Specifies the basic PivotTable from which to cast to AdomdPivotTable.</param>
    ''' <returns>An Instance of AdomdPivotTable.</returns>
    Overloads Shared Function CreateInstance(ByVal MySource As PivotTable) As PivotTable
        Dim myPivotTable As AdomdPivotTable
        ' Stays Nothing for any source mode other than Standard or Custom, so callers must handle
        ' a Nothing result.
        myPivotTable = Nothing
        'Source is Basic PivotTable only
        With MySource
            Select Case .QueryUsageType
                Case Solutions.QueryUsageMode.Standard
                    ' The new table is built from clones of the source's pivot data and parser
                    ' builder, not from the source's own instances.
                    myPivotTable = New AdomdPivotTable(.DataSource, CType(.PivotData.Clone(), PivotData), CType(.ParserBuilder.Clone(True), ParserBuilder))
                    myPivotTable.Name = .Name
                    myPivotTable.Caption = .Caption
                    myPivotTable.Description = .Description
                    If .PivotStyles.Count > 0 Then
                        'Add Pivot Style
                        myPivotTable.PivotStyles.Clear()
                        For Each p As PivotStyle In .PivotStyles
                            myPivotTable.PivotStyles.Add(p.MemberName)
                        Next
                    End If
                    ' Properties are added to whatever the constructor set, while styles and
                    ' graphs are cleared first and replaced.
                    If .PivotProperties.Count > 0 Then
                        'Add Pivot Properties
                        For Each p As PivotProperty In .PivotProperties
                            myPivotTable.PivotProperties.Add(p.Clone())
                        Next
                    End If
                    If .PivotMeasures IsNot Nothing AndAlso .PivotMeasures.Count > 0 Then
                        'Add Pivot Measures
                        For Each m As PivotMeasure In .PivotData.PivotMeasures
                            myPivotTable.PivotMeasures.Add(m.MemberName)
                        Next
                    End If
                    If .PivotGraphs.Count > 0 Then
                        'Add Pivot Graphs
                        myPivotTable.PivotGraphs.Clear()
                        For Each g As PivotGraph In .PivotGraphs
                            ' Graphs without a Preference are skipped, so the copy can hold fewer
                            ' graphs than the source.
                            If g.Preference IsNot Nothing Then
                                myPivotTable.PivotGraphs.Add(g.Preference)
                            End If
                        Next
                    End If
                    If .CalculatedRows.Count > 0 Then
                        ' Only each row's expression is carried over; every copied row is rebuilt
                        ' with 0 as its first argument.
                        Dim exp As CalculatedRowCols = CType(.CalculatedRows.Clone(), CalculatedRowCols)
                        myPivotTable.CalculatedRows.Clear()
                        If exp.Count > 0 Then
                            For Each c As CalculatedRowCol In exp
                                myPivotTable.CalculatedRows.Add(New CalculatedRowCol(0, c.Expression))
                            Next
                        End If
                    End If
                ' A Custom copy keeps the source's SmartTable reference and copies only styles and
                ' properties, not measures, graphs or calculated rows.
                Case Solutions.QueryUsageMode.Custom
                    myPivotTable = New AdomdPivotTable(.DataSource, Solutions.QueryUsageMode.Custom)
                    myPivotTable.Name = .Name
                    myPivotTable.Caption = .Caption
                    myPivotTable.Description = .Description
                    myPivotTable.mvarSmartTable = .SmartTable
                    myPivotTable.QueryUsageType = Solutions.QueryUsageMode.Custom
                    If .PivotStyles.Count > 0 Then
                        'Add Pivot Style
                        myPivotTable.PivotStyles.Clear()
                        For Each p As PivotStyle In .PivotStyles
                            myPivotTable.PivotStyles.Add(p.MemberName)
                        Next
                    End If
                    If .PivotProperties.Count > 0 Then
                        'Add Pivot Properties
                        For Each p As PivotProperty In .PivotProperties
                            myPivotTable.PivotProperties.Add(p.Clone())
                        Next
                    End If
                    ' Runs after styles and properties are copied, so the smart table is set up
                    ' with them in place.
                    myPivotTable.InitializeSmartTable()
            End Select
        End With
        Return myPivotTable
    End Function
    ''' <summary>
    ''' Returns AdomdPivotTable from specified SmartTable
    ''' </summary>
    ''' <param name="MySmartTable">Specifies the SmartTable whose layout is used.</param>
    ''' <returns>An Instance of AdomdPivotTable.</returns>
    Overloads Shared Function CreateInstance(ByVal MySmartTable As SmartTable) As PivotTable
        Dim myPivotTable As AdomdPivotTable
        myPivotTable = New AdomdPivotTable(MySmartTable.DataSource, Solutions.QueryUsageMode.Custom)
        myPivotTable.mvarSmartTable = MySmartTable
        myPivotTable.QueryUsageType = Solutions.QueryUsageMode.Custom
        With MySmartTable
            If .PivotStyles.Count > 0 Then
                'Add Pivot Style
                myPivotTable.PivotStyles.Clear()
                For Each p As PivotStyle In .PivotStyles
                    myPivotTable.PivotStyles.Add(p.MemberName)
                Next
            End If
            If .PivotProperties.Count > 0 Then
                'Add Pivot Properties
                For Each p As PivotProperty In .PivotProperties
                    myPivotTable.PivotProperties.Add(p.Clone())
                Next
            End If
        End With
        ' Runs last, after the SmartTable, mode, styles and properties are set.
        myPivotTable.InitializeSmartTable()
        Return myPivotTable
    End Function
#End Region
    Private Sub ParseParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        Dim sDimension As String
        ' Without a source database, the parser builder and pivot data are left as they were.
        If Me.SourceDB Is Nothing Then Exit Sub
        sDimension = MyParserBuilder.MeasureUniqueName
        mvarParserBuilder = MyParserBuilder
        If mvarParserBuilder Is Nothing Then
            ' The CType throws InvalidCastException if SourceDB is not a Cube.
            mvarParserBuilder = New ParserBuilder(CType(Me.SourceDB, Connectors.Olap.Cube))
            mvarParserBuilder.Build()
        End If
        ' Falls back to the cube's measure name when the builder has none.
        If String.IsNullOrEmpty(sDimension) Then
            sDimension = Me.SourceDB.MeasureUniqueName
        End If
        ' If neither source gives a measure name, the existing pivot data is kept.
        If String.IsNullOrEmpty(sDimension) Then Exit Sub
        'Create New Instance of Pivot Data
        mvarPivotData = New PivotData(CType(Me.SourceDB, Connectors.Olap.Cube), sDimension, False)
    End Sub
End Class
