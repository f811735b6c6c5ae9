' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
' RankAnalysis: members its own code uses and no file of the first commit holds.

Partial Public Class RankAnalysis

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents CPHRankBehaviourGraph As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHRankTrendGraph As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHTrendDataGraph As Cydalio.Win.Controls.CPHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader

End Class
