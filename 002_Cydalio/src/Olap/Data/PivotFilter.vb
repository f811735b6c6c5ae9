' Describes one filter member as a unique name, a caption and a level, all fixed by the public
' constructor and readable only. Dimension and Heirarchy are read through the level, and MemberKey
' falls back to the caption when empty. Clone copies every field except Tag, and it does not copy
' Selected.
Imports Cydalio.Connectors.Olap
Imports System.ComponentModel

Namespace Olap.Data
Public Class PivotFilter
    Implements IPivotFilter

    Private mvarUniqueName As String = ""
    Public ReadOnly Property Caption() As String Implements IPivotFilter.Caption
        Get
            Return mvarCaption
        End Get
    End Property
    Private mvarCaption As String = ""
    Private mvarLevel As Level = Nothing
    Private mvarIsUserDefined As Boolean = False
    Private mvarMemberKey As String = ""
    Private mvarTag As Object = Nothing
    ''' <summary>
    ''' Clone builds the copy through the private constructor, so the copy starts with Tag as
    ''' Nothing and Selected as False.
    ''' </summary>
    Public Function Clone() As PivotFilter Implements IPivotFilter.Clone
        Dim MyNew As New PivotFilter

        MyNew.mvarUniqueName = mvarUniqueName
        MyNew.mvarCaption = mvarCaption
        MyNew.mvarLevel = mvarLevel
        MyNew.mvarIsUserDefined = mvarIsUserDefined
        MyNew.mvarMemberKey = mvarMemberKey
        MyNew.mvarIsCalculated = mvarIsCalculated
        Return MyNew
    End Function

    Private mvarIsCalculated As Boolean = False

    Public ReadOnly Property Dimension() As Dimension Implements IPivotFilter.Dimension
        Get
            ' If the level is Nothing, this and Heirarchy throw NullReferenceException, because
            ' the constructor does not check MyLevel.
            Return mvarLevel.Dimension
        End Get
    End Property

    Public ReadOnly Property Heirarchy() As Hierarchy Implements IPivotFilter.Heirarchy
        Get
            Return mvarLevel.Hierarchy
        End Get
    End Property

    Public Property IsUserDefined() As Boolean Implements IPivotFilter.IsUserDefined
        Get
            Return mvarIsUserDefined
        End Get
        Set(ByVal value As Boolean)
            mvarIsUserDefined = value
        End Set
    End Property
    Public Property IsCalculated() As Boolean Implements IPivotFilter.IsCalculated
        Get
            Return mvarIsCalculated
        End Get
        Set(ByVal value As Boolean)
            mvarIsCalculated = value
        End Set
    End Property
    Public ReadOnly Property Level() As Level Implements IPivotFilter.Level
        Get
            Return mvarLevel
        End Get
    End Property
    Public Property MemberKey() As String Implements IPivotFilter.MemberKey
        Get
            ' An empty or Nothing key is replaced by the caption and stored. For example, key ""
            ' with caption "Q1" returns "Q1" now and on later reads. Setting the key back to ""
            ' brings the fallback back on the next read.
            If String.IsNullOrEmpty(mvarMemberKey) Then
                mvarMemberKey = Me.Caption
            End If
            Return mvarMemberKey
        End Get
        Set(ByVal Value As String)
            mvarMemberKey = Value
        End Set
    End Property

    Public ReadOnly Property UniqueName() As String Implements IPivotFilter.UniqueName
        Get
            Return Me.mvarUniqueName

        End Get
    End Property
    Public Property Tag() As Object Implements IPivotFilter.Tag
        Get
            Return Me.mvarTag

        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    ''' <summary>
    ''' Selected is not part of IPivotFilter.
    ''' </summary>
    Public Property Selected As Boolean
    Public Sub New(ByVal MyUniqueName As String, ByVal MyCaption As String, ByVal MyLevel As Level)
        mvarUniqueName = MyUniqueName
        mvarCaption = MyCaption
        mvarLevel = MyLevel
    End Sub
    ''' <summary>
    ''' This constructor is used only by Clone, which fills in the fields afterwards.
    ''' </summary>
    Private Sub New()

    End Sub
End Class
End Namespace
