' Wraps an ADOMD member with a pivot axis position and a collection of related members. The axis
' position defaults to -2 when a constructor is not given one. The collection can be passed in,
' assigned later, or created empty the first time it is read.
Imports Microsoft.AnalysisServices.AdomdClient
Public Class AdomdPivotMember

    Sub New(ByVal MyMember As Member, Optional ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = -2)
        mvarMember = MyMember
        mvarPivotAxisIndex = MyPivotAxisIndex
    End Sub
    ''' <summary>
    ''' Stores the supplied collection as given; if it is Nothing, the property getter later
    ''' replaces it with a new empty collection.
    ''' </summary>
    Sub New(ByVal MyMember As Member, ByVal MyAdmomdMembers As AdomdMembers, Optional ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = -2)
        mvarMember = MyMember
        mvarAdmomdMembers = MyAdmomdMembers
        mvarPivotAxisIndex = MyPivotAxisIndex
    End Sub

    Private mvarMember As Member
    Public ReadOnly Property Member() As Member
        Get
            Return mvarMember
        End Get
    End Property

    Public ReadOnly Property IsMeasure As Boolean
        Get
            Dim ItemIsMeasure As Boolean
            ' Measures are recognised by an exact, case-sensitive match on the level name, and
            ' this throws if the wrapped member is Nothing.
            ItemIsMeasure = Member.LevelName.Equals("[Measures].[MeasuresLevel]")
            If ItemIsMeasure = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private mvarPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
    Public Property PivotAxisIndex() As Cydalio.Olap.Data.PivotAxisIndex
        Get
            Return mvarPivotAxisIndex
        End Get
        Set(ByVal value As Cydalio.Olap.Data.PivotAxisIndex)
            mvarPivotAxisIndex = value
        End Set
    End Property

    Private mvarAdmomdMembers As AdomdMembers
    Public Property AdmomdMembers() As AdomdMembers
        Get
            ' Lazy creation keeps reads from returning Nothing: assigning Nothing makes the next
            ' read create a new empty collection.
            If mvarAdmomdMembers Is Nothing Then
                mvarAdmomdMembers = New AdomdMembers
            End If
            Return mvarAdmomdMembers
        End Get
        Set(ByVal value As AdomdMembers)
            mvarAdmomdMembers = value
        End Set
    End Property

End Class
