' Wraps Analysis Services members for rank-stability analysis. RSTimeMember pairs a member with
' rank and value figures that callers store and read back; every figure starts at zero.
' RSPeriodMember pairs a member with an ID that is created on the first read of ID and then kept.
' In both classes, Caption and UniqueName are read live from the wrapped member.
Imports Cydalio.Win.OLAP
Imports Microsoft.AnalysisServices.AdomdClient
Namespace Global.Cydalio.BIAnalysis.RankStability
Public Class RSTimeMember
    Implements IRSTimeMember

    Private mvarMember As Member
    Private mvarAbsoluteRank As Integer
    Private mvarRelativeRank As Integer
    Private mvarActualValue As Double
    Private mvarTrendData As Double
    Private mvarRankData As Double

    ''' <summary>
    ''' Only the reference is stored, and it is never reassigned, so the caller's variable stays the
    ''' same.
    ''' </summary>
    Public Sub New(ByRef MyMember As Member)
        mvarMember = MyMember
        'set defaults
        mvarAbsoluteRank = 0
        mvarRelativeRank = 0
        mvarActualValue = 0
        mvarTrendData = 0
        mvarRankData = 0
    End Sub

    Public Property RankData() As Double Implements IRSTimeMember.RankData
        Get
            Return mvarRankData
        End Get
        Set(ByVal value As Double)
            mvarRankData = value
        End Set
    End Property

    Public Property TrendData() As Double Implements IRSTimeMember.TrendData
        Get
            Return mvarTrendData
        End Get
        Set(ByVal value As Double)
            mvarTrendData = value
        End Set
    End Property

    Public Property ActualValue() As Double Implements IRSTimeMember.ActualValue
        Get
            Return mvarActualValue
        End Get
        Set(ByVal value As Double)
            mvarActualValue = value
        End Set
    End Property

    Public Property AbsoluteRank() As Integer Implements IRSTimeMember.AbsoluteRank
        Get
            Return mvarAbsoluteRank
        End Get
        Set(ByVal value As Integer)
            mvarAbsoluteRank = value
        End Set
    End Property

    Public Property RelativeRank() As Integer Implements IRSTimeMember.RelativeRank
        Get
            Return mvarRelativeRank
        End Get
        Set(ByVal value As Integer)
            mvarRelativeRank = value
        End Set
    End Property

    Public ReadOnly Property Member() As Member
        Get
            Return mvarMember
        End Get
    End Property
  ''' <summary>
  ''' Reads through to the wrapped member, so a Nothing member makes this throw
  ''' NullReferenceException.
  ''' </summary>
  Public ReadOnly Property UniqueName() As String Implements IRSTimeMember.UniqueName
    Get
      Return mvarMember.UniqueName
    End Get
  End Property
  Public ReadOnly Property Caption() As String Implements IRSTimeMember.Caption
    Get
      Return mvarMember.Caption
    End Get
  End Property
End Class
Public Class RSPeriodMember
  Implements IRSPeriodMember

  Private mvarMember As Member
  Private mvarID As String
  Public Sub New(ByRef MyMember As Member)
    ' An empty ID is the signal for the ID getter to build one on first read.
    mvarID = "" 'always see ID property
    mvarMember = MyMember
  End Sub
  Public ReadOnly Property Member() As Member
    Get
      Return mvarMember
    End Get
  End Property
  Public ReadOnly Property UniqueName() As String Implements IRSPeriodMember.UniqueName
    Get
      Return mvarMember.UniqueName
    End Get
  End Property
  Public ReadOnly Property Caption() As String Implements IRSPeriodMember.Caption
    Get
      Return mvarMember.Caption
    End Get
  End Property
  Public ReadOnly Property ID() As String Implements IRSPeriodMember.ID
    Get
      ' The ID is built only once. Later reads return the cached value, so one instance always
      ' reports the same ID.
      If String.IsNullOrEmpty(mvarID) Then
        ' The result is "ID_" followed by whatever GuidHelper.GetGUID returns for these arguments.
        mvarID = "ID_" & Common.Strings.GuidHelper.GetGUID(False, False)
      End If
      Return mvarID
    End Get
  End Property
End Class
End Namespace
