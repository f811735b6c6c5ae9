' Wraps the XML node that defines a table inside a report body and exposes its name and its data
' set. The constructor stores the node and parses it at once: it reads the Name attribute and the
' DataSetName child, and sets IsValid only if a non-empty name was found. ReportDataSet resolves
' the data set name against the owning report's ReportDataSets the first time it succeeds, then
' caches that result.
Namespace ObjectModel
Public Class ReportItemsTable

#Region "Member Variables"
    Private mvarReportBody As ReportBody
    Private mvarName As String
    Private mvarRootNode As System.Xml.XmlNode
    Private mvarIsValid As Boolean
#End Region

    Public Sub New(MyReportBody As ReportBody, MyNode As System.Xml.XmlNode)

        'Initalise members
        mvarReportBody = MyReportBody
        'Set the node used by this table
        mvarRootNode = MyNode
        mvarName = ""
        mvarIsValid = False
        ' The data set fields are declared further down the class, but they must still be reset
        ' here before InitaliseDocument writes mvarDataSetName.
        mvarDataSetName = ""
        mvarReportDataSet = Nothing
        'Read the node
        InitaliseDocument()

    End Sub

    ''' <summary>
    ''' Must run after mvarRootNode is set. Any exception here, such as a missing Name attribute, is
    ''' swallowed by the empty Catch, and IsValid stays False.
    ''' </summary>
    Private Sub InitaliseDocument()
        Dim Child As System.Xml.XmlNode
        Dim NodeKey As String

        Try
            'Reset this member before initialisation
            mvarIsValid = False
            'Check that we have something to initalise
            If mvarRootNode Is Nothing Then
                Exit Sub
            End If
            If mvarRootNode.Attributes Is Nothing Then
                'Exit if no properties
                Exit Sub
            End If
            'If the root node does not have a properties then our definition in invalid
            If mvarRootNode.Attributes.Count <= 0 Then
                Exit Sub
            End If

            ' If the node has attributes but none named Name, this line throws and parsing stops
            ' with IsValid False.
            mvarName = CStr(mvarRootNode.Attributes("Name").Value)

            'All the collections in the report are displayed as <Collectionname> ...node with items... </Collectionname>
            If mvarRootNode.ChildNodes Is Nothing Then
                Exit Sub
            End If
            If mvarRootNode.ChildNodes.Count <= 0 Then
                Exit Sub
            End If

            For Each Child In mvarRootNode.ChildNodes

                NodeKey = Child.Name
                ' For a prefixed child such as "rd:DataSetName", the LocalName "DataSetName" is
                ' used, so the prefix does not affect matching.
                If Not Child.Prefix Is Nothing AndAlso Child.Prefix <> "" Then
                    If Not Child.LocalName Is Nothing AndAlso Child.LocalName <> "" Then
                        NodeKey = Child.LocalName
                    End If
                End If

                ' Both sides are upper-cased, so matching ignores case. Every case except
                ' DataSetName is listed but does nothing.
                Select Case NodeKey.ToUpper
                    Case "TableColumns".ToUpper
                    Case "TableGroups".ToUpper
                    Case "Footer".ToUpper
                    Case "Header".ToUpper
                    Case "DataSetName".ToUpper
                        mvarDataSetName = Child.InnerText
                    Case "Top".ToUpper
                    Case "Width".ToUpper
                    Case "Style".ToUpper
                    Case "Height".ToUpper
                End Select

            Next

            'Valid if we got a name
            If mvarName = "" Then
                Exit Sub
            End If
            ' A missing DataSetName does not make the table invalid; it only makes ReportDataSet
            ' return Nothing.
            mvarIsValid = True

        Catch ex As Exception

        End Try
    End Sub

    Public ReadOnly Property IsValid() As Boolean
        Get
            IsValid = mvarIsValid
        End Get
    End Property

    Public ReadOnly Property Server() As ReportServer
        Get
            Server = CType(Me.Report.Server, ReportServer)
        End Get
    End Property

    Public ReadOnly Property Report() As Report
        Get
            Report = CType(Me.ReportBody.Report, Report)
        End Get
    End Property

    Public ReadOnly Property ReportBody() As ReportBody
        Get
            ReportBody = mvarReportBody
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Name = mvarName
        End Get
    End Property

#Region "Data set "

    Private mvarDataSetName As String
    Private mvarReportDataSet As ReportDataSet

    Public ReadOnly Property ReportDataSet() As ReportDataSet
        Get
            ' Only a found data set is cached. When the lookup gives Nothing, each later access
            ' repeats these checks and the lookup.
            If Not (mvarReportDataSet Is Nothing) Then

                ReportDataSet = mvarReportDataSet

            ElseIf mvarDataSetName = "" Then

                ReportDataSet = Nothing

            ElseIf Me.Report Is Nothing Then

                ReportDataSet = Nothing

            ElseIf Me.Report.ReportDataSets Is Nothing Then

                ReportDataSet = Nothing

            ElseIf Me.Report.ReportDataSets.Count <= 0 Then

                ReportDataSet = Nothing

            Else
                mvarReportDataSet = CType(Me.Report.ReportDataSets.Item(mvarDataSetName), ReportDataSet)
                ReportDataSet = mvarReportDataSet
            End If
        End Get
    End Property

#End Region

End Class
End Namespace
