' Wraps one query-parameter XML node of a report dataset query, reading its Name attribute and the
' text of its Value child element. Parsing happens once, in the constructor; IsValid becomes True
' only when a non-empty name was read and the node has children. The matching report parameter is
' found lazily by name through the query, dataset and report chain.
Namespace ObjectModel
#Region " ReportDataSetQueryParameter "
Public Class ReportDataSetQueryParameter

#Region " Member Variables "
  Private mvarReportDataSetQuery As ReportDataSetQuery

  Private mvarName As String
  Private mvarValue As String
  Private mvarIsValid As Boolean
  Private mvarRootNode As System.Xml.XmlNode
  Private mvarReportParameter As ReportParameter
#End Region

#Region " Constructors / Destructors/ Initalisation "
  Public Sub New(ByRef MyReportDataSetQuery As ReportDataSetQuery, ByRef MyNode As System.Xml.XmlNode)
    mvarReportDataSetQuery = MyReportDataSetQuery
    mvarRootNode = MyNode
    mvarIsValid = False
    mvarName = ""
    mvarValue = ""
    mvarReportParameter = Nothing
    ' Runs after the fields are reset, so a node that fails parsing leaves Name and Value empty
    ' and IsValid False.
    InitaliseDocument()
  End Sub

  Private Sub InitaliseDocument()
    Dim XElement As System.Xml.XmlNode
    Dim DesignerNode As String
    Dim mvarNodeName As String


    Try
      mvarIsValid = False
      If mvarRootNode Is Nothing Then Exit Sub
      If mvarRootNode.Attributes Is Nothing Then Exit Sub
      If mvarRootNode.Attributes.Count <= 0 Then Exit Sub
      ' An absent Name attribute makes this line throw; the empty Catch then leaves IsValid False.
      mvarName = mvarRootNode.Attributes("Name").Value
      If mvarRootNode.ChildNodes Is Nothing Then Exit Sub
      ' A node with a name but no children exits here, so IsValid stays False.
      If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

      For Each XElement In mvarRootNode.ChildNodes
        DesignerNode = XElement.Name
        ' A prefixed element such as "rd:Value" is matched by its local name "Value"; the
        ' comparison ignores case.
        If XElement.Prefix IsNot Nothing AndAlso XElement.Prefix <> "" Then
          If XElement.LocalName IsNot Nothing AndAlso XElement.LocalName <> "" Then
            DesignerNode = XElement.LocalName
          End If
        End If
        mvarNodeName = DesignerNode.ToUpper
        If mvarNodeName = "Value".ToUpper Then
          ' If several Value children exist, the last one wins.
          mvarValue = XElement.InnerText
        End If
      Next
      If mvarName = "" Then Exit Sub ' Not vavlid
      mvarIsValid = True
    Catch ex As Exception
    End Try
  End Sub
#End Region

#Region " Public Properties "
  Public ReadOnly Property ReportParameter() As ReportParameter
    Get
      ' A lookup that returns Nothing is not cached, so it is retried on every access.
      If mvarReportParameter Is Nothing Then
        If mvarName = "" Then Return Nothing
        If Me.Report Is Nothing Then Return Nothing
        If Me.Report.ReportParameters Is Nothing Then Return Nothing
        If Me.Report.ReportParameters.Count <= 0 Then Return Nothing
        mvarReportParameter = Me.Report.ReportParameters(mvarName)
      End If
      Return mvarReportParameter
    End Get
  End Property
  Public ReadOnly Property Report() As Report
    Get
      Return Me.ReportDataSet.Report
    End Get
  End Property
  Public ReadOnly Property Server() As ReportServer
    Get
      Return CType(Me.Report, CatalogItem).Server
    End Get
  End Property
  Public ReadOnly Property ReportDataSet() As ReportDataSet
    Get
      Return Me.ReportDataSetQuery.ReportDataSet
    End Get
  End Property
  Public ReadOnly Property ReportDataSetQuery() As ReportDataSetQuery
    Get
      Return mvarReportDataSetQuery
    End Get
  End Property
  Public ReadOnly Property IsValid() As Boolean
    Get
      Return mvarIsValid
    End Get
  End Property
  Public ReadOnly Property Name() As String
    Get
      Return mvarName
    End Get
  End Property
  Public ReadOnly Property Value() As String
    Get
      Return mvarValue
    End Get
  End Property
#End Region

End Class
#End Region
End Namespace
