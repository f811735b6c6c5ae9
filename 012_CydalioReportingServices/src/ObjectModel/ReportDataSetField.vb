' Wraps one dataset-field XML node and reads its Name attribute once, when the object is
' constructed. The constructor resets every field to a default before parsing, so the read-only
' properties show the result of that single parse. Server and Report are taken from the owning
' dataset rather than stored here.
Imports System.Xml

Namespace ObjectModel
Public Class ReportDataSetField

    Private mvarReportDataSet As ReportDataSet

    Private mvarRootNode As XmlNode
    Private mvarIsValid As Boolean

    Private mvarName As String
    Private mvarFieldType As FieldTypeEnum

    Private mvarUniqueName As String

    Public Sub New(ByVal MyReportDataSet As ReportDataSet, ByVal MyNode As XmlNode) 'New
        mvarReportDataSet = MyReportDataSet
        mvarRootNode = MyNode
        mvarIsValid = False
        mvarName = ""
        mvarFieldType = FieldTypeEnum.Unknown
        mvarUniqueName = ""
        InitialseDocument()
    End Sub 'New

    ''' <summary>
    ''' Validity needs four things: a non-null node, at least one attribute, a non-empty Name
    ''' attribute, and at least one child node. Any early return leaves IsValid False. If the Name
    ''' attribute is missing, the indexer returns Nothing and reading Value throws. The empty Catch
    ''' then swallows that error, so IsValid also stays False.
    ''' </summary>
    Private Sub InitialseDocument()
        Try
            Dim objNode As XmlNode
            Dim strUniqueName As String
            Dim strUpperName As String

            mvarIsValid = False
            mvarName = ""
            If mvarRootNode Is Nothing Then Return
            If mvarRootNode.Attributes Is Nothing Then Return
            If mvarRootNode.Attributes.Count <= 0 Then Return
            mvarName = CType(mvarRootNode.Attributes("Name").Value, String)
            If String.IsNullOrEmpty(mvarName) Then Return

            If mvarRootNode.ChildNodes Is Nothing Then Return
            If mvarRootNode.ChildNodes.Count <= 0 Then Return

            For Each objNode In mvarRootNode.ChildNodes
                ' The namespace prefix is dropped when the node has one, so "rd:DataField" and
                ' "DataField" both reduce to "DataField" before the case-insensitive ToUpper
                ' comparison.
                strUniqueName = CType(objNode.Name, String)
                If objNode.Prefix IsNot Nothing AndAlso objNode.Prefix <> "" Then
                    If objNode.LocalName IsNot Nothing AndAlso objNode.LocalName <> "" Then
                        strUniqueName = CType(objNode.LocalName, String)
                    End If
                End If
                strUpperName = strUniqueName.ToUpper
                If strUpperName = "DataField".ToUpper Then
                End If
            Next

            ' This is reached only when the checks above pass and the loop finishes without
            ' throwing.
            mvarIsValid = True

        Catch ex As Exception

        End Try
    End Sub 'InitialseDocument


    Public ReadOnly Property UniqueName() As String
        Get
            Return mvarUniqueName
        End Get
    End Property
    Public ReadOnly Property FieldType() As FieldTypeEnum
        Get
            Return mvarFieldType
        End Get
    End Property
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return mvarIsValid
        End Get
    End Property
    Public ReadOnly Property ReportDataSet() As ReportDataSet
        Get
            Return mvarReportDataSet
        End Get
    End Property
    ''' <summary>
    ''' These properties dereference the owning dataset, so they throw if the constructor was given
    ''' Nothing for it.
    ''' </summary>
    Public ReadOnly Property Server() As ReportServer
        Get
            Return mvarReportDataSet.Server
        End Get
    End Property
    Public ReadOnly Property Report() As Report
        Get
            Return mvarReportDataSet.Report
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mvarName
        End Get
    End Property

    Public Enum FieldTypeEnum
        Unknown = 0
        Level = 1
        Measure = 2
    End Enum 'FieldTypeEnum

End Class 'ReportDataSetField
End Namespace
