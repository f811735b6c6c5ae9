' Builds AdomdPivotTable instances through two shared factory overloads, one driven by report data
' and one by a SmartTable layout. The report-data path creates the table in Standard mode,
' switches it to the requested Rs, Ranking or Trend mode, and then parses the data into it. The
' SmartTable path creates the table in Custom mode, copies the layout's styles and properties onto
' it, and only then initializes it from the SmartTable.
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
        ' A missing RSData yields Nothing before any table is created.
        If MyRSData Is Nothing Then Return Nothing
        myPivotTable = New AdomdPivotTable(MyDataSource, Solutions.QueryUsageMode.Standard)
        ' Each accepted mode is assigned before ParseRSData runs, while Standard, Custom or any
        ' other mode returns Nothing and the constructed table is dropped.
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
    ''' Returns AdomdPivotTable from specified SmartTable
    ''' </summary>
    ''' <param name="MySmartTable">Specifies the SmartTable whose layout is used.</param>
    ''' <returns>An Instance of AdomdPivotTable.</returns>
    Overloads Shared Function CreateInstance(ByVal MySmartTable As SmartTable) As PivotTable
        Dim myPivotTable As AdomdPivotTable
        myPivotTable = New AdomdPivotTable(MySmartTable.DataSource, Solutions.QueryUsageMode.Custom)
        ' The SmartTable is stored here, before InitializeSmartTable is called at the end of this
        ' method.
        myPivotTable.mvarSmartTable = MySmartTable
        myPivotTable.QueryUsageType = Solutions.QueryUsageMode.Custom
        With MySmartTable
            ' Existing styles are cleared only when the SmartTable has some, and only each style's
            ' MemberName is carried over.
            If .PivotStyles.Count > 0 Then
                'Add Pivot Style
                myPivotTable.PivotStyles.Clear()
                For Each p As PivotStyle In .PivotStyles
                    myPivotTable.PivotStyles.Add(p.MemberName)
                Next
            End If
            ' Properties are cloned rather than shared, and they are appended without clearing any
            ' that are already present.
            If .PivotProperties.Count > 0 Then
                'Add Pivot Properties
                For Each p As PivotProperty In .PivotProperties
                    myPivotTable.PivotProperties.Add(p.Clone())
                Next
            End If
        End With
        ' This runs after the styles and properties have been copied.
        myPivotTable.InitializeSmartTable()
        Return myPivotTable
    End Function
#End Region
End Class
