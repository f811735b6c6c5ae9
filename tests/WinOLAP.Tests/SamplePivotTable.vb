Imports System.IO
Imports Cydalio.Solutions

''' <summary>
''' An AdomdPivotTable over the ADOMD stand-in's sample cube (SampleCube.xml), made and run as the
''' program does (CreateInstance, ExecuteQuery, on the form given), waiting until its query ends
''' and its completion has been handled.
''' </summary>
Friend NotInheritable Class SamplePivotTable
    Implements IDisposable

    Private ReadOnly mvarDirectory As String = Path.Combine(Path.GetTempPath(), "SamplePivotTable" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Table As Cydalio.Win.OLAP.PivotTable

    ''' <summary>A table of the given MDX (its pivot data), run.</summary>
    Public Sub New(ByVal MyMdxCommand As String, Optional ByVal MyForm As Form = Nothing)
        Dim MySource As DataSource = Me.SampleSource()
        Table = Cydalio.Win.OLAP.AdomdPivotTable.CreateInstance(MySource, New Cydalio.Olap.Data.PivotData(MySource.Cube, MyMdxCommand))
        If MyForm IsNot Nothing Then MyForm.Controls.Add(Table)
        Table.ExecuteQuery()
        WaitForQuery(Table)
    End Sub

    Private Function SampleSource() As DataSource
        Directory.CreateDirectory(mvarDirectory)
        Dim MySolution As New Solution(New SolutionClient(), mvarDirectory)
        Return New DataSource(MySolution.DataSourceClient, "Sales", "SampleCube.xml", "Sales Sample", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
    End Function

    ''' <summary>Waits until the table's query has ended and its completion has been handled.</summary>
    Public Shared Sub WaitForQuery(ByVal MyTable As Cydalio.Win.OLAP.PivotTable)
        Dim MyWatch As Stopwatch = Stopwatch.StartNew()
        Do While MyTable.IsExecuting AndAlso MyWatch.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        For MyPass As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Table.Dispose()
        Directory.Delete(mvarDirectory, True)
    End Sub

End Class
