' Holds one named set within a SolutionNamedSetGroup, read from an XML element whose child
' elements carry their values as CDATA sections, and turns it into a connector NamedSet. The
' constructor that takes an XmlElement stores the parent, then has InitialiseDocument fill the
' name, ID, description, expression and dimensions. IsValid decides whether enough was read, and
' GetNamedSet copies the values into a new session-scoped connector set. SolutionClient is read
' through the parent group, so every instance depends on the group passed at construction.
Imports Cydalio.Common

Public Class SolutionNamedSet
    Inherits SolutionBase

#Region "Member Variables"

    ''' <summary>
    ''' Parent group that SolutionClient reads through; if it is Nothing, reading SolutionClient
    ''' throws a NullReferenceException.
    ''' </summary>
    Private mvarSolutionNamedSetGroup As SolutionNamedSetGroup
    Private mvarExpression As String
    Private mvarSetDimensions As String

#End Region 'Member Variables

#Region "Constructor"
    ''' <summary>
    ''' Only stores the parent; the other constructors chain here first so the parent is set before
    ''' any parsing or naming.
    ''' </summary>
    Public Sub New(ByRef MySolutionNamedSetGroup As SolutionNamedSetGroup)
        mvarSolutionNamedSetGroup = MySolutionNamedSetGroup
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionNamedSetGroup, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionNamedSetGroup, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

#End Region 'Constructor

#Region "Properties"

    ''' <summary>
    ''' Requires name, expression and set dimensions all to be non-empty; ID and description are not
    ''' checked. For example, an element with DisplayName and Expression but no Dimensions child
    ''' gives False.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If String.IsNullOrEmpty(Me.mvarName) Then
                Return False
            ElseIf String.IsNullOrEmpty(Me.mvarExpression) Then
                Return False
            ElseIf String.IsNullOrEmpty(Me.mvarSetDimensions) Then
                Return False

            Else
                Return True
            End If
        End Get
    End Property

    Public Property Expression() As String
        Get
            ' Turns Nothing into an empty string, so callers such as GetNamedSet never receive
            ' Nothing.
            If String.IsNullOrEmpty(Me.mvarExpression) Then
                Return String.Empty
            Else
                Return Me.mvarExpression
            End If
        End Get
        Set(ByVal value As String)
            Me.mvarExpression = value
        End Set
    End Property

    Public Property SetDimensions() As String
        Get
            ' Same Nothing-to-empty rule as Expression.
            If String.IsNullOrEmpty(mvarSetDimensions) Then
                Return String.Empty
            Else
                Return Me.mvarSetDimensions
            End If
        End Get

        Set(ByVal value As String)
            Me.mvarSetDimensions = value
        End Set
    End Property

    Public Overloads Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return mvarSolutionNamedSetGroup.SolutionClient
        End Get
    End Property

#End Region 'Properties

