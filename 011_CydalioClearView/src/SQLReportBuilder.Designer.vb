' Left out (README): an older SQL editor (PowerSQLEditor is the built one): nothing that builds creates it.
Partial Class SQLReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.Common.IImageList, IStatusBar

    Protected Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RAM As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGDatabase As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBSelectedDB As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RBExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CVStatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents RBAccept As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents PanelDimensions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1CommandDock2 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabResults As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SPEditor As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
    Protected Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents TPSqlResults As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPResults As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents RGGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSaveAs As C1.Win.C1Ribbon.RibbonButton

    Public Event Save As SaveObject

    Friend Sub New(ByRef MyCaller As IPowerPanel, MySQLTable As Cydalio.Win.OLAP.SQLTable)
        MyBase.New()
        InitializeComponent()
        mvarCaller = MyCaller
        mvarDataSource = MySQLTable.DataSource
        mvarDBDatabase = MySQLTable.DBDatabase
        mvarIsNew = False
        Me.KeyPreview = True
        Me.Icon = mvarCaller.ParentForm.Icon
        InitializeDatabases()
        MdxEditor.Editor.TextArea.AllowDrop = True
        AddHandler MdxEditor.Editor.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler MdxEditor.Editor.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
        MdxEditor.Text = MySQLTable.SQL
    End Sub

End Class
