' Builds a named group of sub-queries for a SolutionCube from an XML element. The parsing
' constructor stores the cube, then InitialiseDocument reads the DisplayName CDATA into the name.
' It turns each SolutionSubQuery element under SolutionSubQueries into an object with this group
' as parent, keeping only those reporting IsValid. SolutionClient comes from the cube, and the
' group is valid only once a name was read.
Imports System.Xml
#Region "SolutionSubQueryGroup"
Public Class SolutionSubQueryGroup : Inherits SolutionBase

    Private mvarSolutionCube As SolutionCube
    Private mvarSolutionSubQueries As SolutionSubQueries

    Public Sub New(ByRef MySolutionCube As SolutionCube)

        Me.mvarSolutionCube = MySolutionCube

    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionCube, ByVal MyItemRoot As System.Xml.XmlElement)
        ' The cube is set before parsing, so sub-queries created during it get a group whose
        ' SolutionClient can already be reached.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    Public ReadOnly Property SolutionSubQueries() As SolutionSubQueries
        Get

            ' The collection is created on first access, so parsing and callers share one
            ' instance.
            If mvarSolutionSubQueries Is Nothing Then
                mvarSolutionSubQueries = New SolutionSubQueries
            End If

            SolutionSubQueries = mvarSolutionSubQueries

        End Get
    End Property
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get

            IsValid = Not String.IsNullOrEmpty(mvarName)

        End Get
    End Property
    Public Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get

            Return mvarSolutionCube.SolutionClient

        End Get
    End Property
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As XmlElement)

        ' Any exception ends parsing without being raised, keeping whatever was read before it.
        Try

            If MyItemRoot Is Nothing Then Exit Sub
            ' The element name must equal the class name exactly, case included; any other element
            ' leaves the group empty.
            If Not MyItemRoot.Name.Equals(GetType(SolutionSubQueryGroup).Name) Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub

            Dim Node As XmlElement
            Dim NodeName As String

            For Each Node In MyItemRoot.ChildNodes.OfType(Of XmlElement)()

                NodeName = Node.Name

                If NodeName = "DisplayName" Then

                    If Node.ChildNodes Is Nothing Then Exit Sub
                    If Node.ChildNodes.Count <= 0 Then Exit Sub
                    ' Only a first child that is exactly a CDATA section gives the name; otherwise
                    ' the whole parse stops and later elements are not read.
                    If Node.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarName = CType(Node.ChildNodes(0), XmlCDataSection).Value

                ElseIf NodeName = GetType(SolutionSubQueries).Name Then

                    If Node.ChildNodes Is Nothing Then Continue For
                    If Node.ChildNodes.Count <= 0 Then Continue For

                    Dim SubNode As XmlElement
                    Dim SubQuery As SolutionSubQuery
                    For Each SubNode In Node.ChildNodes.OfType(Of XmlElement)()

                        If SubNode.Name.Equals(GetType(SolutionSubQuery).Name) Then

                            SubQuery = New SolutionSubQuery(Me, SubNode)
                            If SubQuery.IsValid Then
                                Me.SolutionSubQueries.Add(SubQuery)
                            End If

                        End If
                    Next


                End If


            Next

        Catch ex As Exception
        End Try


    End Sub

End Class
#End Region
