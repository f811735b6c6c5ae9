' Wraps one report group element of a solution file, belonging to a ReportSheet, and reads its
' name, lag and panels from that element on demand. The public constructor chains to the private
' one for default state, stores the element, then runs InitialiseDocument, which sets IsValid. The
' ReportPanels property builds its list lazily from the ReportPanels child element. Exceptions
' during validation, panel loading and writing Lag are swallowed, so callers see partial results
' rather than errors.
Imports Cydalio.Common.Strings
Imports Cydalio.Common.XMLHelper

Public Class ReportGroup

    Private mvarRootNode As Xml.XmlNode
    Private mvarReportSheet As ReportSheet
    Private mvarIsValid As Boolean
    Private mvarReportPanels As ReportPanels
    ''' <summary>
    ''' Set once per instance from GuidHelper.GetGUID, not read from the XML.
    ''' </summary>
    Private mvarID As String

    Public ReadOnly Property ID() As String
        Get
            Return mvarID
        End Get
    End Property


    Public ReadOnly Property Solution() As Solution
        Get
            Return Me.ReportSheet.Solution
        End Get
    End Property

    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return Me.ReportSheet.SolutionFile
        End Get
    End Property

    Public ReadOnly Property ReportSheet() As ReportSheet
        Get
            Return mvarReportSheet
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return mvarIsValid
        End Get
    End Property

    Public ReadOnly Property RootNode() As Xml.XmlNode
        Get
            Return mvarRootNode
        End Get
    End Property

    ''' <summary>
    ''' The panel group of a sheet, read from its element of the file.
    ''' </summary>
    Friend Sub New(ByVal MyReportSheet As ReportSheet, ByVal MyRootNode As Xml.XmlNode)
        ' The chained constructor must run first so the ID and defaults exist before the node is
        ' stored and validated.
        Me.New(MyReportSheet)
        mvarRootNode = MyRootNode
        InitialiseDocument()
    End Sub

    Private Sub New(ByVal MyReportSheet As ReportSheet)
        mvarReportSheet = MyReportSheet
        mvarID = GuidHelper.GetGUID(False, True)
        mvarRootNode = Nothing
        mvarIsValid = False
    End Sub

    Private Sub InitialiseDocument()

        Try
            ' A missing or childless element leaves IsValid False.
            If mvarRootNode Is Nothing OrElse mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

            Dim MyChildNode As Xml.XmlNode
            Dim FoundCorrectNode As Boolean

            ' The loop does not stop at the first match, but IsValid is never reset, so any one
            ' "ReportPanels" child with children makes the group valid.
            For Each MyChildNode In mvarRootNode
                FoundCorrectNode = MyChildNode.Name.Equals("ReportPanels") AndAlso MyChildNode.ChildNodes.Count > 0
                If FoundCorrectNode Then
                    mvarIsValid = True
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    Public ReadOnly Property ReportPanelsNode() As Xml.XmlNode
        Get
            If Me.RootNode Is Nothing Then
                Return Nothing
            Else
                Return GetXmlNode(Me.RootNode, "ReportPanels")
            End If
        End Get
    End Property

    Public ReadOnly Property ReportPanels() As ReportPanels
        Get
            ' The list is created on first access and then kept for later calls.
            If mvarReportPanels Is Nothing Then
                mvarReportPanels = New ReportPanels()
            End If
            ' Loading happens only while the list is empty. When no panel is valid, every access
            ' parses the XML again.
            If mvarReportPanels.Count = 0 Then

                Try

                    Dim MyReportSectionNode As Xml.XmlNode = Me.ReportPanelsNode()
                    If MyReportSectionNode IsNot Nothing AndAlso MyReportSectionNode.ChildNodes.Count > 0 Then
                        Dim MyChildNode As Xml.XmlNode
                        Dim MyReportPanel As ReportPanel
                        Dim GoodValue As Boolean


                        For Each MyChildNode In MyReportSectionNode
                            If MyChildNode.Name.Equals("ReportPanel") Then
                                ' Each "ReportPanel" child becomes a panel, and only those
                                ' reporting IsValid are kept. For example, three children with one
                                ' invalid give a count of 2.
                                MyReportPanel = New ReportPanel(Me, MyChildNode)
                                GoodValue = MyReportPanel.IsValid
                                If GoodValue Then
                                    mvarReportPanels.Add(MyReportPanel)
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
            End If
            Return mvarReportPanels
        End Get
    End Property

    Public Property Name() As String
        Get
            If Me.RootNode Is Nothing Then
                Return String.Empty
            Else

                ' Without a root node the name is an empty string.
                Return ParseCDataSection(Me.RootNode, "Name")
            End If
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property Lag() As Integer
        Get
            Dim retValue As Integer
            Dim txtValue As String
            If Me.RootNode Is Nothing Then
                retValue = 0
            Else
                txtValue = ParseCDataSection(Me.RootNode, "Lag")
                ' Text that IsNumeric accepts can still fail the stricter parse.
                If Not String.IsNullOrEmpty(txtValue) AndAlso IsNumeric(txtValue) Then

                    ' The parse uses the invariant culture and integer style only. "12" gives 12,
                    ' while "1.5" or a value beyond Integer range gives 0.
                    If Not Integer.TryParse(txtValue, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, retValue) Then retValue = 0
                Else
                    retValue = 0
                End If
            End If
            Return retValue
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The value is written back as the text of the "Lag" section.
                SetCDataSectionValue(Me.RootNode, "Lag", Value.ToString)
            Catch ex As Exception

            End Try


        End Set
    End Property


End Class
