Imports System.ComponentModel
Imports System.Resources
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Component Designer generated code"

    Friend WithEvents SBPanelStatus As RibbonLabel
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RibbonSeparator5 As RibbonSeparator
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RibbonSeparator6 As RibbonSeparator
#End Region

#Region "Component Designer generated code"

    Friend WithEvents SBProgressBar As RibbonProgressBar
#End Region


#Region "Component Designer generated code"

    Friend WithEvents TabCubeObjects As CPTabControl
#End Region

#Region "Component Designer generated code"

    Friend WithEvents PageDimensions As CPTabPage
#End Region

#Region "Component Designer generated code"

    Friend WithEvents PageMeasures As CPTabPage
#End Region

#Region "Component Designer generated code"

    Friend WithEvents PageSets As CPTabPage
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RGMeasureGroup As RibbonGroup
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RCBMeasureGroup As RibbonComboBox
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RGFont As RibbonGroup
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RTFont As RibbonToolBar
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RCBFontNames As RibbonFontComboBox
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RCBFontSize As RibbonComboBox
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RTFontType As RibbonToolBar
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RTGFontType As RibbonToggleGroup
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RBBold As RibbonToggleButton
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RBItalic As RibbonToggleButton
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RBUnderline As RibbonToggleButton
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RTEdit As RibbonTab
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RGFindReplace As RibbonGroup
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RibbonToolBar1 As RibbonToolBar
#End Region

#Region "Component Designer generated code"

    Friend WithEvents txtFind As RibbonTextBox
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RibbonSeparator7 As RibbonSeparator
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RBFind As RibbonButton
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RibbonToolBar2 As RibbonToolBar
#End Region

#Region "Component Designer generated code"

    Friend WithEvents txtReplace As RibbonTextBox
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RibbonSeparator8 As RibbonSeparator
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RBReplace As RibbonButton
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RBReplaceAll As RibbonButton
#End Region

#Region "Component Designer generated code"

    Friend WithEvents RGEdit As RibbonGroup
#End Region

End Class
