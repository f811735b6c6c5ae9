' Shared factory overloads that build an AdomdPivotTable and hand it back typed as the base
' PivotTable, passing the query, data source, pivot data or parser builder straight to the
' matching constructor.
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable : Inherits PivotTable

    ''' <summary>
    ''' Declared WithEvents so that a method of this class can handle the result's events through a
    ''' Handles clause.
    ''' </summary>
    Private WithEvents mvarAdomdMDXResult As AdomdMDXResult


    Public Overloads Shared Function CreateInstance(ByVal MyQuery As PivotQuery) As PivotTable
        Return New AdomdPivotTable(MyQuery)
    End Function

    Public Overloads Shared Function CreateInstance(ByVal MyDataSource As DataSource, ByVal MyPivotData As PivotData, ByVal MyParserBuilder As ParserBuilder) As PivotTable
        Return New AdomdPivotTable(MyDataSource, MyPivotData, MyParserBuilder)
    End Function

    Public Overloads Shared Function CreateInstance(ByVal MyDataSource As DataSource, ByVal MyParserBuilder As ParserBuilder) As PivotTable
        Return New AdomdPivotTable(MyDataSource, MyParserBuilder)
    End Function

    Public Overloads Shared Function CreateInstance(ByVal MyDataSource As DataSource, ByVal MyPivotData As PivotData) As PivotTable
        Dim MyPivotTable As AdomdPivotTable = Nothing
        MyPivotTable = New AdomdPivotTable(MyDataSource, MyPivotData)
        ' Only this overload checks the new table: if PivotData is still Nothing after
        ' construction, the caller gets Nothing instead of a table without data.
        If (MyPivotTable.PivotData IsNot Nothing) Then
            Return MyPivotTable
        Else
            Return Nothing
        End If
    End Function

End Class
