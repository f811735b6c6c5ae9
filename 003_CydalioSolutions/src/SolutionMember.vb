' Holds one calculated-member definition for a solution hierarchy and turns it into an OLAP
' CalculatedMember. The XML constructor first stores the owning hierarchy and then fills the
' fields from an element whose child elements each carry their value in a CDATA section. IsValid
' accepts a member only when it has both a name and an expression. GetCalculatedMember finds the
' parent member in the cube of a given Hierarchy by its unique name and copies this member's name,
' expression and format string onto the new calculated member.
Option Strict On
Option Explicit On
Option Infer Off

Imports Cydalio.Connectors.Olap
Imports System.Xml

Partial Public Class SolutionMember
    Inherits SolutionBase

#Region " Member Variables "
    'These properties are required when processing calculated members and calculating ratios
    Private mvarSolutionHierarchy As SolutionHierarchy

    ''' <summary>
    ''' These fields stay Nothing until they are set or parsed, and the matching property getters
    ''' return String.Empty in their place.
    ''' </summary>
    Private mvarLevelName As String
    Private mvarParentName As String
    Private mvarExpression As String
    Private mvarFormatString As String
#End Region

#Region " Constructors "
    ''' <summary>
    ''' The hierarchy kept here is the one SolutionClient reads through, so passing Nothing makes
    ''' that property throw when it is used.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionHierarchy)
        mvarSolutionHierarchy = MyParent
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionHierarchy, ByVal MyItemRoot As System.Xml.XmlElement)
        ' Chaining to the first constructor stores the hierarchy before parsing, so the parsed
        ' item already has an owner when InitialiseDocument runs.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionHierarchy, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

#End Region

#Region " Member Properties "
    Public Property FormatString() As String
        Get
            ' Both Nothing and an empty string come back as String.Empty, so callers never get
            ' Nothing.
            If String.IsNullOrEmpty(mvarFormatString) Then
                Return String.Empty
            Else
                Return mvarFormatString
            End If
        End Get
        Set(ByVal value As String)
            mvarFormatString = value
        End Set
    End Property

    Public Property LevelName() As String
        Get
            If String.IsNullOrEmpty(mvarLevelName) Then
                Return String.Empty
            Else
                Return mvarLevelName
            End If
        End Get
        Set(ByVal value As String)
            mvarLevelName = value
        End Set
    End Property

    Public Property ParentName() As String
        Get
            If String.IsNullOrEmpty(mvarParentName) Then
                Return String.Empty
            Else
                Return mvarParentName
            End If
        End Get
        Set(ByVal value As String)
            mvarParentName = value
        End Set
    End Property

    Public Property Expression() As String
        Get
            If String.IsNullOrEmpty(mvarExpression) Then
                Return String.Empty
            Else
                Return mvarExpression
            End If
        End Get
        Set(ByVal value As String)
            mvarExpression = value
        End Set
    End Property

#End Region

#Region " Readonly Properties "
    ''' <summary>
    ''' For example, Name "Margin" with no Expression gives False, because both values are needed to
    ''' build a calculated member.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If String.IsNullOrEmpty(mvarName) Then
                IsValid = False
                Exit Property
            End If

            If String.IsNullOrEmpty(mvarExpression) Then
                IsValid = False
                Exit Property
            End If

            IsValid = True
        End Get
    End Property

    ''' <summary>
    ''' There is no client of its own; the value always comes from the owning hierarchy.
    ''' </summary>
    Public Overrides ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return mvarSolutionHierarchy.SolutionClient
        End Get
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' A value is read only from a CDATA section that is the first child of a known element. A bad
    ''' ID, DisplayName, Description or Expression ends the whole parse, and later children are then
    ''' left unread. A bad FORMAT_STRING, ParentMember or LevelName skips only that child. Any
    ''' exception is caught and ignored, so the fields parsed before it keep their values.
    ''' </summary>
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As XmlElement)
        Dim ItemAttributes As XmlElement
        Dim mvarValue As String

        Try
            'This is correct, dont remove it...
            If (MyItemRoot Is Nothing) Then Exit Sub

            'This must be set to find the correct node...
            If Not MyItemRoot.Name.Equals(GetType(SolutionMember).Name) Then Exit Sub

            ' An element with no children leaves every field as it is.
            If (MyItemRoot.ChildNodes.Count <= 0) Then Exit Sub

            ' Children that are not elements, such as comments, are passed over.
            For Each ItemAttributes In MyItemRoot.ChildNodes.OfType(Of XmlElement)()

                ' Element names that match none of the checks below drop through to NextAttribute
                ' and are ignored.
                mvarValue = ItemAttributes.Name

                If (mvarValue = "ID") Then
                    If ItemAttributes.ChildNodes Is Nothing Then Exit Sub
                    If ItemAttributes.ChildNodes.Count <= 0 Then Exit Sub
                    ' This is an exact type test, so a plain text node in place of a CDATA section
                    ' fails it.
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarID = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

                If (mvarValue = "DisplayName") Then
                    If ItemAttributes.ChildNodes Is Nothing Then Exit Sub
                    If ItemAttributes.ChildNodes.Count <= 0 Then Exit Sub
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarName = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

                If (mvarValue = "Description") Then
                    If ItemAttributes.ChildNodes Is Nothing Then Exit Sub
                    If ItemAttributes.ChildNodes.Count <= 0 Then Exit Sub
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarDescription = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

                If (mvarValue = "Expression") Then
                    If ItemAttributes.ChildNodes Is Nothing Then Exit Sub
                    If ItemAttributes.ChildNodes.Count <= 0 Then Exit Sub
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then Exit Sub
                    mvarExpression = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

                If (mvarValue = "FORMAT_STRING") Then
                    ' These three optional values skip only their own child when it has no CDATA
                    ' content, and parsing goes on.
                    If ItemAttributes.ChildNodes Is Nothing Then GoTo NextAttribute
                    If ItemAttributes.ChildNodes.Count <= 0 Then GoTo NextAttribute
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then GoTo NextAttribute
                    mvarFormatString = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

                If (mvarValue = "ParentMember") Then
                    If ItemAttributes.ChildNodes Is Nothing Then GoTo NextAttribute
                    If ItemAttributes.ChildNodes.Count <= 0 Then GoTo NextAttribute
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then GoTo NextAttribute
                    mvarParentName = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

                If (mvarValue = "LevelName") Then
                    If ItemAttributes.ChildNodes Is Nothing Then GoTo NextAttribute
                    If ItemAttributes.ChildNodes.Count <= 0 Then GoTo NextAttribute
                    If ItemAttributes.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then GoTo NextAttribute
                    mvarLevelName = CType(CType(ItemAttributes.ChildNodes(0), XmlCDataSection).Value, String)

                    GoTo NextAttribute
                End If

' Every branch that reads a value jumps here so that only one check runs for each child.
NextAttribute:
            Next
        Catch Ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when MyH.Cube cannot resolve the stored parent unique name. No calculated
    ''' member is built without a parent.
    ''' </summary>
    Public Function GetCalculatedMember(ByRef MyH As Hierarchy) As CalculatedMember
        Dim myCalcMember As CalculatedMember
        Dim myParentMember As Member
        Dim isMissingParent As Boolean

        myParentMember = CType(MyH.Cube.MemberFromUniqueName(mvarParentName), Member)
        isMissingParent = myParentMember Is Nothing
        If isMissingParent Then Return Nothing

        myCalcMember = New CalculatedMember(myParentMember)
        myCalcMember.Name = Me.Name
        ' Expression and FormatString are copied through their properties, so an unset value
        ' arrives as String.Empty rather than Nothing.
        myCalcMember.Expression = Me.Expression
        myCalcMember.FormatString = Me.FormatString
        ' For example, a hierarchy unique name "[Time].[Calendar]" and Name "Growth" give
        ' "[Time].[Calendar].[Growth]".
        myCalcMember.UniqueName = MyH.UniqueName & ".[" & myCalcMember.Name & "]"

        Return myCalcMember
    End Function
#End Region


End Class
