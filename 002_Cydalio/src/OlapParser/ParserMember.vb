' Represents one item of an MDX query being built. Its unique name, caption and object type are
' fixed at construction, and the name may get a member-set suffix at that point. Code in the same
' assembly may later set the WITH-expression strings and the Include flag. GetMdxCommand then
' yields the name to emit.
Imports Cydalio.Common.Strings
Namespace OlapParser
Public Class ParserMember
    ' Private members 
    Private mvarUniqueName As String
    Private mvarCaption As String
    Private mvarType As ParserObjectEnum

    Private mvarWithExpression As String
    Private mvarWithMemberExpression As String
    Private mvarWithSetExpression As String
    Private mvarInclude As Boolean


    Private mvarID As String

    Public Sub New(MyUniqueName As String, MyCaption As String, MyObjectType As ParserObjectEnum, Optional ByVal MyUseAllMember As Boolean = False)

        ' bMeasure is True only for Level and Hierarchy objects, whose names get a set suffix:
        ' [Date].[Year] becomes [Date].[Year].MEMBERS, or [Date].[Year].ALLMEMBERS when
        ' MyUseAllMember is True; other types keep the name as given.
        Dim bMeasure As Boolean = If(MyObjectType = ParserObjectEnum.Level OrElse MyObjectType = ParserObjectEnum.Hierarchy, True, False)

        If bMeasure Then
            If MyUseAllMember = True Then
                MyUniqueName = MyUniqueName & ".ALLMEMBERS"
            Else
                MyUniqueName = MyUniqueName & ".MEMBERS"
            End If
        End If

        mvarUniqueName = MyUniqueName
        mvarCaption = MyCaption
        mvarType = MyObjectType
        ' Expressions start empty and Include starts True, so a new item is emitted until a caller
        ' clears Include.
        mvarWithExpression = String.Empty
        mvarWithMemberExpression = String.Empty
        mvarWithSetExpression = String.Empty
        mvarInclude = True

    End Sub
    Public Property ID() As String
        Get
            ' The ID is created on first read when none is set and then reused; assigning Nothing
            ' or an empty string makes the next read create a fresh one.
            If String.IsNullOrEmpty(mvarID) Then
                mvarID = GuidHelper.GetGUID(False, True)
            End If
            Return mvarID
        End Get
        Set(ByVal value As String)
            mvarID = value
        End Set
    End Property
    Public ReadOnly Property UniqueName() As String
        Get
            Return mvarUniqueName
        End Get
    End Property

    Public ReadOnly Property Caption() As String
        Get
            Return mvarCaption
        End Get
    End Property
    Public ReadOnly Property Type() As ParserObjectEnum
        Get
            Return mvarType
        End Get
    End Property
    Friend Property WithExpression() As String
        Get
            Return mvarWithExpression
        End Get
        Set(ByVal value As String)
            mvarWithExpression = value
        End Set
    End Property
    Friend Property WithMemberExpression() As String
        Get
            Return mvarWithMemberExpression
        End Get
        Set(ByVal value As String)
            mvarWithMemberExpression = value
        End Set
    End Property
    Friend Property WithSetExpression() As String
        Get
            Return mvarWithSetExpression
        End Get
        Set(ByVal value As String)
            mvarWithSetExpression = value
        End Set
    End Property
    Friend Property Include() As Boolean
        Get
            Return mvarInclude
        End Get
        Set(ByVal value As Boolean)
            mvarInclude = value
        End Set
    End Property

    ''' <summary>
    ''' Yields the stored name, suffix included, or an empty string for an excluded item.
    ''' </summary>
    Friend Function GetMdxCommand() As String
        If mvarInclude = False Then
            Return String.Empty
        Else
            Return mvarUniqueName
        End If
    End Function

End Class
End Namespace
