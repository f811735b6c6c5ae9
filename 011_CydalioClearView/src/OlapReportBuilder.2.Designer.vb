Partial Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents CPHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
End Class
