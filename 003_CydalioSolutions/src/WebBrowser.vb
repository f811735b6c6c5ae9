' Holds a web-page item of a report panel, built from its XML node. The constructor stores the
' parent panel and the node and then calls InitialiseDocument. That method reads the URL from a
' CDATA section named URL and marks the item valid. If the node has no children, the item stays
' invalid and its Url stays empty. Owner and SolutionFile are read through the parent panel, so
' both need a non-null Parent.
Imports Cydalio.Common
Imports System.Xml
Imports Cydalio.Common.Strings
Imports Cydalio.Common.XMLHelper

Public Class WebBrowser

    Protected mvarParent As ReportPanel
    Protected mvarRootNode As XmlNode
    Protected mvarIsvalid As Boolean
    Private mvarQueryUsageMode As QueryUsageMode
    Protected mvarUrl As String

    Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As XmlNode)
        mvarParent = MyParent
        mvarRootNode = MyRootNode
        mvarIsvalid = False
        mvarUrl = String.Empty
        ' InitialiseDocument is Overridable and runs from this constructor, so a subclass override
        ' runs before the subclass's own constructor body.
        InitialiseDocument()
    End Sub

    Protected Overridable Sub InitialiseDocument()
        ' Any exception, including one raised by a null root node, is caught here, and the item is
        ' left invalid with whatever URL was read so far.
        Try
            If mvarRootNode.ChildNodes Is Nothing Then Exit Sub

            If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

            ' For each child named URL, the value is read by name from the root node, not from
            ' MyNode. More than one URL child therefore yields the same lookup each pass.
            For Each MyNode As XmlNode In mvarRootNode
                Dim MyNodeName As String = MyNode.Name
                If MyNodeName = "URL" Then
                    mvarUrl = XMLHelper.ParseCDataSection(mvarRootNode, "URL")
                End If
            Next
            ' Validity is set once the loop ends, whether or not a URL child was found, so Isvalid
            ' being True does not promise a non-empty Url.
            mvarIsvalid = True
        Catch MyException As Exception
            Dim MyError As Exception = MyException
        End Try
    End Sub

    '*****************************************************************
    '' Properties
    '*****************************************************************

    Public ReadOnly Property Parent() As ReportPanel
        Get
            Return mvarParent
        End Get
    End Property

    Public ReadOnly Property Owner() As Solution
        Get
            Return Me.Parent.Solution
        End Get
    End Property

    Public ReadOnly Property SolutionFile As SolutionFile
        Get
            Return Me.Parent.SolutionFile
        End Get
    End Property

    Public ReadOnly Property Isvalid() As Boolean
        Get
            Return mvarIsvalid
        End Get
    End Property

    ''' <summary>
    ''' The constructor does not assign this property, so it reads as Pivot (the enum's zero value)
    ''' until code in the same assembly sets it.
    ''' </summary>
    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return mvarQueryUsageMode
        End Get
        Friend Set(ByVal value As QueryUsageMode)
            mvarQueryUsageMode = value
        End Set
    End Property

    Public ReadOnly Property RootNode() As XmlNode
        Get
            Return mvarRootNode
        End Get
    End Property

    Public ReadOnly Property Url() As String
        Get
            Return mvarUrl
        End Get
    End Property

    ''' <summary>
    ''' This property looks the node up again on every read, while Url holds the value captured at
    ''' construction, so later edits to the node change URLNode but not Url.
    ''' </summary>
    Public ReadOnly Property URLNode As System.Xml.XmlNode
        Get
            Return XMLHelper.GetXmlNode(Me.RootNode, "URL")
        End Get
    End Property

End Class
