' Partial ribbon form for a SQL connection dialog: it holds server and database combo boxes,
' integrated or standard logon radio buttons with user name and password boxes, and a data source
' name box. Private fields keep the chosen server, domain, database and data source values plus
' dialog and edit flags. SetLanguage fills captions from resources and SetImages takes an image
' list from the caller.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports System.Security.Principal

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormSQLConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component list is released only when disposing is True; on a finalizer pass, or when
        ' no components were created, it is skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the ribbon form can release its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ButtonSelectDatabase As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboDatabases As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBIntegratedLogon As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBStandardLogon As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents LabelUsername As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents textBoxUserName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents LabelPassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents textBoxPassword As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtDSName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents CboServers As C1.Win.C1InputPanel.InputComboBox

#Region "Private Data Members"
    Private mvarFirstPass As Boolean
    Private mvarServerFullName As String
    Private mvarDomainName As String
    Private mvarServerName As String
    Private mvarDatabaseName As String
    Private mvarDSName As String
    ''' <summary>
    ''' As a Boolean field this starts False, so the dialog counts as not accepted until code sets
    ''' it.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarDataSourceClient As DataSourceClient
    Private mvarDataSource As Cydalio.Solutions.DataSource
    Private mvarIsEdit As Boolean
#End Region

    ''' <summary>
    ''' Captions from PowerPanels.resx, in the language ConnectonCulture selects.
    ''' </summary>
    Private Sub SetLanguage()
        ' Each call overwrites the designer text, so calling it again refreshes the captions.
        Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
        Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
        ' Only the first two group headers get captions here; the rest keep their designer text.
        Me.InputGroupHeader1.Text = My.Resources.PowerPanels.ELEMENT_SERVER
        Me.InputGroupHeader2.Text = My.Resources.PowerPanels.ELEMENT_DATABASE
    End Sub

    Private Sub SetImages(ByVal MyImageList As ImageList)
        ' The list is held by reference, so the form shows the caller's images.
        Me.ImageList16 = MyImageList
    End Sub

End Class
