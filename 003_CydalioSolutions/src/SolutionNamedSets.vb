' Keeps solution sets in a list whose names are matched without regard to case, and reads a named
' set group from an XML element. SolutionSets adds a set only when its name is new, or returns the
' index of the set that already holds the name. SolutionNamedSetGroup stores its parent cube first
' and then parses its element. It takes ID, DisplayName and Description from CDATA children and
' builds a SolutionNamedSet from each matching child of the SolutionNamedSets element.
Option Strict On

Imports System.Xml
Imports System.ComponentModel

Public Class SolutionSets
    Inherits List(Of SolutionSet)

    ''' <summary>
    ''' Always checks for duplicates. When the name already exists, nothing is added and the index
    ''' of the set that holds that name is returned.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As SolutionSet) As Integer

        Dim MyIndex As Integer
        Dim MyResult As Boolean

        ' Names are compared upper-cased, so "Sales" and "SALES" count as the same name.
        MyResult = Not Me.CheckingExistingItem(MyCategory.Name)

        If MyResult Then
            ' Inserting at Count appends, so the new set sits at Count - 1; with three sets
            ' already held, it gets index 3.
            Me.Insert(Me.Count, MyCategory)
            MyIndex = Me.Count - 1
        Else
            ' Item returns the first set whose name matches without regard to case, and IndexOf
            ' turns it into the position the caller receives.
            MyIndex = Me.IndexOf(Me.Item(MyCategory.Name))
        End If

        Return MyIndex

    End Function

    Public Overloads Function Add(ByVal MyCategory As SolutionSet, ByVal MyCheck As Boolean) As Integer

        Dim MyIndex As Integer
        Dim MyStop As Boolean

        Dim MyResult As Boolean

        MyStop = MyCheck

        ' With MyCheck False the set is appended unchecked, so names can repeat, and lookup by
        ' name then finds only the first of them.
        If MyStop = False Then
            Me.Insert(Me.Count, MyCategory)
            MyIndex = Me.Count - 1
        Else
            ' With MyCheck True this branch behaves like the one-argument Add.
            MyResult = Not Me.CheckingExistingItem(MyCategory.Name)

            If MyResult Then
                Me.Insert(Me.Count, MyCategory)
                MyIndex = Me.Count - 1
            Else
                MyIndex = Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        End If

        Return MyIndex

    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        Dim MyItem As SolutionSet

        If Me.Count <= 0 Then
            Return False
        End If

        For Each MyItem In Me
            ' Returns True on the first match, so it stops scanning early.
            If MyItem.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next

        Return False

    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionSet
        Get

            If Me.Count <= 0 Then
                Return Nothing
            End If

            ' Gives the first match in list order, and Nothing when there is no match.
            For Each MyItem As SolutionSet In Me
                If MyItem.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return MyItem
                End If
            Next

            Return Nothing

        End Get
    End Property

End Class

Public Class SolutionNamedSetGroup
    Inherits SolutionBase

    Private mvarSolutionCube As SolutionCube
    Private mvarSolutionNamedSets As SolutionNamedSets

    Public Sub New(ByRef MySolutionCube As SolutionCube)
        ' The parent cube is kept so that SolutionClient can be taken from it.
        mvarSolutionCube = MySolutionCube
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionCube, ByVal MyItemRoot As System.Xml.XmlElement)
        ' Chaining first stores the parent, so the cube is already set when InitialiseDocument
        ' runs.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionCube, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

    Public ReadOnly Property SolutionNamedSets As SolutionNamedSets
        Get
            ' Created on first access, so parsing can add named sets without any setup step.
            If mvarSolutionNamedSets Is Nothing Then
                mvarSolutionNamedSets = New SolutionNamedSets
            End If

            Return mvarSolutionNamedSets

        End Get
    End Property

    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            ' A group counts as valid once it has a name, given either by the constructor or by a
            ' DisplayName element.
            Return Not String.IsNullOrEmpty(mvarName)
        End Get
    End Property

    Public Overrides ReadOnly Property SolutionClient As SolutionClient
        Get
            Return mvarSolutionCube.SolutionClient
        End Get
    End Property

    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As XmlElement)

        ' Any exception while parsing is caught and ignored, so the fields read before it are
        ' kept.
        Try

            Dim MyNode As XmlNode
            Dim MyElementNode As String
            Dim MySolutionNamedSet As SolutionNamedSet

            If MyItemRoot Is Nothing Then Exit Sub

            ' The root element must carry the class name exactly, or nothing is read.
            If MyItemRoot.Name.Equals(GetType(SolutionNamedSetGroup).Name) = False Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub

            For Each MyNode In MyItemRoot.ChildNodes

                MyElementNode = MyNode.Name

                If MyElementNode = "ID" Then
                    ' A missing or non-CDATA value in ID, DisplayName or Description leaves the
                    ' whole method, so later siblings are skipped, including the named sets. An
                    ' empty SolutionNamedSets element only moves on to the next sibling.
                    If MyNode.ChildNodes Is Nothing Then Exit Sub
                    If MyNode.ChildNodes.Count <= 0 Then Exit Sub
                    If MyNode.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarID = CType(MyNode.ChildNodes(0), XmlCDataSection).Value
                ElseIf MyElementNode = "DisplayName" Then
                    If MyNode.ChildNodes Is Nothing Then Exit Sub
                    If MyNode.ChildNodes.Count <= 0 Then Exit Sub
                    If MyNode.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarName = CType(MyNode.ChildNodes(0), XmlCDataSection).Value
                ElseIf MyElementNode = "Description" Then
                    If MyNode.ChildNodes Is Nothing Then Exit Sub
                    If MyNode.ChildNodes.Count <= 0 Then Exit Sub
                    If MyNode.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarDescription = CType(MyNode.ChildNodes(0), XmlCDataSection).Value
                ElseIf MyElementNode = GetType(SolutionNamedSets).Name Then

                    If MyNode.ChildNodes Is Nothing Then Continue For
                    If MyNode.ChildNodes.Count <= 0 Then Continue For

                    For Each MyMemberNode As XmlElement In MyNode.ChildNodes.OfType(Of XmlElement)()

                        ' Only child elements named SolutionNamedSet are used. Each one is built
                        ' with this group as its parent, and invalid ones are dropped.
                        If MyMemberNode.Name.Equals(GetType(SolutionNamedSet).Name) = False Then Continue For

                        MySolutionNamedSet = New SolutionNamedSet(Me, MyMemberNode)
                        If MySolutionNamedSet.IsValid = False Then Continue For

                        Me.SolutionNamedSets.Add(MySolutionNamedSet)

                    Next


                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