#Region "Functions"

    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)
        Try
            ' Each early exit leaves the object as constructed, with only the parent and any name
            ' already given.
            If MyItemRoot Is Nothing Then Exit Sub
            ' The root element's name must equal this class's name, "SolutionNamedSet", or nothing
            ' is read.
            If Not MyItemRoot.Name.Equals(GetType(SolutionNamedSet).Name) Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub

            Dim NodeEnum As System.Collections.IEnumerator
            'Try and read whatever elements we can
            Dim MyChildNode As System.Xml.XmlElement
            Dim MyContentNode As String
            Dim MySkip As Boolean

            Try
                ' OfType keeps only element children, so comments and whitespace text between
                ' elements are skipped.
                NodeEnum = MyItemRoot.ChildNodes.OfType(Of System.Xml.XmlElement)().GetEnumerator
                While NodeEnum.MoveNext
                    'Try and populate each valid property, we don't need to worry about
                    'the validity of this document at this point
                    MyChildNode = CType(NodeEnum.Current, System.Xml.XmlElement)

                    MyContentNode = CType(MyChildNode, System.Xml.XmlElement).Name

                    ' Every branch needs the element's first child to be a CDATA section. An empty
                    ' element or plain text runs Exit Sub, which stops the whole read. For
                    ' example, <Expression>abc</Expression> placed before <Dimensions> leaves both
                    ' expression and dimensions unset, so IsValid is False.
                    If MyContentNode = "DisplayName" Then
                        If MyChildNode.ChildNodes Is Nothing Then Exit Sub
                        If MyChildNode.ChildNodes.Count <= 0 Then Exit Sub
                        MySkip = Not MyChildNode.ChildNodes.Item(0).GetType Is GetType(System.Xml.XmlCDataSection) 'Require CData
                        If MySkip Then Exit Sub 'Missing Data
                        mvarName = CType(CType(MyChildNode.ChildNodes.Item(0), System.Xml.XmlCDataSection).Value, String)

                    ElseIf MyContentNode = "Expression" Then
                        If MyChildNode.ChildNodes Is Nothing Then Exit Sub
                        If MyChildNode.ChildNodes.Count <= 0 Then Exit Sub
                        MySkip = Not MyChildNode.ChildNodes.Item(0).GetType Is GetType(System.Xml.XmlCDataSection) 'Require CData
                        If MySkip Then Exit Sub 'Missing Data
                        mvarExpression = CType(CType(MyChildNode.ChildNodes.Item(0), System.Xml.XmlCDataSection).Value, String)

                    ElseIf MyContentNode = "ID" Then
                        If MyChildNode.ChildNodes Is Nothing Then Exit Sub
                        If MyChildNode.ChildNodes.Count <= 0 Then Exit Sub
                        MySkip = Not MyChildNode.ChildNodes.Item(0).GetType Is GetType(System.Xml.XmlCDataSection) 'Require CData
                        If MySkip Then Exit Sub 'Missing Data
                        mvarID = CType(CType(MyChildNode.ChildNodes.Item(0), System.Xml.XmlCDataSection).Value, String)

                    ElseIf MyContentNode = GetType(Cydalio.Connectors.Olap.Dimensions).Name Then
                        If MyChildNode.ChildNodes Is Nothing Then Exit Sub
                        If MyChildNode.ChildNodes.Count <= 0 Then Exit Sub
                        MySkip = Not MyChildNode.ChildNodes.Item(0).GetType Is GetType(System.Xml.XmlCDataSection) 'Require CData
                        If MySkip Then Exit Sub 'Missing Data
                        mvarSetDimensions = CType(CType(MyChildNode.ChildNodes.Item(0), System.Xml.XmlCDataSection).Value, String)

                    ElseIf MyContentNode = "Description" Then
                        If MyChildNode.ChildNodes Is Nothing Then Exit Sub
                        If MyChildNode.ChildNodes.Count <= 0 Then Exit Sub
                        MySkip = Not MyChildNode.ChildNodes.Item(0).GetType Is GetType(System.Xml.XmlCDataSection) 'Require CData
                        If MySkip Then Exit Sub 'Missing Data
                        mvarDescription = CType(CType(MyChildNode.ChildNodes.Item(0), System.Xml.XmlCDataSection).Value, String)

                    End If
                End While

            Finally
                ' Runs on every exit, including the early Exit Sub branches, so the enumerator is
                ' disposed when it supports that.
                If TypeOf (NodeEnum) Is System.IDisposable Then
                    CType(NodeEnum, System.IDisposable).Dispose()
                End If
            End Try

        Catch ex As Exception
        End Try

    End Sub

    Public Overloads Function GetNamedSet(ByRef MyNamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup) As Cydalio.Connectors.Olap.NamedSet
        Dim MyNamedSet As Cydalio.Connectors.Olap.NamedSet
        ' The new connector set is created for the group passed in, not for this item's own parent
        ' group.
        MyNamedSet = New Cydalio.Connectors.Olap.NamedSet(MyNamedSetGroup)

        'Copy base properties
        MyNamedSet.Name = Me.Name
        ' Caption mirrors the name, and the unique name wraps it in brackets; a name Top10 gives
        ' "[Top10]".
        MyNamedSet.Caption = MyNamedSet.Name
        MyNamedSet.UniqueName = String.Concat("[", MyNamedSet.Name, "]")
        ' Scope is always Session, whatever was read.
        MyNamedSet.SetScope = Cydalio.Connectors.Olap.NamedSetScopeType.Session
        ' Goes through the property getters, so unset dimensions or expression arrive as empty
        ' strings and never as Nothing.
        MyNamedSet.SetDimensions = Me.SetDimensions
        MyNamedSet.SetExpression = Me.Expression

        Return MyNamedSet
    End Function


#End Region

End Class
