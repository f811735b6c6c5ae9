' Builds a fixed-size dialog with three docked areas: a status bar with Help, Accept and Cancel
' buttons; a top input panel with three filter-mode buttons under an Options header, followed by a
' Members header; and a checkbox tree that fills the rest. InitializeComponent creates every
' control first, then sets their properties between BeginInit/EndInit and
' SuspendLayout/ResumeLayout, so layout runs once at the end. Dispose releases the component
' container that InitializeComponent creates.
Option Strict On
Option Explicit On

Imports C1.Win.C1InputPanel
Imports Cydalio.OlapServer
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogSelectFilterMembers

    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if releasing the container throws, so the form's
        ' handle and child controls are still released.
        Try
            ' Managed components are released only on an explicit Dispose, never when called from
            ' the finalizer.
            If disposing Then
                ' Nothing until InitializeComponent has run.
                If Not (components Is Nothing) Then
                    ' This also frees the 16-pixel image list, because it was created with this
                    ' container as its owner.
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' It sits at y 348 and is 23 pixels high, so it ends at the bottom of the 371-pixel client
    ''' area.
    ''' </summary>
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' It is created disabled, so the dialog cannot be accepted until it is enabled.
    ''' </summary>
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupOptions As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents MenuFilterNone As C1.Win.C1InputPanel.InputButton
    ''' <summary>
    ''' Both this button and MenuFilterNone have a column break, so each starts a new column. All
    ''' three buttons are 100 pixels wide.
    ''' </summary>
    Friend WithEvents MenuFilterFunction As C1.Win.C1InputPanel.InputButton
    Friend WithEvents MenuFilterSearch As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    ''' <summary>
    ''' It is added to Controls before the panel and the status bar, so docking places those two
    ''' first. This fill area then gets the 270 pixels between them, from 78 to 348.
    ''' </summary>
    Friend WithEvents tvAvailableMembers As System.Windows.Forms.TreeView

    Private mvarHierarchy As Hierarchy
    Private mvarFirstPass As Boolean
    Private mvarMdx As String
    Private mvarIsNodeChecked As Boolean
    Private mvarParserObjects As ParserObjects
    Private mvarIsMultiSelection As Boolean
    Private mvarSelectedNode As TreeNode
    Private mvarDialogOk As Boolean
    Private mvarShowCheckedNode As Boolean

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
    Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
    Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
    Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
    Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
    Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel()
    Me.GroupOptions = New C1.Win.C1InputPanel.InputGroupHeader()
    Me.MenuFilterNone = New C1.Win.C1InputPanel.InputButton()
    Me.MenuFilterFunction = New C1.Win.C1InputPanel.InputButton()
    Me.MenuFilterSearch = New C1.Win.C1InputPanel.InputButton()
    Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader()
    Me.tvAvailableMembers = New System.Windows.Forms.TreeView()
    Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
    CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'StatusBar
    '
    Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
    Me.StatusBar.Location = New System.Drawing.Point(0, 348)
    Me.StatusBar.Name = "StatusBar"
    Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
    Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
    Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
    Me.StatusBar.Size = New System.Drawing.Size(492, 23)
    Me.StatusBar.Text = "StatusStrip1"
    '
    'ButtonHelp
    '
    Me.ButtonHelp.Name = "ButtonHelp"
    Me.ButtonHelp.Text = "Help"
    '
    'ButtonOK
    '
    Me.ButtonOK.Enabled = False
    Me.ButtonOK.Name = "ButtonOK"
    Me.ButtonOK.Text = "Accept"
    '
    'RibbonSeparator1
    '
    Me.RibbonSeparator1.Name = "RibbonSeparator1"
    '
    'ButtonCancel
    '
    Me.ButtonCancel.Name = "ButtonCancel"
    Me.ButtonCancel.Text = "Cancel"
    '
    'C1InputPanel1
    '
    Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.C1InputPanel1.Items.Add(Me.GroupOptions)
    Me.C1InputPanel1.Items.Add(Me.MenuFilterNone)
    Me.C1InputPanel1.Items.Add(Me.MenuFilterFunction)
    Me.C1InputPanel1.Items.Add(Me.MenuFilterSearch)
    Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
    Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
    Me.C1InputPanel1.Name = "C1InputPanel1"
    Me.C1InputPanel1.Size = New System.Drawing.Size(492, 78)
    Me.C1InputPanel1.TabIndex = 2
    '
    'GroupOptions
    '
    Me.GroupOptions.Name = "GroupOptions"
    Me.GroupOptions.Text = "Options"
    '
    'MenuFilterNone
    '
    Me.MenuFilterNone.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.MenuFilterNone.Name = "MenuFilterNone"
    Me.MenuFilterNone.Text = "Show all members"
    Me.MenuFilterNone.Width = 100
    '
    'MenuFilterFunction
    '
    Me.MenuFilterFunction.Break = C1.Win.C1InputPanel.BreakType.Column
    Me.MenuFilterFunction.Name = "MenuFilterFunction"
    Me.MenuFilterFunction.Text = "Function..."
    Me.MenuFilterFunction.Width = 100
    '
    'MenuFilterSearch
    '
    Me.MenuFilterSearch.Name = "MenuFilterSearch"
    Me.MenuFilterSearch.Text = "Search..."
    Me.MenuFilterSearch.Width = 100
    '
    'InputGroupHeader2
    '
    Me.InputGroupHeader2.Name = "InputGroupHeader2"
    Me.InputGroupHeader2.Text = "Members"
    '
    'tvAvailableMembers
    '
    Me.tvAvailableMembers.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.tvAvailableMembers.CheckBoxes = True
    Me.tvAvailableMembers.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tvAvailableMembers.Location = New System.Drawing.Point(0, 78)
    Me.tvAvailableMembers.Name = "tvAvailableMembers"
    Me.tvAvailableMembers.ShowLines = False
    Me.tvAvailableMembers.Size = New System.Drawing.Size(492, 270)
    Me.tvAvailableMembers.TabIndex = 17
    '
    'ImageList16
    '
    Me.ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
    Me.ImageList16.ImageSize = New System.Drawing.Size(16, 16)
    Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
    '
    'DialogSelectFilterMembers
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(492, 371)
    Me.ControlBox = False
    Me.Controls.Add(Me.tvAvailableMembers)
    Me.Controls.Add(Me.C1InputPanel1)
    Me.Controls.Add(Me.StatusBar)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Name = "DialogSelectFilterMembers"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Select..."
    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
    CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()
    End Sub

End Class
End Namespace
