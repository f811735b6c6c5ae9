' Keeps fifty PivotGraphSeries in a list that is created on first use, and exposes them through a
' default indexer that clamps out-of-range indexes. BuildString writes every series as a Series
' element with the series' own string inside CDATA. ParserXMLNode reads those elements back in
' order, matching each one to a series by its position. Clone copies every series through the
' indexer, so a source whose list was never filled is filled before it is copied.
Imports System.Xml
Imports System.Text
Namespace Graph
Public Class PivotGraphChartDataSeries

    ''' <summary>
    ''' Stays Nothing until the indexer or BuildString fills it with series 0 through 49; neither
    ''' adds to an existing list.
    ''' </summary>
    Private DataSeries As List(Of PivotGraphSeries)
    Private mvarPivotGraphChart As PivotGraphChart

    'Constructor
    Sub New(ByRef MyPivotGraphChart As PivotGraphChart)
        mvarPivotGraphChart = MyPivotGraphChart
    End Sub

    'Clone
    Public Function Clone(ByRef MyPivotGraphChart As PivotGraphChart) As PivotGraphChartDataSeries
        ' Reading Me(i) fills this instance's list if needed, so the copy always gets fifty
        ' entries, each made by that series' own Clone.
        Dim CurrentObject As New PivotGraphChartDataSeries(MyPivotGraphChart)
        CurrentObject.DataSeries = New List(Of PivotGraphSeries)
        For i As Integer = 0 To 49
            CurrentObject.DataSeries.Add(Me(i).Clone)
        Next
        Return CurrentObject
    End Function

    ''' <summary>
    ''' Indexes are clamped rather than rejected, so -3 returns series 0 and 72 returns series 49.
    ''' </summary>
    Default Public ReadOnly Property Series(MyIndex As Integer) As PivotGraphSeries
        Get
            If DataSeries Is Nothing Then
                DataSeries = New List(Of PivotGraphSeries)
                For i As Integer = 0 To 49
                    DataSeries.Add(New PivotGraphSeries(i))
                Next
            End If
            If MyIndex < 0 Then
                Return DataSeries(0)
            ElseIf MyIndex > 49 Then
                Return DataSeries(49)
            End If
            Return DataSeries(MyIndex)
        End Get
    End Property

    Public Function BuildString() As String
        Dim CurrentRow As Integer
        Dim strRet As String
        Dim sbBuilder As StringBuilder

        sbBuilder = New StringBuilder(String.Empty)

        ' Uses the same lazy fill as the indexer, so an untouched instance still writes fifty
        ' Series elements.
        If DataSeries Is Nothing Then
            DataSeries = New List(Of PivotGraphSeries)
            For iCounter As Integer = 0 To 49
                DataSeries.Add(New PivotGraphSeries(iCounter))
            Next
        End If

        For CurrentRow = 0 To DataSeries.Count - 1
            ' The series text goes into the CDATA unchanged, and ParserXMLNode reads it back only
            ' when the CDATA is the element's first child.
            sbBuilder.Append(Replace("<Series><![CDATA[XXX]]></Series>", "XXX", DataSeries(CurrentRow).BuildString))
        Next
        strRet = sbBuilder.ToString
        Return strRet
    End Function

    ''' <summary>
    ''' Exit Function leaves the Boolean at its default of False for a missing or childless node. A
    ''' caught exception also returns False, and series parsed before the failure keep their new
    ''' values.
    ''' </summary>
    Public Function ParserXMLNode(MySourceNode As XmlNode) As Boolean
        Dim CurrentRow As Integer
        Dim cdataNode As XmlCDataSection = Nothing
        Dim currentNode As XmlNode = Nothing
        Dim currentPivotGraphSeries As PivotGraphSeries = Nothing
        Dim SeriesIndex As Integer = -1
        Try

            If MySourceNode Is Nothing Then Exit Function
            If MySourceNode.ChildNodes Is Nothing Then Exit Function
            If MySourceNode.ChildNodes.Count <= 0 Then Exit Function

            For CurrentRow = 0 To MySourceNode.ChildNodes.Count - 1
                currentNode = MySourceNode.ChildNodes(CurrentRow)

                If Not currentNode.Name.Equals("Series") Then Continue For
                ' The count rises before the empty-element checks, so an empty Series element
                ' still uses up a slot and leaves that series unchanged.
                SeriesIndex += 1
                If SeriesIndex > 49 Then Exit For
                If currentNode.ChildNodes Is Nothing Then Continue For
                If currentNode.ChildNodes.Count <= 0 Then Continue For

                cdataNode = Nothing
                ' The exact type must match, so leading whitespace or text before the CDATA causes
                ' the element to be skipped.
                If (currentNode.ChildNodes(0).GetType Is GetType(XmlCDataSection)) Then
                    cdataNode = CType(currentNode.ChildNodes(0), XmlCDataSection)
                End If

                If cdataNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(cdataNode.Value) Then
                    ' The index is a count of Series nodes, so other children do not shift it.
                    ' Series nodes after the fiftieth are not read.
                    currentPivotGraphSeries = Series(SeriesIndex)
                    If currentPivotGraphSeries IsNot Nothing Then
                        currentPivotGraphSeries.ParseString(cdataNode.Value)
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

End Class
End Namespace
