' Represents one hierarchy under a SolutionDimension, holding its name and lazily created
' collections of SolutionMember and SolutionSet items, and can fill itself from an XML element.
' Each constructor first stores the parent dimension, then either sets the name or reads the
' element. SolutionClient is taken from that parent, and child items are built with this hierarchy
' as their parent while the element is read.
Imports System.Xml
Public Class SolutionHierarchy
    Inherits SolutionBase
    Private mvarSolutionDimension As SolutionDimension
    Public Sub New(ByRef MySolutionDimension As SolutionDimension)
        mvarSolutionDimension = MySolutionDimension
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionDimension, ByVal MyItemRoot As System.Xml.XmlElement)
        ' The parent is stored before the element is read, so SolutionClient can be answered while
        ' child items are being built.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionDimension, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub
    Private mvarSolutionMembers As SolutionMembers
    Public ReadOnly Property SolutionMembers() As SolutionMembers
        Get
            ' Created on first use, so this property never returns Nothing, even when the XML held
            ' no members.
            If mvarSolutionMembers Is Nothing Then
                mvarSolutionMembers = New SolutionMembers

            End If
            Return mvarSolutionMembers
        End Get
    End Property
    Private mvarSolutionSets As SolutionSets
    Public ReadOnly Property SolutionSets() As SolutionSets
        Get
            If mvarSolutionSets Is Nothing Then
                mvarSolutionSets = New SolutionSets
            End If
            Return mvarSolutionSets
        End Get
    End Property
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Only the name is checked: a hierarchy read from XML is valid only if its DisplayName
            ' held a CDATA section with non-empty text.
            Return Not String.IsNullOrEmpty(mvarName)
        End Get
    End Property
    Public Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return mvarSolutionDimension.SolutionClient
        End Get
    End Property
    Protected Overrides Sub InitialiseDocument(MyItemRoot As XmlElement)
        ' Any exception ends reading without notice; a name already set and items already added
        ' are kept.
        Try
            ' Each guard leaves the object unchanged: the element must be named
            ' "SolutionHierarchy" and have children.
            If MyItemRoot Is Nothing Then Exit Sub
            If Not MyItemRoot.Name.Equals(GetType(SolutionHierarchy).Name) Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub
            ' Children that are not elements, such as comments, are passed over.
            For Each MyRootChild As XmlElement In MyItemRoot.ChildNodes.OfType(Of XmlElement)()
                Select Case MyRootChild.Name
                    Case "DisplayName"
                        ' Unlike the other cases these guards leave the whole Sub, so when
                        ' DisplayName is empty or its first child is not CDATA, no later sibling
                        ' elements are read.
                        If MyRootChild.ChildNodes Is Nothing Then Exit Sub
                        If MyRootChild.ChildNodes.Count <= 0 Then Exit Sub
                        If MyRootChild.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                        mvarName = CType(MyRootChild.ChildNodes(0), XmlCDataSection).Value
                    Case GetType(SolutionMembers).Name
                        If MyRootChild.ChildNodes Is Nothing Then Exit Select
                        If MyRootChild.ChildNodes.Count <= 0 Then Exit Select
                        For Each MyKeyDescriptionItem As XmlElement In MyRootChild.ChildNodes.OfType(Of XmlElement)()
                            ' Only SolutionMember elements are used, and only items reporting
                            ' IsValid are added.
                            If Not MyKeyDescriptionItem.Name.Equals(GetType(SolutionMember).Name) Then Continue For
                            Dim mvarKeyDescription As New SolutionMember(Me, MyKeyDescriptionItem)
                            If mvarKeyDescription.IsValid Then Me.SolutionMembers.Add(mvarKeyDescription)
                        Next
                    Case GetType(SolutionSets).Name
                        If MyRootChild.ChildNodes Is Nothing Then Exit Select
                        If MyRootChild.ChildNodes.Count <= 0 Then Exit Select
                        For Each MyMemberItem As XmlElement In MyRootChild.ChildNodes.OfType(Of XmlElement)()
                            If Not MyMemberItem.Name.Equals(GetType(SolutionSet).Name) Then Continue For
                            Dim mvarMember As New SolutionSet(Me, MyMemberItem)
                            If mvarMember.IsValid Then Me.SolutionSets.Add(mvarMember)
                        Next
                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
