Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

    Friend WithEvents RSBNewSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBDeleteSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBDuplicateSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator23 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBWindowNewGroup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowRemoveGroup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowNewPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowRemovePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBWindowChangeOrientation As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSCurrentReport5 As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RCBWindowAllowCascading As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RibbonSeparator71 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBShowComments As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RLSheetType As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBNewSheetSingle As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBNewSheetDashBoard As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RLDeleteSheet As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBDeleteActiveSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBDeleteNonActiveSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGSegmentationAnalysisConnectTo As C1.Win.C1Ribbon.RibbonGroup
#End Region
End Class
