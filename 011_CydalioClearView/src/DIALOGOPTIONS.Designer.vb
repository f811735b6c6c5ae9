Partial Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab
Me.PageGeneral = New C1.Win.C1Command.C1DockingTabPage
Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
Me.GhUserInterfaceOptions = New C1.Win.C1InputPanel.InputGroupHeader
Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
Me.cboStyles = New C1.Win.C1InputPanel.InputComboBox
Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
Me.OptionStyleBlue2007 = New C1.Win.C1InputPanel.InputOption
Me.OptionStyleSiver2007 = New C1.Win.C1InputPanel.InputOption
Me.OptionStyleBlack2007 = New C1.Win.C1InputPanel.InputOption
Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
Me.OptionStyleBlue2010 = New C1.Win.C1InputPanel.InputOption
Me.OptionStyleSilver2010 = New C1.Win.C1InputPanel.InputOption
Me.OptionStyleBlack2010 = New C1.Win.C1InputPanel.InputOption
Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
Me.chkShowToolTips = New C1.Win.C1InputPanel.InputCheckBox
Me.GHTabPage = New C1.Win.C1InputPanel.InputGroupHeader
Me.RBTabsAlignTop = New C1.Win.C1InputPanel.InputRadioButton
Me.RBTabsAlignBottom = New C1.Win.C1InputPanel.InputRadioButton
Me.RBTabsAlignLeft = New C1.Win.C1InputPanel.InputRadioButton
Me.RBTabsAlignRight = New C1.Win.C1InputPanel.InputRadioButton
Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
Me.ChkShowTabs = New C1.Win.C1InputPanel.InputCheckBox
Me.GHLanguage = New C1.Win.C1InputPanel.InputGroupHeader
Me.cboLanguages = New C1.Win.C1InputPanel.InputComboBox
Me.IOLanguageEnglish = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageCroatian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageCzech = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageDanish = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageDutch_Belgium = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageDutch_Netherlands = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageFrench = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageGerman = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageItalian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageMacedonian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguagePolish = New C1.Win.C1InputPanel.InputOption
Me.IOLanguagePortuguese_Brazil = New C1.Win.C1InputPanel.InputOption
Me.IOLanguagePortuguese_Portugal = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageRomanian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageRussian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageSerbian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageSlovenian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageSwedish = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageFinnish = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageGreek = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageHungarian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageIndonesian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageMalayBrunei = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageMalayMalaysia = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageNorwegianBokmal = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageNorwegianNynorsk = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageSlovak = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageUkranian = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageIcelandic = New C1.Win.C1InputPanel.InputOption
Me.IOLanguageTurkish = New C1.Win.C1InputPanel.InputOption
Me.GHExcel = New C1.Win.C1InputPanel.InputGroupHeader
Me.chkSaveAsExcel = New C1.Win.C1InputPanel.InputCheckBox
Me.lblExcel = New C1.Win.C1InputPanel.InputLabel
Me.C1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
Me.IOLanguageArabic = New C1.Win.C1InputPanel.InputOption
CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.C1DockingTab1.SuspendLayout()
Me.PageGeneral.SuspendLayout()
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
'C1DockingTab1
'
Me.C1DockingTab1.Alignment = System.Windows.Forms.TabAlignment.Bottom
Me.C1DockingTab1.Controls.Add(Me.PageGeneral)
Me.C1DockingTab1.Dock = System.Windows.Forms.DockStyle.Fill
Me.C1DockingTab1.Location = New System.Drawing.Point(0, 0)
Me.C1DockingTab1.Name = "C1DockingTab1"
Me.C1DockingTab1.Size = New System.Drawing.Size(492, 348)
Me.C1DockingTab1.TabIndex = 2
Me.C1DockingTab1.TabsSpacing = 5
Me.C1DockingTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
'
'PageGeneral
'
Me.PageGeneral.Controls.Add(Me.C1InputPanel1)
Me.PageGeneral.Location = New System.Drawing.Point(1, 1)
Me.PageGeneral.Name = "PageGeneral"
Me.PageGeneral.Size = New System.Drawing.Size(490, 322)
Me.PageGeneral.TabIndex = 0
Me.PageGeneral.Text = "General"
'
'C1InputPanel1
'
Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
Me.C1InputPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
Me.C1InputPanel1.Items.Add(Me.GhUserInterfaceOptions)
Me.C1InputPanel1.Items.Add(Me.InputLabel1)
Me.C1InputPanel1.Items.Add(Me.cboStyles)
Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
Me.C1InputPanel1.Items.Add(Me.chkShowToolTips)
Me.C1InputPanel1.Items.Add(Me.GHTabPage)
Me.C1InputPanel1.Items.Add(Me.RBTabsAlignTop)
Me.C1InputPanel1.Items.Add(Me.RBTabsAlignBottom)
Me.C1InputPanel1.Items.Add(Me.RBTabsAlignLeft)
Me.C1InputPanel1.Items.Add(Me.RBTabsAlignRight)
Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
Me.C1InputPanel1.Items.Add(Me.ChkShowTabs)
Me.C1InputPanel1.Items.Add(Me.GHLanguage)
Me.C1InputPanel1.Items.Add(Me.cboLanguages)
Me.C1InputPanel1.Items.Add(Me.GHExcel)
Me.C1InputPanel1.Items.Add(Me.chkSaveAsExcel)
Me.C1InputPanel1.Items.Add(Me.lblExcel)
Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
Me.C1InputPanel1.Name = "C1InputPanel1"
Me.C1InputPanel1.Size = New System.Drawing.Size(490, 322)
Me.C1InputPanel1.TabIndex = 0
'
'GhUserInterfaceOptions
'
Me.GhUserInterfaceOptions.Name = "GhUserInterfaceOptions"
Me.GhUserInterfaceOptions.Text = "User interface options"
'
'InputLabel1
'
Me.InputLabel1.Name = "InputLabel1"
Me.InputLabel1.Text = "Style"
'
'cboStyles
'
Me.cboStyles.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
Me.cboStyles.Items.Add(Me.InputGroupHeader2)
Me.cboStyles.Items.Add(Me.OptionStyleBlue2007)
Me.cboStyles.Items.Add(Me.OptionStyleSiver2007)
Me.cboStyles.Items.Add(Me.OptionStyleBlack2007)
Me.cboStyles.Items.Add(Me.InputGroupHeader3)
Me.cboStyles.Items.Add(Me.OptionStyleBlue2010)
Me.cboStyles.Items.Add(Me.OptionStyleSilver2010)
Me.cboStyles.Items.Add(Me.OptionStyleBlack2010)
Me.cboStyles.Name = "cboStyles"
Me.cboStyles.Width = 200
'
'InputGroupHeader2
'
Me.InputGroupHeader2.Name = "InputGroupHeader2"
Me.InputGroupHeader2.Text = "Office 2007"
'
'OptionStyleBlue2007
'
Me.OptionStyleBlue2007.Name = "OptionStyleBlue2007"
Me.OptionStyleBlue2007.Text = "Office 2007 Blue"
'
'OptionStyleSiver2007
'
Me.OptionStyleSiver2007.Name = "OptionStyleSiver2007"
Me.OptionStyleSiver2007.Text = "Office 2007 Silver"
'
'OptionStyleBlack2007
'
Me.OptionStyleBlack2007.Name = "OptionStyleBlack2007"
Me.OptionStyleBlack2007.Text = "Office 2007 Black"
'
'InputGroupHeader3
'
Me.InputGroupHeader3.Name = "InputGroupHeader3"
Me.InputGroupHeader3.Text = "Office 2010"
'
'OptionStyleBlue2010
'
Me.OptionStyleBlue2010.Name = "OptionStyleBlue2010"
Me.OptionStyleBlue2010.Text = "Office 2010 Blue"
'
'OptionStyleSilver2010
'
Me.OptionStyleSilver2010.Name = "OptionStyleSilver2010"
Me.OptionStyleSilver2010.Text = "Office 2010 Silver"
'
'OptionStyleBlack2010
'
Me.OptionStyleBlack2010.Name = "OptionStyleBlack2010"
Me.OptionStyleBlack2010.Text = "Office 2010 Black"
'
'InputSeparator1
'
Me.InputSeparator1.Name = "InputSeparator1"
Me.InputSeparator1.Width = 400
'
'chkShowToolTips
'
Me.chkShowToolTips.Name = "chkShowToolTips"
Me.chkShowToolTips.Text = "Show tooltips"
'
'GHTabPage
'
Me.GHTabPage.Name = "GHTabPage"
Me.GHTabPage.Text = "Main tabpages alignment"
'
'RBTabsAlignTop
'
Me.RBTabsAlignTop.Break = C1.Win.C1InputPanel.BreakType.None
Me.RBTabsAlignTop.Checked = True
Me.RBTabsAlignTop.Name = "RBTabsAlignTop"
Me.RBTabsAlignTop.Text = "Top"
'
'RBTabsAlignBottom
'
Me.RBTabsAlignBottom.Break = C1.Win.C1InputPanel.BreakType.None
Me.RBTabsAlignBottom.Name = "RBTabsAlignBottom"
Me.RBTabsAlignBottom.Text = "Bottom"
'
'RBTabsAlignLeft
'
Me.RBTabsAlignLeft.Break = C1.Win.C1InputPanel.BreakType.None
Me.RBTabsAlignLeft.Name = "RBTabsAlignLeft"
Me.RBTabsAlignLeft.Text = "Left"
'
'RBTabsAlignRight
'
Me.RBTabsAlignRight.Name = "RBTabsAlignRight"
Me.RBTabsAlignRight.Text = "Right"
'
'InputSeparator2
'
Me.InputSeparator2.Name = "InputSeparator2"
'
'ChkShowTabs
'
Me.ChkShowTabs.CheckState = System.Windows.Forms.CheckState.Checked
Me.ChkShowTabs.Name = "ChkShowTabs"
Me.ChkShowTabs.Text = "Show tabs"
'
'GHLanguage
'
Me.GHLanguage.Name = "GHLanguage"
Me.GHLanguage.Text = "Language"
'
'cboLanguages
'
Me.cboLanguages.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
Me.cboLanguages.Items.Add(Me.IOLanguageEnglish)
Me.cboLanguages.Items.Add(Me.IOLanguageCroatian)
Me.cboLanguages.Items.Add(Me.IOLanguageCzech)
Me.cboLanguages.Items.Add(Me.IOLanguageDanish)
Me.cboLanguages.Items.Add(Me.IOLanguageDutch_Belgium)
Me.cboLanguages.Items.Add(Me.IOLanguageDutch_Netherlands)
Me.cboLanguages.Items.Add(Me.IOLanguageFrench)
Me.cboLanguages.Items.Add(Me.IOLanguageGerman)
Me.cboLanguages.Items.Add(Me.IOLanguageItalian)
Me.cboLanguages.Items.Add(Me.IOLanguageArabic)
Me.cboLanguages.Items.Add(Me.IOLanguageMacedonian)
Me.cboLanguages.Items.Add(Me.IOLanguagePolish)
Me.cboLanguages.Items.Add(Me.IOLanguagePortuguese_Brazil)
Me.cboLanguages.Items.Add(Me.IOLanguagePortuguese_Portugal)
Me.cboLanguages.Items.Add(Me.IOLanguageRomanian)
Me.cboLanguages.Items.Add(Me.IOLanguageRussian)
Me.cboLanguages.Items.Add(Me.IOLanguageSerbian)
Me.cboLanguages.Items.Add(Me.IOLanguageSlovenian)
Me.cboLanguages.Items.Add(Me.IOLanguageSwedish)
Me.cboLanguages.Items.Add(Me.IOLanguageFinnish)
Me.cboLanguages.Items.Add(Me.IOLanguageGreek)
Me.cboLanguages.Items.Add(Me.IOLanguageHungarian)
Me.cboLanguages.Items.Add(Me.IOLanguageIndonesian)
Me.cboLanguages.Items.Add(Me.IOLanguageMalayBrunei)
Me.cboLanguages.Items.Add(Me.IOLanguageMalayMalaysia)
Me.cboLanguages.Items.Add(Me.IOLanguageNorwegianBokmal)
Me.cboLanguages.Items.Add(Me.IOLanguageNorwegianNynorsk)
Me.cboLanguages.Items.Add(Me.IOLanguageSlovak)
Me.cboLanguages.Items.Add(Me.IOLanguageUkranian)
Me.cboLanguages.Items.Add(Me.IOLanguageIcelandic)
Me.cboLanguages.Items.Add(Me.IOLanguageTurkish)
Me.cboLanguages.Name = "cboLanguages"
Me.cboLanguages.Width = 300
'
'IOLanguageEnglish
'
Me.IOLanguageEnglish.Name = "IOLanguageEnglish"
Me.IOLanguageEnglish.Text = "English"
'
'IOLanguageCroatian
'
Me.IOLanguageCroatian.Name = "IOLanguageCroatian"
Me.IOLanguageCroatian.Text = "Croatian"
'
'IOLanguageCzech
'
Me.IOLanguageCzech.Name = "IOLanguageCzech"
Me.IOLanguageCzech.Text = "Czech"
'
'IOLanguageDanish
'
Me.IOLanguageDanish.Name = "IOLanguageDanish"
Me.IOLanguageDanish.Text = "Danish"
'
'IOLanguageDutch_Belgium
'
Me.IOLanguageDutch_Belgium.Name = "IOLanguageDutch_Belgium"
Me.IOLanguageDutch_Belgium.Text = "Dutch-Belgium"
'
'IOLanguageDutch_Netherlands
'
Me.IOLanguageDutch_Netherlands.Name = "IOLanguageDutch_Netherlands"
Me.IOLanguageDutch_Netherlands.Text = "Dutch-Netherlands"
'
'IOLanguageFrench
'
Me.IOLanguageFrench.Name = "IOLanguageFrench"
Me.IOLanguageFrench.Text = "French"
'
'IOLanguageGerman
'
Me.IOLanguageGerman.Name = "IOLanguageGerman"
Me.IOLanguageGerman.Text = "German"
'
'IOLanguageItalian
'
Me.IOLanguageItalian.Name = "IOLanguageItalian"
Me.IOLanguageItalian.Text = "Italian"
'
'IOLanguageMacedonian
'
Me.IOLanguageMacedonian.Name = "IOLanguageMacedonian"
Me.IOLanguageMacedonian.Text = "Macedonian"
'
'IOLanguagePolish
'
Me.IOLanguagePolish.Name = "IOLanguagePolish"
Me.IOLanguagePolish.Text = "Polish"
'
'IOLanguagePortuguese_Brazil
'
Me.IOLanguagePortuguese_Brazil.Name = "IOLanguagePortuguese_Brazil"
Me.IOLanguagePortuguese_Brazil.Text = "Portuguese-Brazil"
'
'IOLanguagePortuguese_Portugal
'
Me.IOLanguagePortuguese_Portugal.Name = "IOLanguagePortuguese_Portugal"
Me.IOLanguagePortuguese_Portugal.Text = "Portuguese-Portugal"
'
'IOLanguageRomanian
'
Me.IOLanguageRomanian.Name = "IOLanguageRomanian"
Me.IOLanguageRomanian.Text = "Romanian"
'
'IOLanguageRussian
'
Me.IOLanguageRussian.Name = "IOLanguageRussian"
Me.IOLanguageRussian.Text = "Russian"
'
'IOLanguageSerbian
'
Me.IOLanguageSerbian.Name = "IOLanguageSerbian"
Me.IOLanguageSerbian.Text = "Serbian"
'
'IOLanguageSlovenian
'
Me.IOLanguageSlovenian.Name = "IOLanguageSlovenian"
Me.IOLanguageSlovenian.Text = "Slovenian"
'
'IOLanguageSwedish
'
Me.IOLanguageSwedish.Name = "IOLanguageSwedish"
Me.IOLanguageSwedish.Text = "Swedish"
'
'IOLanguageFinnish
'
Me.IOLanguageFinnish.Name = "IOLanguageFinnish"
Me.IOLanguageFinnish.Text = "Finnish"
'
'IOLanguageGreek
'
Me.IOLanguageGreek.Name = "IOLanguageGreek"
Me.IOLanguageGreek.Text = "Greek"
'
'IOLanguageHungarian
'
Me.IOLanguageHungarian.Name = "IOLanguageHungarian"
Me.IOLanguageHungarian.Text = "Hungarian"
'
'IOLanguageIndonesian
'
Me.IOLanguageIndonesian.Name = "IOLanguageIndonesian"
Me.IOLanguageIndonesian.Text = "Indonesian"
'
'IOLanguageMalayBrunei
'
Me.IOLanguageMalayBrunei.Name = "IOLanguageMalayBrunei"
Me.IOLanguageMalayBrunei.Text = "Malay-Brunei"
'
'IOLanguageMalayMalaysia
'
Me.IOLanguageMalayMalaysia.Name = "IOLanguageMalayMalaysia"
Me.IOLanguageMalayMalaysia.Text = "Malay-Malaysia"
'
'IOLanguageNorwegianBokmal
'
Me.IOLanguageNorwegianBokmal.Name = "IOLanguageNorwegianBokmal"
Me.IOLanguageNorwegianBokmal.Text = "Norwegian-Bokmal"
'
'IOLanguageNorwegianNynorsk
'
Me.IOLanguageNorwegianNynorsk.Name = "IOLanguageNorwegianNynorsk"
Me.IOLanguageNorwegianNynorsk.Text = "Norwegian-Nynorsk"
'
'IOLanguageSlovak
'
Me.IOLanguageSlovak.Name = "IOLanguageSlovak"
Me.IOLanguageSlovak.Text = "Slovak"
'
'IOLanguageUkranian
'
Me.IOLanguageUkranian.Name = "IOLanguageUkranian"
Me.IOLanguageUkranian.Text = "Ukranian"
'
'IOLanguageIcelandic
'
Me.IOLanguageIcelandic.Name = "IOLanguageIcelandic"
Me.IOLanguageIcelandic.Text = "Icelandic"
'
'IOLanguageTurkish
'
Me.IOLanguageTurkish.Name = "IOLanguageTurkish"
Me.IOLanguageTurkish.Text = "Turkish"
'
'GHExcel
'
Me.GHExcel.Name = "GHExcel"
Me.GHExcel.Text = "Saving As Excel"
'
'chkSaveAsExcel
'
Me.chkSaveAsExcel.Name = "chkSaveAsExcel"
Me.chkSaveAsExcel.Text = "Don't show Save As Dialog. "
'
'lblExcel
'
Me.lblExcel.Name = "lblExcel"
Me.lblExcel.Text = "Save and open from directory under MyDocuments\PowerPanels\Excel"
'
'C1SuperTooltip
'
Me.C1SuperTooltip.Font = New System.Drawing.Font("Tahoma", 8.0!)
'
'IOLanguageArabic
'
Me.IOLanguageArabic.Name = "IOLanguageArabic"
Me.IOLanguageArabic.Text = "Arabic"
'
'DialogOptions
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(492, 371)
Me.ControlBox = False
Me.Controls.Add(Me.C1DockingTab1)
Me.Controls.Add(Me.StatusBar)
Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
Me.Name = "DialogOptions"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Options..."
Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
Me.C1DockingTab1.ResumeLayout(False)
Me.PageGeneral.ResumeLayout(False)
CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub

End Class
