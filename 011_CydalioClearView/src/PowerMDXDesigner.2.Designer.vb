Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls


Partial Class PowerMDXDesigner
	Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

#End Region

End Class
