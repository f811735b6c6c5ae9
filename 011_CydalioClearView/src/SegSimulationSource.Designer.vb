Partial Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.GBSegmentation = New C1.Win.C1InputPanel.InputGroupHeader
        Me.RBSegDefault = New C1.Win.C1InputPanel.InputRadioButton
        Me.RBSegMembers = New C1.Win.C1InputPanel.InputRadioButton
        Me.RBSegContribution = New C1.Win.C1InputPanel.InputRadioButton
        Me.GBSimulationType = New C1.Win.C1InputPanel.InputGroupHeader
        Me.cboSimulation = New C1.Win.C1InputPanel.InputComboBox
        Me.InputOption1 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption2 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption3 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption4 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption5 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption6 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption7 = New C1.Win.C1InputPanel.InputOption
        Me.InputOption8 = New C1.Win.C1InputPanel.InputOption
        Me.GBContribution = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblContributionA = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumA = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionB = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumB = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionC = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumC = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionD = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumD = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionE = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumE = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionF = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumF = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionG = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumG = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionH = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumH = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionI = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumI = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblContributionJ = New C1.Win.C1InputPanel.InputLabel
        Me.NUDSumJ = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputSeparator4 = New C1.Win.C1InputPanel.InputSeparator
        Me.InputLabel12 = New C1.Win.C1InputPanel.InputLabel
        Me.txtTotalSum = New C1.Win.C1InputPanel.InputTextBox
        Me.GBMembers = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblMembersA = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersA = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersB = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersB = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersC = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersC = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersD = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersD = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersE = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersE = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersF = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersF = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersG = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersG = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersH = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersH = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersI = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersI = New C1.Win.C1InputPanel.InputNumericBox
        Me.lblMembersJ = New C1.Win.C1InputPanel.InputLabel
        Me.NUDMembersJ = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.InputLabel22 = New C1.Win.C1InputPanel.InputLabel
        Me.txtTotalMembers = New C1.Win.C1InputPanel.InputTextBox
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ButtonApply = New C1.Win.C1InputPanel.InputButton
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.C1InputPanel1.Items.Add(Me.GBSegmentation)
        Me.C1InputPanel1.Items.Add(Me.RBSegDefault)
        Me.C1InputPanel1.Items.Add(Me.RBSegMembers)
        Me.C1InputPanel1.Items.Add(Me.RBSegContribution)
        Me.C1InputPanel1.Items.Add(Me.GBSimulationType)
        Me.C1InputPanel1.Items.Add(Me.cboSimulation)
        Me.C1InputPanel1.Items.Add(Me.GBContribution)
        Me.C1InputPanel1.Items.Add(Me.lblContributionA)
        Me.C1InputPanel1.Items.Add(Me.NUDSumA)
        Me.C1InputPanel1.Items.Add(Me.lblContributionB)
        Me.C1InputPanel1.Items.Add(Me.NUDSumB)
        Me.C1InputPanel1.Items.Add(Me.lblContributionC)
        Me.C1InputPanel1.Items.Add(Me.NUDSumC)
        Me.C1InputPanel1.Items.Add(Me.lblContributionD)
        Me.C1InputPanel1.Items.Add(Me.NUDSumD)
        Me.C1InputPanel1.Items.Add(Me.lblContributionE)
        Me.C1InputPanel1.Items.Add(Me.NUDSumE)
        Me.C1InputPanel1.Items.Add(Me.lblContributionF)
        Me.C1InputPanel1.Items.Add(Me.NUDSumF)
        Me.C1InputPanel1.Items.Add(Me.lblContributionG)
        Me.C1InputPanel1.Items.Add(Me.NUDSumG)
        Me.C1InputPanel1.Items.Add(Me.lblContributionH)
        Me.C1InputPanel1.Items.Add(Me.NUDSumH)
        Me.C1InputPanel1.Items.Add(Me.lblContributionI)
        Me.C1InputPanel1.Items.Add(Me.NUDSumI)
        Me.C1InputPanel1.Items.Add(Me.lblContributionJ)
        Me.C1InputPanel1.Items.Add(Me.NUDSumJ)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator4)
        Me.C1InputPanel1.Items.Add(Me.InputLabel12)
        Me.C1InputPanel1.Items.Add(Me.txtTotalSum)
        Me.C1InputPanel1.Items.Add(Me.GBMembers)
        Me.C1InputPanel1.Items.Add(Me.lblMembersA)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersA)
        Me.C1InputPanel1.Items.Add(Me.lblMembersB)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersB)
        Me.C1InputPanel1.Items.Add(Me.lblMembersC)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersC)
        Me.C1InputPanel1.Items.Add(Me.lblMembersD)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersD)
        Me.C1InputPanel1.Items.Add(Me.lblMembersE)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersE)
        Me.C1InputPanel1.Items.Add(Me.lblMembersF)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersF)
        Me.C1InputPanel1.Items.Add(Me.lblMembersG)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersG)
        Me.C1InputPanel1.Items.Add(Me.lblMembersH)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersH)
        Me.C1InputPanel1.Items.Add(Me.lblMembersI)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersI)
        Me.C1InputPanel1.Items.Add(Me.lblMembersJ)
        Me.C1InputPanel1.Items.Add(Me.NUDMembersJ)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.InputLabel22)
        Me.C1InputPanel1.Items.Add(Me.txtTotalMembers)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader5)
        Me.C1InputPanel1.Items.Add(Me.ButtonApply)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(200, 500)
        Me.C1InputPanel1.TabIndex = 0
        Me.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
        '
        'GBSegmentation
        '
        Me.GBSegmentation.Name = "GBSegmentation"
        Me.GBSegmentation.Text = "Segmentation based on"
        '
        'RBSegDefault
        '
        Me.RBSegDefault.Checked = True
        Me.RBSegDefault.Name = "RBSegDefault"
        Me.RBSegDefault.Text = "Default (A=30,B=50,C=20)"
        '
        'RBSegMembers
        '
        Me.RBSegMembers.Break = C1.Win.C1InputPanel.BreakType.None
        Me.RBSegMembers.Name = "RBSegMembers"
        Me.RBSegMembers.Text = "Members"
        '
        'RBSegContribution
        '
        Me.RBSegContribution.Name = "RBSegContribution"
        Me.RBSegContribution.Text = "Contribution"
        '
        'GBSimulationType
        '
        Me.GBSimulationType.Name = "GBSimulationType"
        Me.GBSimulationType.Text = "Simulation Type"
        '
        'cboSimulation
        '
        Me.cboSimulation.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cboSimulation.Items.Add(Me.InputOption1)
        Me.cboSimulation.Items.Add(Me.InputOption2)
        Me.cboSimulation.Items.Add(Me.InputOption3)
        Me.cboSimulation.Items.Add(Me.InputOption4)
        Me.cboSimulation.Items.Add(Me.InputOption5)
        Me.cboSimulation.Items.Add(Me.InputOption6)
        Me.cboSimulation.Items.Add(Me.InputOption7)
        Me.cboSimulation.Items.Add(Me.InputOption8)
        Me.cboSimulation.Name = "cboSimulation"
        '
        'InputOption1
        '
        Me.InputOption1.Name = "InputOption1"
        Me.InputOption1.Text = "A,B,C"
        '
        'InputOption2
        '
        Me.InputOption2.Name = "InputOption2"
        Me.InputOption2.Text = "A,B,C,D"
        '
        'InputOption3
        '
        Me.InputOption3.Name = "InputOption3"
        Me.InputOption3.Text = "A,B,C,D,E"
        '
        'InputOption4
        '
        Me.InputOption4.Name = "InputOption4"
        Me.InputOption4.Text = "A,B,C,D,E,F"
        '
        'InputOption5
        '
        Me.InputOption5.Name = "InputOption5"
        Me.InputOption5.Text = "A,B,C,D,E,F,G"
        '
        'InputOption6
        '
        Me.InputOption6.Name = "InputOption6"
        Me.InputOption6.Text = "A,B,C,D,E,F,G,H"
        '
        'InputOption7
        '
        Me.InputOption7.Name = "InputOption7"
        Me.InputOption7.Text = "A,B,C,D,E,F,G,H,I"
        '
        'InputOption8
        '
        Me.InputOption8.Name = "InputOption8"
        Me.InputOption8.Text = "A,B,C,D,E,F,G,H,I,J"
        '
        'GBContribution
        '
        Me.GBContribution.Collapsed = True
        Me.GBContribution.Name = "GBContribution"
        Me.GBContribution.Text = "Contribution"
        '
        'lblContributionA
        '
        Me.lblContributionA.Name = "lblContributionA"
        Me.lblContributionA.Text = "A"
        Me.lblContributionA.Width = 10
        '
        'NUDSumA
        '
        Me.NUDSumA.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSumA.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumA.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumA.Name = "NUDSumA"
        Me.NUDSumA.Value = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NUDSumA.Width = 40
        '
        'lblContributionB
        '
        Me.lblContributionB.Name = "lblContributionB"
        Me.lblContributionB.Text = "B"
        Me.lblContributionB.Width = 10
        '
        'NUDSumB
        '
        Me.NUDSumB.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSumB.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumB.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumB.Name = "NUDSumB"
        Me.NUDSumB.Value = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUDSumB.Width = 40
        '
        'lblContributionC
        '
        Me.lblContributionC.Name = "lblContributionC"
        Me.lblContributionC.Text = "C"
        Me.lblContributionC.Width = 10
        '
        'NUDSumC
        '
        Me.NUDSumC.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumC.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumC.Name = "NUDSumC"
        Me.NUDSumC.Value = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NUDSumC.Width = 40
        '
        'lblContributionD
        '
        Me.lblContributionD.Name = "lblContributionD"
        Me.lblContributionD.Text = "D"
        Me.lblContributionD.Width = 10
        '
        'NUDSumD
        '
        Me.NUDSumD.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSumD.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumD.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumD.Name = "NUDSumD"
        Me.NUDSumD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumD.Width = 40
        '
        'lblContributionE
        '
        Me.lblContributionE.Name = "lblContributionE"
        Me.lblContributionE.Text = "E"
        Me.lblContributionE.Width = 10
        '
        'NUDSumE
        '
        Me.NUDSumE.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSumE.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumE.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumE.Name = "NUDSumE"
        Me.NUDSumE.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumE.Width = 40
        '
        'lblContributionF
        '
        Me.lblContributionF.Name = "lblContributionF"
        Me.lblContributionF.Text = "F"
        Me.lblContributionF.Width = 10
        '
        'NUDSumF
        '
        Me.NUDSumF.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumF.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumF.Name = "NUDSumF"
        Me.NUDSumF.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumF.Width = 40
        '
        'lblContributionG
        '
        Me.lblContributionG.Name = "lblContributionG"
        Me.lblContributionG.Text = "G"
        Me.lblContributionG.Width = 10
        '
        'NUDSumG
        '
        Me.NUDSumG.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSumG.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumG.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumG.Name = "NUDSumG"
        Me.NUDSumG.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumG.Width = 40
        '
        'lblContributionH
        '
        Me.lblContributionH.Name = "lblContributionH"
        Me.lblContributionH.Text = "H"
        Me.lblContributionH.Width = 10
        '
        'NUDSumH
        '
        Me.NUDSumH.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumH.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumH.Name = "NUDSumH"
        Me.NUDSumH.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumH.Width = 40
        '
        'lblContributionI
        '
        Me.lblContributionI.Name = "lblContributionI"
        Me.lblContributionI.Text = "I"
        Me.lblContributionI.Width = 10
        '
        'NUDSumI
        '
        Me.NUDSumI.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDSumI.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumI.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumI.Name = "NUDSumI"
        Me.NUDSumI.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumI.Width = 40
        '
        'lblContributionJ
        '
        Me.lblContributionJ.Name = "lblContributionJ"
        Me.lblContributionJ.Text = "J"
        Me.lblContributionJ.Width = 10
        '
        'NUDSumJ
        '
        Me.NUDSumJ.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDSumJ.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumJ.Name = "NUDSumJ"
        Me.NUDSumJ.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDSumJ.Width = 40
        '
        'InputSeparator4
        '
        Me.InputSeparator4.Name = "InputSeparator4"
        Me.InputSeparator4.Width = 180
        '
        'InputLabel12
        '
        Me.InputLabel12.Name = "InputLabel12"
        Me.InputLabel12.Text = "Sum"
        '
        'txtTotalSum
        '
        Me.txtTotalSum.Name = "txtTotalSum"
        Me.txtTotalSum.ReadOnly = True
        Me.txtTotalSum.Width = 50
        '
        'GBMembers
        '
        Me.GBMembers.Collapsed = True
        Me.GBMembers.Name = "GBMembers"
        Me.GBMembers.Text = "Members"
        '
        'lblMembersA
        '
        Me.lblMembersA.Name = "lblMembersA"
        Me.lblMembersA.Text = "A"
        Me.lblMembersA.Width = 10
        '
        'NUDMembersA
        '
        Me.NUDMembersA.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDMembersA.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersA.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersA.Name = "NUDMembersA"
        Me.NUDMembersA.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUDMembersA.Width = 40
        '
        'lblMembersB
        '
        Me.lblMembersB.Name = "lblMembersB"
        Me.lblMembersB.Text = "B"
        Me.lblMembersB.Width = 10
        '
        'NUDMembersB
        '
        Me.NUDMembersB.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDMembersB.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersB.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersB.Name = "NUDMembersB"
        Me.NUDMembersB.Value = New Decimal(New Integer() {15, 0, 0, 0})
        Me.NUDMembersB.Width = 40
        '
        'lblMembersC
        '
        Me.lblMembersC.Name = "lblMembersC"
        Me.lblMembersC.Text = "C"
        Me.lblMembersC.Width = 10
        '
        'NUDMembersC
        '
        Me.NUDMembersC.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersC.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersC.Name = "NUDMembersC"
        Me.NUDMembersC.Value = New Decimal(New Integer() {80, 0, 0, 0})
        Me.NUDMembersC.Width = 40
        '
        'lblMembersD
        '
        Me.lblMembersD.Name = "lblMembersD"
        Me.lblMembersD.Text = "D"
        Me.lblMembersD.Width = 10
        '
        'NUDMembersD
        '
        Me.NUDMembersD.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDMembersD.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersD.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersD.Name = "NUDMembersD"
        Me.NUDMembersD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersD.Width = 40
        '
        'lblMembersE
        '
        Me.lblMembersE.Name = "lblMembersE"
        Me.lblMembersE.Text = "E"
        Me.lblMembersE.Width = 10
        '
        'NUDMembersE
        '
        Me.NUDMembersE.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDMembersE.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersE.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersE.Name = "NUDMembersE"
        Me.NUDMembersE.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersE.Width = 40
        '
        'lblMembersF
        '
        Me.lblMembersF.Name = "lblMembersF"
        Me.lblMembersF.Text = "F"
        Me.lblMembersF.Width = 10
        '
        'NUDMembersF
        '
        Me.NUDMembersF.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersF.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersF.Name = "NUDMembersF"
        Me.NUDMembersF.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersF.Width = 40
        '
        'lblMembersG
        '
        Me.lblMembersG.Name = "lblMembersG"
        Me.lblMembersG.Text = "G"
        Me.lblMembersG.Width = 10
        '
        'NUDMembersG
        '
        Me.NUDMembersG.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDMembersG.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersG.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersG.Name = "NUDMembersG"
        Me.NUDMembersG.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersG.Width = 40
        '
        'lblMembersH
        '
        Me.lblMembersH.Name = "lblMembersH"
        Me.lblMembersH.Text = "H"
        Me.lblMembersH.Width = 10
        '
        'NUDMembersH
        '
        Me.NUDMembersH.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersH.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersH.Name = "NUDMembersH"
        Me.NUDMembersH.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersH.Width = 40
        '
        'lblMembersI
        '
        Me.lblMembersI.Name = "lblMembersI"
        Me.lblMembersI.Text = "I"
        Me.lblMembersI.Width = 10
        '
        'NUDMembersI
        '
        Me.NUDMembersI.Break = C1.Win.C1InputPanel.BreakType.None
        Me.NUDMembersI.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersI.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersI.Name = "NUDMembersI"
        Me.NUDMembersI.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersI.Width = 40
        '
        'lblMembersJ
        '
        Me.lblMembersJ.Name = "lblMembersJ"
        Me.lblMembersJ.Text = "J"
        Me.lblMembersJ.Width = 10
        '
        'NUDMembersJ
        '
        Me.NUDMembersJ.Maximum = New Decimal(New Integer() {92, 0, 0, 0})
        Me.NUDMembersJ.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersJ.Name = "NUDMembersJ"
        Me.NUDMembersJ.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUDMembersJ.Width = 40
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 180
        '
        'InputLabel22
        '
        Me.InputLabel22.Name = "InputLabel22"
        Me.InputLabel22.Text = "Sum"
        '
        'txtTotalMembers
        '
        Me.txtTotalMembers.Name = "txtTotalMembers"
        Me.txtTotalMembers.ReadOnly = True
        Me.txtTotalMembers.Width = 50
        '
        'InputGroupHeader5
        '
        Me.InputGroupHeader5.Name = "InputGroupHeader5"
        Me.InputGroupHeader5.Text = "Settings"
        '
        'ButtonApply
        '
        Me.ButtonApply.Height = 23
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Text = "Apply"
        Me.ButtonApply.Width = 80
        '
        'SegSimulationSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "SegSimulationSource"
        Me.Size = New System.Drawing.Size(200, 500)
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
