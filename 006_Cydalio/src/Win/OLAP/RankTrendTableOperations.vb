' Single operation, MemberSelected, requested on a rank trend table.
Namespace Win.OLAP
Public Enum RankTrendTableOperations
    MemberSelected
End Enum
End Namespace
