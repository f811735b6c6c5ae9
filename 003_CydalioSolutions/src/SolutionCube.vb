' Represents one cube of a solution database, built either as an empty cube with a given name or
' by reading an XmlElement. Reading goes through InitialiseDocument, which takes the cube name
' from a DisplayName CDATA section. It hands each dimension, measure group, named set group and
' subquery group element to that item's own constructor, and keeps only items whose IsValid is
' true. The four item collections are created lazily by their properties, so the reader and
' callers share the same instances and never get Nothing. Client and server are not stored here
' but read through the parent database given to the constructor.
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.ReportingServices

Public Class SolutionCube
    Inherits SolutionBase

    ''' <summary>
    ''' The parent database; every constructor sets it first, and SolutionClient and SolutionServer
    ''' read through it.
    ''' </summary>
    Private mvarSolutionDatabase As SolutionDatabase
    ''' <summary>
    ''' These four collections stay Nothing until their matching property creates them on first use.
    ''' </summary>
    Private mvarSolutionDimensions As SolutionDimensions
    Private mvarSolutionMeasureGroups As SolutionMeasureGroups
    Private mvarSolutionNamedSetGroups As SolutionNamedSetGroups
    Private mvarSolutionSubQueryGroups As SolutionSubQueryGroups

    ''' <summary>
    ''' Shared by the other two constructors; it stores only the parent and leaves the name and
    ''' collections unset.
    ''' </summary>
    Public Sub New(ByRef MySolutionDatabase As SolutionDatabase)
        mvarSolutionDatabase = MySolutionDatabase
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionDatabase, ByVal MyItemRoot As System.Xml.XmlElement)
        ' The parent is stored before reading, so this cube, passed as Me to each child
        ' constructor, already has its database.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionDatabase, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

#Region "Public Properties"
    Public ReadOnly Property SolutionDimensions() As SolutionDimensions
        Get
            ' With lazy creation, a cube read with no dimensions section still returns an empty
            ' collection rather than Nothing; the other three collection properties follow the
            ' same pattern.
            If (mvarSolutionDimensions Is Nothing) Then
                mvarSolutionDimensions = New SolutionDimensions()
            End If
            Return mvarSolutionDimensions
        End Get
    End Property
    Public ReadOnly Property SolutionMeasureGroups() As SolutionMeasureGroups
        Get
            If (mvarSolutionMeasureGroups Is Nothing) Then
                mvarSolutionMeasureGroups = New SolutionMeasureGroups()
            End If
            Return mvarSolutionMeasureGroups
        End Get
    End Property
    Public ReadOnly Property SolutionNamedSetGroups() As SolutionNamedSetGroups
        Get
            If (mvarSolutionNamedSetGroups Is Nothing) Then
                mvarSolutionNamedSetGroups = New SolutionNamedSetGroups()
            End If
            Return mvarSolutionNamedSetGroups
        End Get
    End Property
    Public ReadOnly Property SolutionSubQueryGroups() As SolutionSubQueryGroups
        Get
            If (mvarSolutionSubQueryGroups Is Nothing) Then
                mvarSolutionSubQueryGroups = New SolutionSubQueryGroups()
            End If
            Return mvarSolutionSubQueryGroups
        End Get
    End Property

    Public Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get
            ' This is read from the parent on every call rather than cached, so it always reflects
            ' the database's current client.
            Return mvarSolutionDatabase.SolutionClient
        End Get
    End Property
    Public ReadOnly Property SolutionServer() As SolutionServer
        Get
            Return mvarSolutionDatabase.SolutionServer
        End Get
    End Property
    Public ReadOnly Property SolutionDatabase() As SolutionDatabase
        Get
            Return mvarSolutionDatabase
        End Get
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Only the name is checked, so a cube with no dimensions or measure groups still counts as
    ''' valid, while a read whose DisplayName was missing yields an invalid cube.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Cube.Name must be present.
            Return Not (String.IsNullOrEmpty(mvarName))
        End Get
    End Property
#End Region

