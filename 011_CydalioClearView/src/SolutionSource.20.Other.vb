' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.20.vb.

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports Cydalio.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Input

Partial Public Class SolutionSource

  ''' <summary>
  ''' True as soon as any data source of any solution in SolutionClient has the provider MSOLAP; the
  ''' provider must equal it whole, ignoring case, so "msolap" counts but "MSOLAP.8" does not. False
  ''' when there is no client, no solution or no such data source.
  ''' </summary>
  Public ReadOnly Property IsOlapDataSourceDefined() As Boolean
    Get
      Dim MyOlap As Boolean
      Dim MyFileData As DataSource
      If Me.SolutionClient Is Nothing Then
        MyOlap = False
      ElseIf Me.SolutionClient.Solutions IsNot Nothing AndAlso Me.SolutionClient.Solutions.Count > 0 Then
        For Each MySolution As Solution In Me.SolutionClient.Solutions
          ' A solution without a data source client, or with an empty data source list, is skipped
          ' rather than scanned.
          If Not (MySolution.DataSourceClient Is Nothing OrElse MySolution.DataSourceClient.DataSources.Count <= 0) Then
            For Each MyFileData In MySolution.DataSourceClient.DataSources
              If UCase(MyFileData.Provider).Equals(UCase("MSOLAP")) Then
                MyOlap = True
                ' Returns at the first match, so the remaining data sources and solutions are not
                ' searched.
                Return MyOlap
              End If
            Next MyFileData
          End If
        Next MySolution
      Else
        MyOlap = False
      End If
      Return MyOlap
    End Get
  End Property

End Class
