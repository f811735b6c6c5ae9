' Holds one chosen filter member for an OLAP hierarchy and keeps such members in two list types. A
' member stores its parser hierarchy together with its unique name, caption and an optional
' expression. It reaches the hierarchy and dimension through that parser hierarchy. Both lists
' match unique names without regard to case. Their Add uses that match to skip duplicates, so each
' unique name appears at most once when members are added through these classes.
Imports Cydalio.Connectors.Olap

Namespace OlapParser

Public Class ParserFilterMember
    Private mvarParserHierarchy As ParserHierarchy
    Private mvarUniqueName As String
    Private mvarCaption As String
    Private mvarExpression As String
    ''' <summary>
    ''' Set only in the constructor, so it cannot drift from the expression afterwards.
    ''' </summary>
    Private mvarIsMultiMember As Boolean
    Private mvarOccurence As Integer

    Public Sub New(MyParserHierarchy As ParserHierarchy,
                   MyUniqueName As String,
                   MyCaption As String,
                   MyExpression As String)
        MyBase.New()
        mvarParserHierarchy = MyParserHierarchy
        mvarUniqueName = MyUniqueName
        mvarCaption = MyCaption
        mvarExpression = MyExpression
        ' A member counts as a multi-member exactly when it carries a non-empty expression;
        ' Nothing and "" both give False.
        mvarIsMultiMember = Not (String.IsNullOrEmpty(MyExpression))
    End Sub

    Public Function Clone() As ParserFilterMember
        ' The copy shares the same ParserHierarchy reference and recomputes IsMultiMember from the
        ' expression.
        Clone = New ParserFilterMember(Me.mvarParserHierarchy, Me.mvarUniqueName, Me.mvarCaption, Me.mvarExpression)
    End Function

    Public ReadOnly Property ParserHierarchy As ParserHierarchy
        Get
            ParserHierarchy = mvarParserHierarchy
        End Get
    End Property

    Public ReadOnly Property Hierarchy As Hierarchy
        Get
            ' Throws if the member was built with a Nothing parser hierarchy.
            Hierarchy = mvarParserHierarchy.Hierarchy
        End Get
    End Property

    ' The dimension of the member's hierarchy (the window's Report Filters group picks its image by it).
    Public ReadOnly Property Dimension As Dimension
        Get
            Dimension = mvarParserHierarchy.Hierarchy.Dimension
        End Get
    End Property

    Public ReadOnly Property UniqueName As String
        Get
            UniqueName = mvarUniqueName
        End Get
    End Property

    Public ReadOnly Property Caption As String
        Get
            Caption = mvarCaption
        End Get
    End Property

    Public ReadOnly Property Expression As String
        Get
            Expression = mvarExpression
        End Get
    End Property

    Public ReadOnly Property IsMultiMember As Boolean
        Get
            IsMultiMember = mvarIsMultiMember
        End Get
    End Property

End Class


''' <summary>
''' A list of filter members with unique names, matched without regard to case.
''' </summary>
Public Class ParserFilterMembers
    Inherits List(Of ParserFilterMember)


    ''' <summary>
    ''' Appends at the end only when no member with an equal unique name exists, so the first one
    ''' added wins. A call through a List(Of ParserFilterMember) reference reaches the base Add
    ''' instead and skips this check.
    ''' </summary>
    Public Sub Add(MyCategory As ParserFilterMember)
        If Not (Me.CheckingExistingItem(MyCategory.UniqueName)) Then
            Insert(Me.Count, MyCategory)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first member whose unique name equals the key ignoring case, or Nothing;
    ''' "[product].[color]" finds "[Product].[Color]".
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(Mykey As String) As ParserFilterMember
        Get
            Dim varTemp As ParserFilterMember

            If Me.Count <= 0 Then
                Item = Nothing
                Exit Property
            End If

            For Each varTemp In Me
                ' Both sides are upper-cased before comparing. A Nothing key or a Nothing unique
                ' name in the list raises an exception here.
                If (CType(varTemp.UniqueName, String).ToUpper).Equals(Mykey.ToUpper) Then
                    Return varTemp
                End If
            Next

            Item = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Runs the same scan as Item, but gives True or False instead of the member.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(Mykey As String) As Boolean
        Dim varTemp As ParserFilterMember

        If Me.Count <= 0 Then
            CheckingExistingItem = False
            Exit Function
        End If

        For Each varTemp In Me
            If (CType(varTemp.UniqueName, String).ToUpper).Equals(Mykey.ToUpper) Then
                Return True
            End If
        Next

        CheckingExistingItem = False
    End Function

End Class

''' <summary>
''' Has the same add-without-duplicates and case-insensitive lookup rules as ParserFilterMembers.
''' </summary>
Public Class ReportFilterMembers
    Inherits List(Of ParserFilterMember)

    Public Sub Add(MyCategory As ParserFilterMember)
        If Not (Me.CheckingExistingItem(MyCategory.UniqueName)) Then
            Insert(Me.Count, MyCategory)
        End If
    End Sub

    Default Public Overloads ReadOnly Property Item(Mykey As String) As ParserFilterMember
        Get
            Dim varTemp As ParserFilterMember

            If Me.Count <= 0 Then
                Item = Nothing
                Exit Property
            End If

            For Each varTemp In Me
                If (CType(varTemp.UniqueName, String).ToUpper).Equals(Mykey.ToUpper) Then
                    Return varTemp
                End If
            Next

            Item = Nothing
        End Get
    End Property

    Public Overridable Function CheckingExistingItem(Mykey As String) As Boolean
        Dim varTemp As ParserFilterMember

        If Me.Count <= 0 Then
            CheckingExistingItem = False
            Exit Function
        End If

        For Each varTemp In Me
            ' The extra CType to String has no effect, so the comparison equals the one in
            ' ParserFilterMembers.
            If (CType(varTemp.UniqueName, String).ToUpper).Equals(CType(Mykey.ToUpper, String)) Then
                Return True
            End If
        Next

        CheckingExistingItem = False
    End Function

End Class

End Namespace
