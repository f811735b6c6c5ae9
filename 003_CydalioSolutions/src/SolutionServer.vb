' Represents one server that belongs to a SolutionClient and owns a list of SolutionDatabase
' items. A server is built either from a name or from a "SolutionServer" XML element. The element
' is read for a DisplayName CDATA value and for nested SolutionDatabase elements, and only
' databases that report IsValid are added. The server itself counts as valid only when it ends up
' with a non-empty name.
Imports System.Xml

Public Class SolutionServer

    Inherits SolutionBase

    Private mvarSolutionClient As SolutionClient

    Private mvarSolutionDatabases As SolutionDatabases

    Sub New(ByRef MySolutionClient As SolutionClient)

        MyBase.New()
        ' The other constructors chain here, so the parent is stored before any XML is read.
        mvarSolutionClient = MySolutionClient

    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionClient, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyParent)
        ' Parsing runs after the parent is set because each SolutionDatabase is built with Me as
        ' its owner.
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionClient, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub
    Public Overrides ReadOnly Property SolutionClient() As SolutionClient

        Get
            Return mvarSolutionClient
        End Get

    End Property

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' A server read from XML without a usable DisplayName stays invalid.
            Return Not String.IsNullOrEmpty(mvarName)
        End Get
    End Property

    Public ReadOnly Property SolutionDatabases() As SolutionDatabases
        Get

            ' The list is created on first access, and the XML loader also adds through this
            ' property.
            If mvarSolutionDatabases Is Nothing Then
                mvarSolutionDatabases = New SolutionDatabases
            End If

            Return mvarSolutionDatabases
        End Get
    End Property
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)

        ' Any exception ends parsing quietly and keeps whatever was read before it.
        Try

            ' The element is read only when it is non-null, is named exactly "SolutionServer" and
            ' has children; otherwise the server stays empty.
            If MyItemRoot Is Nothing Then

            ElseIf Not MyItemRoot.Name.Equals(GetType(SolutionServer).Name) Then
            ElseIf MyItemRoot.ChildNodes.Count <= 0 Then
            Else

                For Each MyItem As XmlElement In MyItemRoot.ChildNodes.OfType(Of XmlElement)()

                    Select Case MyItem.Name
                        Case "DisplayName"

                            ' A DisplayName whose first child is not CDATA leaves the whole sub,
                            ' so any later siblings are never read. For example, plain text in
                            ' DisplayName placed before SolutionDatabases means no databases load.
                            If MyItem.ChildNodes Is Nothing Then
                                Exit Sub
                            ElseIf MyItem.ChildNodes.Count <= 0 Then
                                Exit Sub
                            ElseIf MyItem.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then
                                Exit Sub
                            Else
                                mvarName = CType(MyItem.ChildNodes(0), XmlCDataSection).Value
                            End If

                        ' This matches an element named "SolutionDatabases".
                        Case GetType(SolutionDatabases).Name

                            If MyItem.ChildNodes Is Nothing Then
                            ElseIf MyItem.ChildNodes.Count <= 0 Then
                            Else

                                For Each MyChild As XmlElement In MyItem.ChildNodes.OfType(Of XmlElement)()

                                    ' Other child names are ignored.
                                    If MyChild.Name.Equals(GetType(SolutionDatabase).Name) Then

                                        Dim MyDatabase As SolutionDatabase = New SolutionDatabase(Me, MyChild)

                                        If MyDatabase.IsValid Then
                                            SolutionDatabases.Add(MyDatabase)
                                        End If

                                    End If

                                Next
                            End If

                    End Select

                Next


            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
