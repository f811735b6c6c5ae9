' Builds one MDX parameter definition from an XML node by reading its Name and Caption child
' elements, and links it back to the owning ReportMdxQuery. The constructor stores the query and
' node and then parses at once, so IsValid, Name and Caption are fixed after construction.
' ReportParameter later resolves the matching report parameter by name through the query's Report
' and caches it.
Imports System.Xml

Namespace ObjectModel
    Public Class ReportMdxParameterDefinition

        Private mvarName As String
        Private mvarCaption As String
        Private mvarReportParameter As ReportParameter
        Private mvarIsValid As Boolean
        Private mvarRootNode As XmlNode
        Private mvarReportMdxQuery As ReportMdxQuery

        ''' <summary>
        ''' All fields are reset before parsing, so a node that fails to parse yields an object with
        ''' empty Name and Caption, no parameter and IsValid False.
        ''' </summary>
        Public Sub New(ByRef MyReportMdxQuery As ReportMdxQuery, ByRef MyNode As XmlNode)

            mvarReportMdxQuery = MyReportMdxQuery

            mvarRootNode = MyNode

            mvarIsValid = False
            mvarName = ""
            mvarCaption = ""
            mvarReportParameter = Nothing

            Call InitaliseDocument()

        End Sub

        ''' <summary>
        ''' Any exception raised while reading the XML is caught and discarded, which leaves IsValid
        ''' False.
        ''' </summary>
        Private Sub InitaliseDocument()

            'Extract all data about this query

            Try

                mvarIsValid = False

                If mvarRootNode Is Nothing Then
                    Exit Sub
                End If

                If mvarRootNode.ChildNodes Is Nothing Then
                    Exit Sub
                End If

                If mvarRootNode.ChildNodes.Count <= 0 Then
                    Exit Sub
                End If

                Dim MyNode As XmlNode
                Dim MyName As String

                For Each MyNode In mvarRootNode.ChildNodes

                    MyName = MyNode.Name

                    ' For a prefixed element such as "x:Name" the local name "Name" is matched,
                    ' while an unprefixed element is matched on its full name.
                    If Not (MyNode.Prefix Is Nothing OrElse MyNode.Prefix = "") Then

                        If Not (MyNode.LocalName Is Nothing OrElse MyNode.LocalName = "") Then
                            MyName = MyNode.LocalName
                        End If

                    End If

                    ' Both sides are upper-cased, so "name", "NAME" and "Name" all match.
                    Select Case MyName.ToUpper
                        Case "Name".ToUpper
                            ' An empty element such as <Name/> ends the whole parse at once, so
                            ' any later Caption is not read and IsValid stays False.
                            If MyNode.ChildNodes Is Nothing Then
                                Exit Sub
                            End If
                            If MyNode.ChildNodes.Count <= 0 Then
                                Exit Sub
                            End If
                            mvarName = MyNode.InnerText
                        Case "Caption".ToUpper
                            ' Caption is optional, and a repeated Caption or Name element
                            ' overwrites the earlier value.
                            mvarCaption = MyNode.InnerText
                    End Select

                Next

                ' A non-empty name is the only requirement for validity.
                If mvarName = "" Then
                    Exit Sub
                End If

                mvarIsValid = True

            Catch MyException As Exception

            End Try

        End Sub

        ''' <summary>
        ''' A result is cached only when it is not Nothing, so a failed lookup is tried again on the
        ''' next access.
        ''' </summary>
        Public ReadOnly Property ReportParameter() As ReportParameter
            Get
                If Not mvarReportParameter Is Nothing Then
                    Return mvarReportParameter
                End If
                If mvarName = "" Then
                    Return Nothing
                End If
                If Me.Report Is Nothing Then
                    Return Nothing
                End If
                If Me.Report.ReportParameters Is Nothing Then
                    Return Nothing
                End If
                If Me.Report.ReportParameters.Count <= 0 Then
                    Return Nothing
                End If
                ' The report's parameter collection is looked up by the name parsed from the XML.
                mvarReportParameter = Me.Report.ReportParameters.Item(mvarName)
                Return mvarReportParameter
            End Get
        End Property

        Public ReadOnly Property IsValid() As Boolean
            Get
                Return mvarIsValid
            End Get
        End Property

        Public ReadOnly Property ReportMdxQuery() As ReportMdxQuery
            Get
                Return mvarReportMdxQuery
            End Get
        End Property

        Public ReadOnly Property Report() As Report
            Get
                Return Me.ReportMdxQuery.Report
            End Get
        End Property

        Public ReadOnly Property Server() As ReportServer
            Get
                Return Me.Report.Server
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return mvarName
            End Get
        End Property

        Public ReadOnly Property Caption() As String
            Get
                Return mvarCaption
            End Get
        End Property

    End Class

End Namespace
