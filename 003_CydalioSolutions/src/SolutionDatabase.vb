' Builds a named database entry belonging to a SolutionServer, either from a name or by parsing an
' XML element whose DisplayName and SolutionCube children fill the entry. Cubes go into a
' collection that is created on first access and receives only cubes that report themselves valid.
' The client is not held here but reached through the owning server. SolutionDatabases keeps these
' entries in a list where names match without regard to case, so adding a known name returns the
' existing index instead of inserting.
#Region "Imports"

Imports System.Collections.Generic

Imports Cydalio.Common.Utilities
Imports Cydalio.Common.Tracing

#End Region
Public Class SolutionDatabase
    Inherits SolutionBase

#Region "Declarations"
    Private mvarSolutionServer As SolutionServer
    Private mvarSolutionCubes As SolutionCubes
#End Region

#Region " Constructors & destructors "

    Public Sub New(ByRef MySolutionServer As SolutionServer)
        Me.mvarSolutionServer = MySolutionServer
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionServer, ByVal MyItemRoot As System.Xml.XmlElement)
        ' Runs the first constructor before parsing, so the owning server is already set while the
        ' cubes are built.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionServer, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

#End Region

#Region " Public properties "

    Public ReadOnly Property SolutionCubes() As SolutionCubes
        Get

            ' Created on first use, so callers never receive Nothing, even when the XML held no
            ' cubes.
            If Me.mvarSolutionCubes Is Nothing Then
                Me.mvarSolutionCubes = New SolutionCubes
            End If

            Return Me.mvarSolutionCubes
        End Get
    End Property

#End Region

#Region " Public methods "


    ''' <summary>
    ''' Any exception is swallowed, so whatever name and cubes were parsed before the failure stay
    ''' on the object.
    ''' </summary>
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)

        Try

            Dim MyElement As System.Xml.XmlElement
            Dim mySolutionCube As SolutionCube
            Dim MyChildElement As System.Xml.XmlElement

            If MyItemRoot Is Nothing Then Exit Sub
            ' Name comparison is case sensitive: the root must be named exactly SolutionDatabase,
            ' or nothing is read.
            If Not MyItemRoot.Name().Equals(GetType(SolutionDatabase).Name()) Then Exit Sub
            If MyItemRoot.ChildNodes().Count <= 0 Then Exit Sub

            ' Children that are not elements, such as comments, are passed over.
            For Each MyElement In MyItemRoot.ChildNodes.OfType(Of System.Xml.XmlElement)()

                Select Case MyElement.Name
                    Case "DisplayName"

                        ' These checks leave the whole method, not just this case, so a
                        ' DisplayName without a leading CDATA section stops parsing and any later
                        ' SolutionCubes element is never read.
                        If MyElement.ChildNodes Is Nothing Then Exit Sub
                        If MyElement.ChildNodes.Count <= 0 Then Exit Sub
                        If MyElement.ChildNodes(0).GetType() IsNot _
                            GetType(System.Xml.XmlCDataSection) Then Exit Sub

                        Me.mvarName = CType(MyElement.ChildNodes(0),  _
                            System.Xml.XmlCDataSection).Value

                    Case GetType(SolutionCubes).Name()

                        If MyElement.ChildNodes IsNot Nothing Then
                            ' An empty SolutionCubes element only ends this case, and the loop
                            ' goes on to the next child.
                            If MyElement.ChildNodes.Count <= 0 Then Exit Select
                            For Each MyChildElement In MyElement.ChildNodes.OfType(Of System.Xml.XmlElement)()

                                If Not MyChildElement.Name.Equals(GetType(SolutionCube).Name()) _
                                    Then Continue For

                                mySolutionCube = New SolutionCube(Me, MyChildElement)

                                ' Invalid cubes are dropped without notice rather than stored.
                                If Not mySolutionCube.IsValid Then Continue For

                                Me.SolutionCubes.Add(mySolutionCube)
                            Next
                        End If
                End Select
            Next

        Catch exx As Exception
            '---The XML file is not valid
        End Try
    End Sub


    Public Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return Me.mvarSolutionServer.SolutionClient
        End Get
    End Property
    Public ReadOnly Property SolutionServer() As SolutionServer
        Get
            Return Me.mvarSolutionServer
        End Get
    End Property

    ''' <summary>
    ''' The only rule is a non-empty name, so a database read from XML with no usable DisplayName is
    ''' invalid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            '---Checking for invalid entries
            If String.IsNullOrEmpty(Me.mvarName) Then Return False

            Return True
        End Get
    End Property
#End Region

End Class

Public Class SolutionDatabases
    Inherits List(Of SolutionDatabase)


#Region " Public methods "


    ''' <summary>
    ''' With "Sales" at index 0, adding another entry named "SALES" inserts nothing and returns 0.
    ''' Otherwise the entry is appended and its new last index is returned.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As SolutionDatabase) As Integer

        If Not CheckingExistingItem(MyCategory.Name()) Then
            Me.Insert(Me.Count(), MyCategory)
        Else
            Return Me.IndexOf(Me.Item(MyCategory.Name()))
        End If

        Return Me.Count() - 1
    End Function

    Public Overloads Function Add(ByVal MyCategory As SolutionDatabase, ByVal MyCheck As Boolean) As Integer

        If MyCheck = True Then
            If Not CheckingExistingItem(MyCategory.Name()) Then
                Me.Insert(Me.Count(), MyCategory)
            Else
                Return Me.IndexOf(Me.Item(MyCategory.Name()))
            End If
        Else
            ' Skipping the check allows duplicate names; the string indexer then finds only the
            ' first of them.
            Me.Insert(Me.Count(), MyCategory)
        End If

        Return Me.Count() - 1
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count() <= 0 Then Return False

        For Each MyCategoryItem In Me
            ' Both sides are upper-cased before comparing, which makes the match case-insensitive.
            If CType(MyCategoryItem.Name(), String).ToUpper().Equals(CStr(Key).ToUpper()) Then
                Return True
            End If
        Next

        Return False

    End Function

#End Region

#Region " Public properties "

    ''' <summary>
    ''' Returns the first entry whose name matches regardless of case, or Nothing when the list is
    ''' empty or has no match.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionDatabase
        Get
            If Me.Count() <= 0 Then Return Nothing

            For Each MyRoleItem In Me
                If CType(MyRoleItem.Name(), String).ToUpper().Equals(CStr(Mykey).ToUpper()) Then
                    Return MyRoleItem
                End If
            Next

            Return Nothing
        End Get

    End Property

#End Region

End Class
