Imports Cydalio.Win.Controls
Imports C1.Win.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Partial Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

End Class
