' PowerSQLEditor: members its own code uses and no file of the first commit holds (issue 12).

Partial Public Class PowerSQLEditor

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents CPHeaderEditor As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHeaderResults As Cydalio.Win.Controls.CPHeader

End Class
