' Wraps one data set element of a report definition's XML and exposes its name, query and fields.
' The constructor stores the owning report and node, then parses the node at once: it reads the
' Name attribute, wraps a QUERY child in a ReportDataSetQuery, and keeps the FIELDS child
' unparsed. The field collection is built lazily the first time ReportDataSetFields is read.
' IsValid is True only when parsing reaches its end without an early exit or exception. Server is
' reached through the owning report.
Option Explicit On

Imports System.Xml

Namespace ObjectModel
    Public Class ReportDataSet

#Region " Private Data "

        Private mvarReport As Report            ' Reference to the containing report

        Private mvarRootNode As XmlNode         ' Root node containing the data set XML
        ''' <summary>
        ''' The FIELDS child node, kept as raw XML until ReportDataSetFields is first read.
        ''' </summary>
        Private mvarItemFields As XmlNode
        '-- Private data related the public properties

        ' Private data variables
        Private mvarIsValid As Boolean                      ' Indicates the validity of the data set
        Private mvarName As String
        Private mvarReportDataSetQuery As ReportDataSetQuery
        Private mvarReportDataSetFields As ReportDataSetFields

#End Region

#Region " Constructors "

        Public Sub New(ByVal MyReport As Report, ByVal MyNode As XmlNode)
            MyBase.New()
            mvarReport = MyReport
            mvarRootNode = MyNode
            mvarIsValid = False
            mvarName = ""
            mvarReportDataSetQuery = Nothing
            Me.InitialseDocument()
        End Sub

        ''' <summary>
        ''' Any early exit or exception leaves IsValid False, and Name may already be set by then. A
        ''' missing Name attribute makes the indexer return Nothing, so reading Value throws; the
        ''' empty Catch swallows that.
        ''' </summary>
        Private Sub InitialseDocument()
            Try
                mvarIsValid = False
                mvarName = ""
                If mvarRootNode Is Nothing Then
                    Exit Sub
                End If
                If mvarRootNode.Attributes Is Nothing Then
                    Exit Sub
                End If
                If mvarRootNode.Attributes.Count <= 0 Then
                    Exit Sub
                End If
                mvarName = mvarRootNode.Attributes("Name").Value
                If mvarName = "" Then
                    Exit Sub
                End If
                If mvarRootNode.ChildNodes.Count <= 0 Then
                    Exit Sub
                End If

                Dim objChildNode As XmlNode
                For Each objChildNode In mvarRootNode.ChildNodes
                    ' Names are compared after upper-casing, so "Query", "query" and "QUERY" all
                    ' match. If several QUERY children exist, the last one replaces the earlier
                    ' ones.
                    Select Case objChildNode.Name.ToUpper
                        Case "QUERY"
                            mvarReportDataSetQuery = New ReportDataSetQuery(Me, objChildNode)
                        Case "FIELDS"
                            mvarItemFields = objChildNode
                    End Select
                Next objChildNode

                mvarIsValid = True
            Catch ex As Exception

            End Try
        End Sub

#End Region

#Region " Public Properties "

        ReadOnly Property ReportDataSetFields() As ReportDataSetFields
            Get
                If mvarReportDataSetFields Is Nothing Then
                    mvarReportDataSetFields = New ReportDataSetFields(Me)
                End If
                ' The collection is filled only while it is empty. If no field node passes
                ' IsValid, every later read scans the FIELDS children again.
                If mvarReportDataSetFields.Count = 0 Then
                    Try
                        If mvarItemFields Is Nothing Then
                            Return mvarReportDataSetFields
                        End If
                        If mvarItemFields.ChildNodes Is Nothing Then
                            Return mvarReportDataSetFields
                        End If
                        If mvarItemFields.ChildNodes.Count <= 0 Then
                            Return mvarReportDataSetFields
                        End If
                        Dim objItemNode As XmlNode
                        Dim objReportDataSourceField As ReportDataSetField
                        For Each objItemNode In mvarItemFields.ChildNodes
                            ' Every child node of FIELDS is wrapped, whatever its node type, and
                            ' only wrappers reporting IsValid are added.
                            objReportDataSourceField = New ReportDataSetField(Me, objItemNode)
                            If objReportDataSourceField.IsValid Then
                                mvarReportDataSetFields.Add(objReportDataSourceField)
                            End If
                        Next objItemNode
                    Catch ex As Exception

                    End Try
                End If
                Return mvarReportDataSetFields
            End Get
        End Property

        ReadOnly Property IsValid() As Boolean
            Get
                Return (mvarIsValid)
            End Get
        End Property

        ReadOnly Property Name() As String
            Get
                Return (mvarName)
            End Get
        End Property

        ReadOnly Property ReportDataSetQuery() As ReportDataSetQuery
            Get
                Return (mvarReportDataSetQuery)
            End Get
        End Property

        ReadOnly Property Report() As Report
            Get
                Return (mvarReport)
            End Get
        End Property

        ReadOnly Property Server() As ReportServer
            Get
                ' The server is taken from the owning report viewed as a CatalogItem. CType throws
                ' InvalidCastException if the report cannot be converted to one.
                Return CType(Report, CatalogItem).Server
            End Get
        End Property

#End Region

    End Class
End Namespace
