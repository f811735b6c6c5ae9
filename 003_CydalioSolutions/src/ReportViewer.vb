' Wraps an XML configuration node for a report panel, reading its ServerUrl and Path children once
' at construction and exposing them along with the owning panel, solution and solution file. The
' constructor sets defaults before calling the overridable InitialiseDocument, so an override runs
' before any derived-class constructor body. Isvalid becomes True only when parsing finishes
' without an exception on a node that has children.
Option Strict On
Option Explicit On
Imports System.Xml
Imports Cydalio.Common


''' <summary>
''' This class provides the reportViewer data entries and global values
''' </summary>
''' <remarks></remarks>
Public Class ReportViewer
    Protected mvarParent As ReportPanel
    Protected mvarRootNode As XmlNode
    Protected mvarIsvalid As Boolean
    Private mvarQueryUsageMode As QueryUsageMode
    Private mvarServerUrl As String
    Private mvarPath As String
    Public Sub New(MyParent As ReportPanel, ByVal MyRootNode As XmlNode)
        MyBase.New()
        mvarPath = String.Empty
        mvarParent = MyParent
        mvarRootNode = MyRootNode
        mvarIsvalid = False
        mvarServerUrl = String.Empty
        InitialiseDocument()

    End Sub
    ''' <summary>
    ''' Reads the server url and path from the root node
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub InitialiseDocument()
        ' Any exception, including one from a null root node, is swallowed, which leaves Isvalid
        ' False.
        Try
            ' A node without children exits before Isvalid is set, so it stays False and the
            ' server url and path stay empty.
            If mvarRootNode.ChildNodes Is Nothing Then Exit Sub
            If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

            For Each xnode As XmlNode In mvarRootNode
                Dim myNodeName As String = xnode.Name

                ' Values are read by name from the root node rather than from xnode itself, and
                ' child nodes with other names are ignored.
                If myNodeName = "ServerUrl" Then
                    mvarServerUrl = CStr(XMLHelper.ParseCDataSection(mvarRootNode, "ServerUrl"))
                    Continue For
                ElseIf myNodeName = "Path" Then
                    mvarPath = CStr(XMLHelper.ParseCDataSection(mvarRootNode, "Path"))
                    Continue For
                End If
            Next xnode
            mvarIsvalid = True
        Catch ex As Exception

        End Try
    End Sub
    Public ReadOnly Property Parent() As ReportPanel
        Get
            Return mvarParent
        End Get
    End Property
    ''' <summary>
    ''' Casts the parent's Solution, and CType throws if that object is not a Solution.
    ''' </summary>
    Public ReadOnly Property Owner() As Solution
        Get
            Return CType(Parent.Solution, Solution)
        End Get
    End Property
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return CType(Parent.SolutionFile, SolutionFile)
        End Get
    End Property


    Public ReadOnly Property Isvalid() As Boolean
        Get
            Return mvarIsvalid
        End Get
    End Property
    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return mvarQueryUsageMode
        End Get
        Friend Set(ByVal Value As QueryUsageMode)
            mvarQueryUsageMode = Value

        End Set
    End Property

    Public ReadOnly Property RootNode() As XmlNode
        Get
            Return mvarRootNode
        End Get

    End Property
    Public ReadOnly Property ServerUrl() As String
        Get
            Return mvarServerUrl
        End Get
    End Property
    Public ReadOnly Property Path() As String
        Get
            Return mvarPath
        End Get
    End Property
    ''' <summary>
    ''' Looks up the node again on each call rather than using the value read at construction.
    ''' </summary>
    Public ReadOnly Property ServerUrlNode() As XmlNode
        Get
            Return XMLHelper.GetXmlNode(RootNode, "ServerUrl")
        End Get
    End Property

    Public ReadOnly Property PathNode() As XmlNode
        Get
            Return XMLHelper.GetXmlNode(RootNode, "Path")
        End Get
    End Property
End Class
