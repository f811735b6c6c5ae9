' Holds the name, unique name, expression, type and a caller-defined tag of a with-member behind
' IPivotWithMember. The constructor starts every string as empty and the type as Unknown. The
' string getters turn a stored Nothing back into String.Empty, so reading them never returns
' Nothing, while the setters store whatever they are given.
Namespace Olap.Data
Public Class PivotWithMember
    Implements IPivotWithMember

#Region " Private members "
    Private mvarName As String
    Private mvarUniqueName As String
    Private mvarExpression As String
    Private mvarType As PivotWithMemberType
    ''' <summary>
    ''' Opaque object for callers. Nothing in this class reads it.
    ''' </summary>
    Private mvarTag As Object
#End Region

#Region " Public Construtor "
    Public Sub New()
        mvarName = String.Empty
        mvarUniqueName = String.Empty
        mvarExpression = String.Empty
        mvarType = PivotWithMemberType.Unknown
        mvarTag = Nothing
    End Sub
#End Region

#Region " Public properties "
    Property Expression() As String Implements IPivotWithMember.Expression
        Get
            ' Normalizes on read: after a caller sets Expression to Nothing, the next read stores
            ' and returns String.Empty.
            If String.IsNullOrEmpty(mvarExpression) Then
                mvarExpression = String.Empty
            End If
            Return mvarExpression
        End Get
        Set(ByVal value As String)
            mvarExpression = value
        End Set
    End Property
    Property Name() As String Implements IPivotWithMember.Name
        Get
            If String.IsNullOrEmpty(mvarName) Then
                mvarName = String.Empty
            End If
            Return mvarName
        End Get
        Set(ByVal value As String)
            mvarName = value
        End Set
    End Property
    Property Type() As PivotWithMemberType Implements IPivotWithMember.Type
        Get
            ' No normalization here. The value stays Unknown until a caller assigns one.
            Return mvarType
        End Get
        Set(ByVal value As PivotWithMemberType)
            mvarType = value
        End Set
    End Property
    Property UniqueName() As String Implements IPivotWithMember.UniqueName
        Get
            If String.IsNullOrEmpty(mvarUniqueName) Then
                mvarUniqueName = String.Empty
            End If
            Return mvarUniqueName
        End Get
        Set(ByVal value As String)
            mvarUniqueName = value
        End Set
    End Property
    Property Tag() As Object Implements IPivotWithMember.Tag
        Get
            Return mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property
#End Region

End Class
End Namespace