#Region "Protected Methods"
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As XmlElement)
        Dim MyDimensionElement As XmlElement
        Dim MyDimension As SolutionDimension
        Dim MyMeasureGroupElement As XmlElement
        Dim MyMeasureGroup As SolutionMeasureGroup
        Dim MyNamedSetGroupElement As XmlElement
        Dim MyNamedSetGroup As SolutionNamedSetGroup
        Dim MySubQueryGroupElement As XmlElement
        Dim MySubQueryGroup As SolutionSubQueryGroup

        ' Any exception ends reading and is swallowed, so the cube keeps whatever name and items
        ' were added before it; afterwards callers can only check IsValid, which tests the name
        ' alone.
        Try
            Dim MyXmlNode As XmlNode
            Dim MyElementName As String

            If (MyItemRoot Is Nothing) Then Exit Sub
            ' The root must be named exactly SolutionCube (case-sensitive, taken from the type
            ' name); any other element leaves the cube unread and, having no name, invalid.
            If (Not MyItemRoot.Name.Equals(GetType(SolutionCube).Name)) Then Exit Sub
            If (MyItemRoot.ChildNodes.Count <= 0) Then Exit Sub
            ' Children that are not elements, such as comments, are passed over.
            For Each MyElement As XmlElement In MyItemRoot.ChildNodes.OfType(Of XmlElement)()
                MyElementName = MyElement.Name
                ' A DisplayName that is empty or whose first child is not CDATA ends the whole
                ' read, not just this element, so later sections are skipped; for example
                ' <DisplayName>Sales</DisplayName> holds a text node, leaving the name unset and
                ' dropping every section after it.
                If (MyElementName = "DisplayName") Then
                    If (MyElement.ChildNodes Is Nothing) Then Exit Sub
                    If (MyElement.ChildNodes.Count <= 0) Then Exit Sub
                    MyXmlNode = MyElement.ChildNodes(0)
                    ' The exact runtime type is compared, so only an XmlCDataSection passes.
                    If (MyXmlNode.GetType IsNot GetType(XmlCDataSection)) Then Exit Sub
                    mvarName = CType(MyXmlNode, XmlCDataSection).Value
                ElseIf (MyElementName = GetType(SolutionDimensions).Name) Then
                    If (MyElement.ChildNodes Is Nothing) Then Continue For
                    If (MyElement.ChildNodes.Count <= 0) Then Continue For
                    For Each MyDimensionElement In MyElement.ChildNodes.OfType(Of XmlElement)()
                        If (MyDimensionElement.Name.Equals(GetType(SolutionDimension).Name)) Then
                            MyDimension = New SolutionDimension(Me, MyDimensionElement)
                            ' Items failing their own IsValid are dropped without notice; repeated
                            ' items are added as they come, with no duplicate check here.
                            If (MyDimension.IsValid) Then
                                SolutionDimensions.Add(MyDimension)
                            End If
                        End If
                    Next
                ElseIf (MyElementName = GetType(SolutionMeasureGroups).Name) Then
                    If (MyElement.ChildNodes Is Nothing) Then Continue For
                    If (MyElement.ChildNodes.Count <= 0) Then Continue For
                    For Each MyMeasureGroupElement In MyElement.ChildNodes.OfType(Of XmlElement)()
                        If (MyMeasureGroupElement.Name.Equals(GetType(SolutionMeasureGroup).Name)) Then
                            MyMeasureGroup = New SolutionMeasureGroup(Me, MyMeasureGroupElement)
                            If (MyMeasureGroup.IsValid) Then
                                SolutionMeasureGroups.Add(MyMeasureGroup)
                            End If
                        End If
                    Next
                ElseIf (MyElementName = GetType(SolutionNamedSetGroups).Name) Then
                    If (MyElement.ChildNodes Is Nothing) Then Continue For
                    If (MyElement.ChildNodes.Count <= 0) Then Continue For
                    For Each MyNamedSetGroupElement In MyElement.ChildNodes.OfType(Of XmlElement)()
                        If (MyNamedSetGroupElement.Name.Equals(GetType(SolutionNamedSetGroup).Name)) Then
                            MyNamedSetGroup = New SolutionNamedSetGroup(Me, MyNamedSetGroupElement)
                            If (MyNamedSetGroup.IsValid) Then
                                SolutionNamedSetGroups.Add(MyNamedSetGroup)
                            End If
                        End If
                    Next
                ElseIf (MyElementName = GetType(SolutionSubQueryGroups).Name) Then
                    If (MyElement.ChildNodes Is Nothing) Then Continue For
                    If (MyElement.ChildNodes.Count <= 0) Then Continue For
                    For Each MySubQueryGroupElement In MyElement.ChildNodes.OfType(Of XmlElement)()
                        If (MySubQueryGroupElement.Name.Equals(GetType(SolutionSubQueryGroup).Name)) Then
                            ' As in the other sections, the new item receives this cube as its
                            ' parent, and only valid ones reach the collection through the lazily
                            ' created property.
                            MySubQueryGroup = New SolutionSubQueryGroup(Me, MySubQueryGroupElement)
                            If (MySubQueryGroup.IsValid) Then
                                SolutionSubQueryGroups.Add(MySubQueryGroup)
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
