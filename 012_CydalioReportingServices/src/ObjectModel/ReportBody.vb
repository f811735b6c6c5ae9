' Parses a report body XML node into collections of tables and matrices. The constructor stores
' the owning report and root node, then parses at once. Each direct child named ReportItems has
' its Table and Matrix children wrapped, and each one that reports itself valid is added to a
' collection created on first use. IsValid turns true only if the whole walk ends without an
' exception.
Imports System.Xml

Namespace ObjectModel
  Public Class ReportBody

#Region "Member Variables"

    Private mvarReport As Report
    Private mvarRootNode As XmlNode
    Private mvarIsValid As Boolean
    Private mvarReportItemsMatrixs As ReportItemsMatrixs
    Private mvarReportItemsTables As ReportItemsTables

#End Region

#Region "Constructors"

    Public Sub New(ByRef MyReport As Report, ByRef MyRootNode As XmlNode)
      mvarReport = MyReport
      mvarRootNode = MyRootNode
      InitialseDocument()
    End Sub

#End Region
    Private Sub InitialseDocument()
      Try
        ' Starts false so that any early exit or caught exception leaves the body marked invalid.
        mvarIsValid = False

        If mvarRootNode Is Nothing Then Exit Sub
        If mvarRootNode.ChildNodes Is Nothing Then Exit Sub

        If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

        For Each XmlElement As XmlNode In mvarRootNode.ChildNodes
          Dim NodeName As String
          NodeName = XmlElement.Name
          ' A prefixed element is matched on its local name, so rd:ReportItems counts as
          ' ReportItems; upper-casing both sides makes the match case-insensitive.
          If XmlElement.Prefix IsNot Nothing AndAlso XmlElement.Prefix <> "" Then
            If XmlElement.LocalName IsNot Nothing AndAlso XmlElement.LocalName <> "" Then NodeName = XmlElement.LocalName
          End If
          Select Case NodeName.ToUpper
            Case "ReportItems".ToUpper
              If XmlElement.ChildNodes Is Nothing Then Exit Select
              If XmlElement.ChildNodes.Count <= 0 Then Exit Select
              For Each NewItem As XmlNode In XmlElement.ChildNodes
                ' Items are matched on their full name, prefix included, and any unrecognised item
                ' is skipped.
                Select Case NewItem.Name.ToUpper
                  Case "Table".ToUpper
                    ' Parse Table
                    Dim TmpTable As New ReportItemsTable(Me, NewItem)
                    ' A table that reports itself invalid is dropped without notice; passing Me
                    ' lets the item reach back to this body.
                    If TmpTable.IsValid = True Then Me.ReportItemsTables.Add(TmpTable)
                  Case "Matrix".ToUpper
                    'Parse Matrix
                    Dim TmpMatrix As New ReportItemsMatrix(Me, NewItem)
                    If TmpMatrix.IsValid = True Then Me.ReportItemsMatrixs.Add(TmpMatrix)
                  Case Else
                End Select

              Next
            ' These known children are accepted but their values are not read.
            Case "Height".ToUpper
            Case "Columns".ToUpper
            Case "ColumnSpacing".ToUpper
            Case "Style".ToUpper
            Case Else
          End Select
        Next
        mvarIsValid = True
      Catch ex As Exception
        ' Do Nothing
      End Try

    End Sub

#Region "Properties"
    ''' <summary>
    ''' Created on first access, so callers get an empty collection rather than Nothing when the
    ''' body holds no matrix.
    ''' </summary>
    Public ReadOnly Property ReportItemsMatrixs() As ReportItemsMatrixs
      Get
        If mvarReportItemsMatrixs Is Nothing Then
          mvarReportItemsMatrixs = New ReportItemsMatrixs(Me)
        End If
        Return mvarReportItemsMatrixs
      End Get
    End Property

    Public ReadOnly Property ReportItemsTables() As ReportItemsTables
      Get
        If mvarReportItemsTables Is Nothing Then
          mvarReportItemsTables = New ReportItemsTables(Me)
        End If
        Return mvarReportItemsTables
      End Get
    End Property

    Public ReadOnly Property Report() As Report
      Get
        Return mvarReport
      End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
      Get
        Return mvarIsValid
      End Get
    End Property

#End Region

  End Class
End Namespace
