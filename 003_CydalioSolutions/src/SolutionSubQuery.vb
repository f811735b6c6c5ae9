' Represents one sub-query owned by a SolutionSubQueryGroup, with a display name and an expression
' taken from an XML element. Both values must be non-empty for IsValid to pass. The client is
' always fetched through the owning group, so the owner reference has to be set before
' SolutionClient is read.
Imports Cydalio.Common

Public Class SolutionSubQuery
    Inherits SolutionBase

    Private mvarSolutionSubQueryGroup As SolutionSubQueryGroup

    Public Sub New(ByRef MySolutionSubQueryGroup As SolutionSubQueryGroup)
        mvarSolutionSubQueryGroup = MySolutionSubQueryGroup
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionSubQueryGroup, ByVal MyItemRoot As System.Xml.XmlElement)
        ' The owner-only constructor runs first, so the group reference is in place even when
        ' parsing bails out early.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    Private mvarExpression As String
    Public Property Expression() As String
        Get
            ' A Nothing backing value is returned as an empty string, so callers never get Nothing
            ' here.
            If String.IsNullOrEmpty(mvarExpression) = True Then Return String.Empty
            Return mvarExpression
        End Get
        Set(ByVal value As String)
            mvarExpression = value
        End Set
    End Property

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Reads the backing fields directly, so an empty name or expression makes the item
            ' invalid.
            If String.IsNullOrEmpty(mvarName) = True Then Return False
            If String.IsNullOrEmpty(mvarExpression) = True Then Return False
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get
            ' Needs a non-null group; with none, reading this property throws.
            Return mvarSolutionSubQueryGroup.SolutionClient ' Owner
        End Get
    End Property

#Region "XML"

    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)
        Try
            If MyItemRoot Is Nothing Then Exit Sub
            ' The match is case-sensitive against the type name, so any other element name is
            ' ignored entirely.
            If Not MyItemRoot.Name.Equals(GetType(SolutionSubQuery).Name) Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub

            Dim mynode As System.Xml.XmlElement
            Dim tmp As String

            For Each mynode In MyItemRoot.ChildNodes.OfType(Of System.Xml.XmlElement)()
                tmp = CType(mynode.Name, String)

                If (tmp = "DisplayName") Then
                    ' Exit Sub ends the whole parse, not just this node, so any later children
                    ' stay unread.
                    If mynode.ChildNodes Is Nothing Then Exit Sub
                    If mynode.ChildNodes.Count <= 0 Then Exit Sub
                    ' Only a CDATA first child is accepted; plain text content stops parsing.
                    If mynode.ChildNodes(0).GetType IsNot GetType(System.Xml.XmlCDataSection) Then Exit Sub
                    Me.mvarName = CType(mynode.ChildNodes(0), System.Xml.XmlCDataSection).Value

                ElseIf (tmp = "Expression") Then
                    If mynode.ChildNodes Is Nothing Then Exit Sub
                    If mynode.ChildNodes.Count <= 0 Then Exit Sub
                    If mynode.ChildNodes(0).GetType IsNot GetType(System.Xml.XmlCDataSection) Then Exit Sub
                    Me.mvarExpression = CType(mynode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                End If
            Next

        Catch ex As Exception
            ' nothing....
        End Try
    End Sub

#End Region

End Class
