' Wraps one report sheet element of a solution's report file and exposes its settings as
' properties. The constructor scans the element's children once, setting the panel direction and
' marking the sheet valid when a non-empty ReportGroups child exists. Report groups are built
' lazily from that child on first access. Name, ID and Type are re-read from CDATA sections of the
' root node on every access.
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.XMLHelper
Imports Cydalio.Common.Strings
Public Class ReportSheet
    Private mvarRootNode As XmlNode
    Private mvarSolutionFile As SolutionFile

    ' Flags the document validity
    Private mvarIsValid As Boolean

    Private mvarReportGroups As ReportGroups
    Private mvarType As ReportSheetTypeEnum
    Private mvarDirection As PanelDirection

    ''' <summary>
    ''' Starts invalid with DashBoard and Horizontal defaults until the XML is read.
    ''' </summary>
    ''' <summary>
    ''' The report sheet of a report file, read from its element of the file.
    ''' </summary>
    Friend Sub New(ByVal MySolutionFile As SolutionFile, ByVal MyRootNode As XmlNode)
        ' Runs the private constructor first, so the defaults are in place before
        ' InitialiseDocument reads the XML and possibly overrides them.
        Me.New(MySolutionFile)
        mvarRootNode = MyRootNode
        InitialiseDocument()
    End Sub

    Private Sub New(ByVal MySolutionFile As SolutionFile)
        mvarSolutionFile = MySolutionFile
        mvarRootNode = Nothing
        mvarIsValid = False
        mvarType = ReportSheetTypeEnum.DashBoard
        mvarDirection = PanelDirection.Horizontal
    End Sub

    Private Sub InitialiseDocument()
        Try
            ' A missing or childless node leaves the sheet invalid, DashBoard and Horizontal.
            If mvarRootNode IsNot Nothing AndAlso mvarRootNode.ChildNodes.Count > 0 Then
                Dim xDirection As String
                For Each node As XmlNode In mvarRootNode
                    If node.Name.Equals("Direction") Then
                        ' The value is read by name from the root node rather than from the
                        ' matched child, so the first Direction element found there decides the
                        ' value; any text other than the two exact enum names keeps Horizontal.
                        xDirection = ParseCDataSection(mvarRootNode, "Direction")
                        If Not String.IsNullOrEmpty(xDirection) Then
                            Select Case xDirection
                                Case PanelDirection.Horizontal.ToString
                                    mvarDirection = PanelDirection.Horizontal
                                Case PanelDirection.Vertical.ToString
                                    mvarDirection = PanelDirection.Vertical
                            End Select
                        End If
                    End If
                    ' Validity only needs a ReportGroups element with at least one child node,
                    ' whatever kind it is; the groups themselves are not checked here.
                    If node.Name.Equals("ReportGroups") AndAlso node.ChildNodes.Count > 0 Then
                        mvarIsValid = True
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region " Properties "

    Public ReadOnly Property Solution() As Solution
        Get
            Return SolutionFile.Solution
        End Get
    End Property

    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return mvarSolutionFile
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return mvarIsValid
        End Get
    End Property

    Public ReadOnly Property RootNode() As XmlNode
        Get
            Return mvarRootNode
        End Get
    End Property

    Public ReadOnly Property ReportGroupsNode() As XmlNode
        Get
            If RootNode Is Nothing Then
                Return Nothing
            Else
                Return GetXmlNode(RootNode, "ReportGroups")
            End If
        End Get
    End Property

    Public ReadOnly Property ReportGroups() As ReportGroups
        Get
            If mvarReportGroups Is Nothing Then
                mvarReportGroups = New ReportGroups()
            End If
            ' The collection is filled only while it is empty, so a sheet whose groups all fail
            ' the filter re-reads the XML on every access.
            If mvarReportGroups.Count = 0 Then
                Try
                    Dim GroupsNode As XmlNode = ReportGroupsNode
                    If GroupsNode IsNot Nothing AndAlso GroupsNode.ChildNodes.Count > 0 Then
                        For Each ChildNode As XmlNode In GroupsNode
                            If ChildNode.Name.Equals("ReportGroup") Then
                                Dim Group As New ReportGroup(Me, ChildNode)
                                ' A group is kept only if it reports itself valid and has at least
                                ' one panel; for example, a valid group with zero panels is
                                ' dropped.
                                If Group.IsValid AndAlso Group.ReportPanels.Count > 0 Then
                                    mvarReportGroups.Add(Group)
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
            End If
            Return mvarReportGroups
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            If (RootNode Is Nothing) Then
                Return String.Empty
            Else
                ' Returns the Name CDATA value from the root node, read again on each access.
                Return CStr(ParseCDataSection(RootNode, "Name"))
            End If
        End Get
    End Property

    Public ReadOnly Property Direction() As PanelDirection
        Get
            Return mvarDirection
        End Get
    End Property

    Public ReadOnly Property ID() As String
        Get
            Dim xID As String
            If Not (RootNode Is Nothing) Then
                xID = CStr(ParseCDataSection(RootNode, "ID"))
                If String.IsNullOrEmpty(xID) Then
                    ' The generated value is not stored, so every access to a sheet without an ID
                    ' asks GuidHelper again and may return a different value.
                    xID = GuidHelper.GetGUID(False, True)
                End If
            Else
                ' A sheet without a root node has an empty ID rather than a generated one.
                xID = String.Empty
            End If
            Return xID
        End Get
    End Property

    Public ReadOnly Property Type() As ReportSheetTypeEnum
        Get
            If RootNode Is Nothing Then
                Return ReportSheetTypeEnum.DashBoard
            End If
            Dim mctexttype As String = CStr(ParseCDataSection(mvarRootNode, "Type"))
            If String.IsNullOrEmpty(mctexttype) Then
                ' An empty Type returns DashBoard without updating mvarType.
                Return ReportSheetTypeEnum.DashBoard
            End If
            ' Only the exact text "SingleReport" selects SingleReport; any other text, such as
            ' "singlereport", gives DashBoard.
            Select Case mctexttype
                Case ReportSheetTypeEnum.SingleReport.ToString
                    mvarType = ReportSheetTypeEnum.SingleReport
                Case Else
                    mvarType = ReportSheetTypeEnum.DashBoard
            End Select
            Return mvarType
        End Get
    End Property

#End Region

End Class
