' Reads a report matrix element from an XmlNode and exposes its name, validity and linked data
' set. The constructor stores the parent ReportBody and the node, then parses at once, so the
' properties reflect the node as it was at construction. Parsing keeps only the Name attribute and
' the DataSetName child text. The data set object is found later, on first access, through
' ReportBody's Report, and is then cached.
Option Strict On
Option Explicit On
Imports System.Xml
Namespace ObjectModel
Public Class ReportItemsMatrix
    Private mvarReportBody As ReportBody
    Private mvarName As String
    Private mvarRootNode As XmlNode
    Private mvarIsValid As Boolean
    Private mvarDataSetName As String
    Private mvarReportDataSet As ReportDataSet
    Sub New(ByVal MyReportBody As ReportBody, ByVal MyNode As XmlNode)
        mvarReportBody = MyReportBody
        mvarRootNode = MyNode
        mvarName = ""
        mvarIsValid = False
        mvarDataSetName = ""
        mvarReportDataSet = Nothing
        InitaliseDocument()
    End Sub
    Private Sub InitaliseDocument()
        Dim MyNode As XmlNode
        Try
            mvarIsValid = False
            ' Each early exit leaves mvarIsValid False, so a node that has a Name attribute but no
            ' child elements stays invalid.
            If mvarRootNode Is Nothing Then Exit Sub
            If mvarRootNode.Attributes Is Nothing Then Exit Sub
            If mvarRootNode.Attributes.Count <= 0 Then Exit Sub
            ' If the Name attribute is absent, ItemOf returns Nothing and reading Value throws;
            ' the empty Catch below swallows the error and the object stays invalid.
            mvarName = CType(mvarRootNode.Attributes.ItemOf("Name").Value, String)
            If mvarRootNode.ChildNodes Is Nothing Then Exit Sub
            If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub
            For Each MyNode In mvarRootNode.ChildNodes
                Dim NodeName As String
                NodeName = CType(MyNode.Name, String)
                ' Prefixed elements such as rd:DataSetName are matched by their local part, so a
                ' namespace prefix does not hide them.
                If Not MyNode.Prefix Is Nothing AndAlso MyNode.Prefix <> "" Then
                    If Not MyNode.LocalName Is Nothing AndAlso MyNode.LocalName <> "" Then
                        NodeName = CType(MyNode.LocalName, String)
                    End If
                End If
                ' Both sides are upper-cased, so matching ignores case; listed elements other than
                ' DataSetName are recognised but not stored, and unlisted ones are skipped.
                Select Case NodeName.ToUpper
                    Case "MatrixColumns".ToUpper
                    Case "MatrixRows".ToUpper
                    Case "RowGroupings".ToUpper
                    Case "ColumnGroupings".ToUpper
                    Case "DataSetName".ToUpper
                        mvarDataSetName = CType(MyNode.InnerText, String)
                    Case "Top".ToUpper
                    Case "Width".ToUpper
                    Case "Corner".ToUpper
                    Case "Style".ToUpper
                    Case "Height".ToUpper
                End Select
            Next
            ' An empty Name attribute also leaves the matrix invalid.
            If mvarName = "" Then Exit Sub
            mvarIsValid = True
        Catch ex As Exception
        End Try
    End Sub
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return mvarIsValid
        End Get
    End Property
    Public ReadOnly Property Server() As ReportServer
        Get
            Return CType(Me.Report.Server, ReportServer)
        End Get
    End Property
    Public ReadOnly Property Report() As Report
        Get
            Return CType(Me.ReportBody.Report, Report)
        End Get
    End Property
    Public ReadOnly Property ReportBody() As ReportBody
        Get
            Return mvarReportBody
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return mvarName
        End Get
    End Property
    Public ReadOnly Property ReportDataSet() As ReportDataSet
        Get
            ' Once a data set is found it is returned from the cache; a lookup that yields Nothing
            ' is not cached, so later reads try again.
            If Not mvarReportDataSet Is Nothing Then Return mvarReportDataSet
            If mvarDataSetName = "" Then Exit Property
            ' If there is no data set name, no Report or an empty collection, the Get ends without
            ' a Return and yields Nothing.
            If Not Me.Report Is Nothing Then
                If Me.Report.ReportDataSets Is Nothing Then Exit Property
                If Me.Report.ReportDataSets.Count <= 0 Then Exit Property
                mvarReportDataSet = CType(Me.Report.ReportDataSets(mvarDataSetName), ReportDataSet)
                Return mvarReportDataSet
            End If
        End Get
    End Property
End Class
End Namespace
