Namespace Win.OLAP.Source
Partial Class ParameterValueSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents CDTPList As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents CDTPQuery As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ButtonNewDataSource As C1.Win.C1Input.C1Button
    Friend WithEvents txtCubeName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonRefreshFields As C1.Win.C1Input.C1Button
    Friend WithEvents CboLabelFields As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CboValueFields As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CboDataSources As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonDeleteListItem As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonAddListItem As C1.Win.C1Input.C1Button
    Friend WithEvents C1FlexSubstitutionList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
End Namespace
