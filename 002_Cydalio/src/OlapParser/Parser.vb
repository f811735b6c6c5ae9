' Holds the state for building the MDX of one pivot axis. It keeps collections of parser objects,
' hierarchies, filter members and functions, plus flags and WITH-clause fragments kept as strings.
' Instances come only from the CreateInstance factories, the builder-taking constructor, or Clone,
' because the base constructor is private. The read-only collection properties create an empty
' collection the first time they are read, so callers never get Nothing from them. WithMdx
' assembles the WITH text on every read from a computed expression followed by the stored set and
' member fragments.
Imports Cydalio.Common

Namespace OlapParser
Partial Public Class Parser

    Private mvarParserObjects As ParserObjects
    Private mvarParserHierarchies As ParserHierarchies
    Private mvarUseGenerateFunction As Boolean
    Private mvarUseCrossProduct As Boolean
    Private mvarSelectMdx As String
    Private mvarWithMdx As String
    Private mvarParserFilterMembers As ParserFilterMembers
    Private mvarParserFunctions As ParserFunctions
    Private mvarIsNullableAxis As Boolean
    Private mvarEnableDistinctMembers As Boolean
    Private mvarMemberPropertyClause As String

    ''' <summary>
    ''' Axis this parser builds for; it is fixed at construction and Clone lets the caller give a
    ''' different one.
    ''' </summary>
    Private mvarPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
    Private mvarWithSet As String
    Private mvarWithMember As String
    Private mvarParserBuilder As ParserBuilder
    Private mvarInsertProperties As Cydalio.Olap.Data.PivotProperties
    Private mvarWithSetUniqueName As String
    ''' <summary>
    ''' WITH fragment that WithMdx places before mvarWithSet; empty means it is left out.
    ''' </summary>
    Private mvarWithSetTotal As String
    Private mvarSetExpression As String

    ''' <summary>
    ''' Sets every flag to False and the WITH fragments to empty strings, so WithMdx appends nothing
    ''' until other code fills them.
    ''' </summary>
    Private Sub New(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex)
        Me.mvarParserObjects = New ParserObjects
        Me.mvarParserHierarchies = New ParserHierarchies
        Me.mvarIsNullableAxis = False
        Me.mvarUseCrossProduct = False
        Me.mvarPivotAxisIndex = MyPivotAxisIndex
        Me.mvarWithSet = String.Empty
        Me.mvarWithMember = String.Empty
        Me.mvarWithSetTotal = String.Empty

        Me.mvarEnableDistinctMembers = False
        Me.mvarParserBuilder = Nothing
    End Sub

    ''' <summary>
    ''' Runs the private constructor first, then keeps the builder reference.
    ''' </summary>
    Friend Sub New(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex, ByVal MyParserBuilder As ParserBuilder)
        Me.New(MyPivotAxisIndex)
        Me.mvarParserBuilder = MyParserBuilder
    End Sub

    ''' <summary>
    ''' Copies only the three Boolean flags, the non-empty collections and the builder reference, so
    ''' other fields keep the constructor defaults in the copy.
    ''' </summary>
    Friend Function Clone(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex) As Parser
        Dim mParser As Parser = Nothing
        Dim myParser As Parser = Nothing

        myParser = New Parser(MyPivotAxisIndex) 'added for axisindex 
        myParser.UseGenerateFunction = Me.UseGenerateFunction
        myParser.UseCrossProduct = Me.UseCrossProduct
        myParser.IsNullableAxis = Me.IsNullableAxis
        ' An empty or missing source collection is not cloned, so the copy keeps the fresh empty
        ' ParserObjects from its constructor.
        If Not Me.mvarParserObjects Is Nothing AndAlso Me.mvarParserObjects.Count > 0 Then
            myParser.mvarParserObjects = Me.mvarParserObjects.Clone()
        End If
        If Not Me.ParserHierarchies Is Nothing AndAlso Me.ParserHierarchies.Count > 0 Then
            myParser.mvarParserHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
        End If
        ' ParserFunctions is not created in the constructor, so the copy's field stays Nothing
        ' unless the source has at least one function.
        If Not Me.mvarParserFunctions Is Nothing Then
            If Me.ParserFunctions.Count > 0 Then
                myParser.mvarParserFunctions = CType(Me.mvarParserFunctions.Clone(), ParserFunctions)
            End If
        End If
        ' The builder is shared by reference, not duplicated, so both parsers point at the same
        ' ParserBuilder.
        If Not Me.mvarParserBuilder Is Nothing Then
            myParser.mvarParserBuilder = Me.mvarParserBuilder
        End If
        mParser = myParser
        Return mParser
    End Function

    ''' <summary>
    ''' Stores the passed collection itself, not a copy, so later changes by the caller show up in
    ''' this parser.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex, ByVal MyParserObjects As ParserObjects, Optional ByVal MyExtract As Boolean = False) As Parser
        Dim myParser As Parser
        myParser = New Parser(MyPivotAxisIndex)
        myParser.mvarParserObjects = MyParserObjects
        ' Extraction runs only when asked, after the collection is in place, because
        ' ExtractParserObjects works on mvarParserObjects.
        If MyExtract Then
            myParser.ExtractParserObjects()
        End If
        Return myParser
    End Function
    ''' <summary>
    ''' Creates a parser with no builder whose collections are created empty on first access.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex) As Parser
        Dim myParser As Parser
        myParser = New Parser(MyPivotAxisIndex)
        Return myParser
    End Function
    Public Property UseGenerateFunction() As Boolean
        Get
            UseGenerateFunction = Me.mvarUseGenerateFunction
        End Get
        Set(ByVal value As Boolean)
            Me.mvarUseGenerateFunction = value
        End Set
    End Property

    Public Property UseCrossProduct() As Boolean
        Get
            UseCrossProduct = Me.mvarUseCrossProduct
        End Get
        Set(ByVal value As Boolean)
            Me.mvarUseCrossProduct = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily creates the collection, so a parser from Clone or CreateInstance always returns a
    ''' usable instance even if Nothing was passed in.
    ''' </summary>
    Public ReadOnly Property ParserObjects() As ParserObjects
        Get
            If Me.mvarParserObjects Is Nothing Then
                Me.mvarParserObjects = New ParserObjects
            End If
            ParserObjects = Me.mvarParserObjects
        End Get
    End Property

    ''' <summary>
    ''' Turns a Nothing field into an empty string so callers can concatenate without null checks.
    ''' </summary>
    Public ReadOnly Property SelectMdx() As String
        Get
            If String.IsNullOrEmpty(Me.mvarSelectMdx) Then
                Me.mvarSelectMdx = String.Empty
            End If
            SelectMdx = Me.mvarSelectMdx
        End Get
    End Property
    Public ReadOnly Property WithMdx() As String
        Get
            If String.IsNullOrEmpty(Me.mvarWithMdx) Then
                Me.mvarWithMdx = String.Empty
            End If
            ' The earlier value of mvarWithMdx is discarded here, so each read rebuilds the text
            ' from GetWithExpression and the current fragments.
            Me.mvarWithMdx = Me.GetWithExpression()
            'need the setTotal BEFORE the withSet
            If String.IsNullOrEmpty(Me.mvarWithSetTotal) = False Then
                ' Order is fixed as total set, then set, then member, each starting on a new line,
                ' because the set text may refer to the total set.
                Me.mvarWithMdx &= vbCrLf
                Me.mvarWithMdx &= Me.mvarWithSetTotal
            End If
            If String.IsNullOrEmpty(Me.mvarWithSet) = False Then
                Me.mvarWithMdx &= vbCrLf
                Me.mvarWithMdx &= Me.mvarWithSet
            End If
            If String.IsNullOrEmpty(Me.mvarWithMember) = False Then
                Me.mvarWithMdx &= vbCrLf
                Me.mvarWithMdx &= Me.mvarWithMember
            End If

            WithMdx = Me.mvarWithMdx
        End Get
    End Property
    ''' <summary>
    ''' Lazily created like ParserObjects; Clone reads this property, so calling Clone creates an
    ''' empty collection in the source if it had none.
    ''' </summary>
    Public ReadOnly Property ParserHierarchies() As ParserHierarchies
        Get
            If Me.mvarParserHierarchies Is Nothing Then
                Me.mvarParserHierarchies = New ParserHierarchies
            End If
            ParserHierarchies = Me.mvarParserHierarchies
        End Get
    End Property
    Public ReadOnly Property ParserFilterMembers() As ParserFilterMembers
        Get
            If Me.mvarParserFilterMembers Is Nothing Then
                Me.mvarParserFilterMembers = New ParserFilterMembers
            End If
            ParserFilterMembers = Me.mvarParserFilterMembers
        End Get
    End Property
    Public ReadOnly Property ParserFunctions() As ParserFunctions
        Get
            If Me.mvarParserFunctions Is Nothing Then
                Me.mvarParserFunctions = New ParserFunctions
            End If
            ParserFunctions = Me.mvarParserFunctions
        End Get
    End Property
    Public Property IsNullableAxis() As Boolean
        Get
            IsNullableAxis = Me.mvarIsNullableAxis
        End Get
        Set(ByVal value As Boolean)
            Me.mvarIsNullableAxis = value

        End Set
    End Property

    Public Property EnableDistinctMembers() As Boolean
        Get
            EnableDistinctMembers = Me.mvarEnableDistinctMembers
        End Get
        Set(ByVal value As Boolean)
            Me.mvarEnableDistinctMembers = value
        End Set
    End Property
    ''' <summary>
    ''' Turns Nothing into an empty string.
    ''' </summary>
    Public ReadOnly Property MemberPropertyClause() As String
        Get
            If String.IsNullOrEmpty(Me.mvarMemberPropertyClause) = True Then
                Me.mvarMemberPropertyClause = String.Empty
            End If
            MemberPropertyClause = Me.mvarMemberPropertyClause

        End Get
    End Property
    ''' <summary>
    ''' Returns a new collection for the given hierarchy, never Nothing; MyParserHierarchy must not
    ''' be Nothing because its Hierarchy is read first.
    ''' </summary>
    Public ReadOnly Property CalculatedMembers(ByVal MyParserHierarchy As ParserHierarchy) As Cydalio.Connectors.Olap.CalculatedMembers
        Get
            Dim mCalculatedMembers As Cydalio.Connectors.Olap.CalculatedMembers = Nothing
            Dim myCalculatedMembers As Cydalio.Connectors.Olap.CalculatedMembers
            Dim myParserObject As ParserObject = Nothing

            myCalculatedMembers = New Cydalio.Connectors.Olap.CalculatedMembers(MyParserHierarchy.Hierarchy)
            ' Reads the field directly rather than the lazy property, so a parser with no objects
            ' returns the empty collection without creating ParserObjects.
            If Me.mvarParserObjects Is Nothing Then
                mCalculatedMembers = myCalculatedMembers
                Return mCalculatedMembers
            End If
            If Me.mvarParserObjects.Count <= 0 Then
                mCalculatedMembers = myCalculatedMembers
                Return mCalculatedMembers
            End If
            ' A parser object is taken only if it has a hierarchy whose UniqueName equals the
            ' requested one and its Type is CalculatedMember; for example, with two calculated
            ' members on the same hierarchy and one on another, the result holds two.
            For Each myParserObject In Me.mvarParserObjects
                If myParserObject IsNot Nothing _
                AndAlso myParserObject.ParserHierarchy IsNot Nothing _
                AndAlso myParserObject.ParserHierarchy.UniqueName = MyParserHierarchy.UniqueName _
                Then
                    If myParserObject.Type = ParserObjectEnum.CalculatedMember Then
                        ' The exact runtime type must be CalculatedMember; a subclass fails the
                        ' GetType comparison and is left out.
                        If myParserObject.ServerObject IsNot Nothing AndAlso myParserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            myCalculatedMembers.Add(CType(myParserObject.ServerObject, Cydalio.Connectors.Olap.CalculatedMember))
                        End If
                    End If
                End If
            Next
            mCalculatedMembers = myCalculatedMembers
            Return mCalculatedMembers
        End Get
    End Property
End Class
End Namespace
