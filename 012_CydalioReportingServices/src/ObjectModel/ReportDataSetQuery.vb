' Wraps one query XML node of a report data set and reads its command text, data source name,
' parameters node and MDX query child when the object is constructed. The data source and the
' parameter collection are built on first property access and then cached in fields. Report and
' Server are reached upward through the owning data set, so they depend on that data set having a
' report.
Imports Cydalio.ReportingServices.WebReference
Imports System.Xml
Imports Cydalio.ReportingServices.Common


Namespace ObjectModel
Public Class ReportDataSetQuery
  Private mvarReportDataSet As ReportDataSet
  Private mvarQueryNode As XmlNode
  Private mvarIsValid As Boolean
  Private mvarCommandText As String
  Private mvarReportDataSource As ReportDataSource
  Private mvarDataSourceName As String
  Private mvarQueryParemetersNode As XmlNode
  Private mvarReportDataSetQueryParameters As ReportDataSetQueryParameters
  Private mvarReportMdxQuery As ReportMdxQuery


  ''' <summary>
  ''' Parsing runs inside the constructor, so IsValid already holds its final value when
  ''' construction returns.
  ''' </summary>
  Public Sub New(ByRef MyReportDataSet As ReportDataSet, ByRef MyQueryNode As XmlNode)
    mvarReportDataSet = MyReportDataSet
    mvarQueryNode = MyQueryNode
    mvarIsValid = False
    mvarCommandText = ""
    mvarDataSourceName = ""
    mvarReportDataSource = Nothing
    mvarQueryParemetersNode = Nothing
    InitaliseDocument()
  End Sub

  ''' <summary>
  ''' Child names are compared case-insensitively by upper-casing them, and the local name is used
  ''' when a prefix exists, so "rd:CommandText" matches as CommandText. IsValid becomes True only if
  ''' the loop finishes. A null or childless node, or any exception, leaves it False, and fields
  ''' assigned before an exception keep their values.
  ''' </summary>
  Private Sub InitaliseDocument()
    Dim Node As XmlNode
    Dim nodeName As String
    Dim NodeNameUpper As String

    Try
      mvarIsValid = False
      mvarCommandText = ""
      mvarDataSourceName = ""

      If mvarQueryNode Is Nothing Then
        Exit Sub
      End If

      If mvarQueryNode.ChildNodes Is Nothing Then
        Exit Sub
      End If

      If mvarQueryNode.ChildNodes.Count <= 0 Then
        Exit Sub
      End If


      For Each Node In mvarQueryNode.ChildNodes
        nodeName = Node.Name

        If Node.Prefix IsNot Nothing AndAlso Node.Prefix <> "" Then
          If Node.LocalName IsNot Nothing AndAlso Node.LocalName <> "" Then
            nodeName = Node.LocalName
          End If
        End If

        NodeNameUpper = nodeName.ToUpper

        If NodeNameUpper = "CommandText".ToUpper Then
          mvarCommandText = Node.InnerText
        ElseIf NodeNameUpper = "CommandType".ToUpper Then

        ElseIf NodeNameUpper = "DataSourceName".ToUpper Then
          mvarDataSourceName = Node.InnerText
        ElseIf NodeNameUpper = "QueryParameters".ToUpper Then
          mvarQueryParemetersNode = Node
        ElseIf NodeNameUpper = "Timeout".ToUpper Then

        ElseIf NodeNameUpper = "MdxQuery".ToUpper Then
          ' A later MdxQuery child replaces an earlier one, and the new query receives this object
          ' as its parent.
          mvarReportMdxQuery = New ReportMdxQuery(Me, Node)
        End If
      Next

      mvarIsValid = True


    Catch ex As Exception

    End Try

  End Sub

  Public ReadOnly Property ReportMdxQuery() As ReportMdxQuery
    Get
      Return mvarReportMdxQuery
    End Get
  End Property

  Public ReadOnly Property CommandText() As String
    Get
      Return mvarCommandText
    End Get
  End Property

  ''' <summary>
  ''' The lookup uses the stored data source name as the key into the report's data source
  ''' collection, and the result is cached. While the cache is Nothing, every call retries,
  ''' returning Nothing for an empty name or a report with no data sources.
  ''' </summary>
  Public ReadOnly Property ReportDataSource() As ReportDataSource
    Get

      If mvarReportDataSource IsNot Nothing Then
        Return mvarReportDataSource
      End If

      If mvarDataSourceName = "" Then
        Return Nothing
      End If

      If Report Is Nothing Then
        Return Nothing
      End If

      If Report.ReportDataSources Is Nothing Then
        Return Nothing
      End If

      If Report.ReportDataSources.Count <= 0 Then
        Return Nothing
      End If
      mvarReportDataSource = Report.ReportDataSources(mvarDataSourceName)
      Return mvarReportDataSource

    End Get
  End Property

  Public ReadOnly Property Report() As Report
    Get
      Return ReportDataSet.Report
    End Get
  End Property


  Public ReadOnly Property Server() As ReportServer
    Get
      Return Report.Server
    End Get
  End Property

  Public ReadOnly Property ReportDataSet() As ReportDataSet
    Get
      Return mvarReportDataSet
    End Get
  End Property


  Public ReadOnly Property IsValid() As Boolean
    Get
      Return mvarIsValid
    End Get
  End Property

  ''' <summary>
  ''' The collection is filled from the QueryParameters children only while its count is zero. If no
  ''' child is valid, the node is re-scanned on every access. Children whose IsValid is False are
  ''' skipped rather than added.
  ''' </summary>
  Public ReadOnly Property ReportDataSetQueryParameters() As ReportDataSetQueryParameters
    Get
      Dim Noted As XmlNode
      Dim Reportard As ReportDataSetQueryParameter

      If mvarReportDataSetQueryParameters Is Nothing Then
        mvarReportDataSetQueryParameters = New ReportDataSetQueryParameters(Me)
      End If

      If mvarReportDataSetQueryParameters.Count = 0 Then

        If mvarQueryParemetersNode Is Nothing Then
          Return mvarReportDataSetQueryParameters
        End If
        If mvarQueryParemetersNode.ChildNodes Is Nothing Then
          Return mvarReportDataSetQueryParameters
        End If

        If mvarQueryParemetersNode.ChildNodes.Count <= 0 Then
          Return mvarReportDataSetQueryParameters
        End If

        For Each Noted In mvarQueryParemetersNode.ChildNodes
          Reportard = New ReportDataSetQueryParameter(Me, Noted)
          If Reportard.IsValid Then
            mvarReportDataSetQueryParameters.Add(Reportard)
          End If
        Next

      End If

      Return mvarReportDataSetQueryParameters


    End Get
  End Property

End Class
End Namespace
