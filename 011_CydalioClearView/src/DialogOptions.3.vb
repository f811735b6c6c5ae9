Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Partial Public Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Applies the dialog's choices to the main form, marks the dialog as accepted and closes it.
    ''' The color scheme and the two ribbon check boxes are written only when they differ from the
    ''' main form's current values.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)

        Dim lblnColorSchemaChanged As Boolean = False

        'apply color schemas...
        Select Case True
            ' Items are matched by reference with Is, so the combo must hold these exact item
            ' instances. If nothing is selected or no item matches, the scheme stays as it is and
            ' the flag stays False.
            Case cboColorSchema.SelectedItem Is itmColorScheduler1
                If Me.mfrmMain.ColorSchema <> ColorSchemaEnum.Scheduler1 Then
                    Me.mfrmMain.ColorSchema = ColorSchemaEnum.Scheduler1
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler2
                If Me.mfrmMain.ColorSchema <> ColorSchemaEnum.Scheduler2 Then
                    Me.mfrmMain.ColorSchema = ColorSchemaEnum.Scheduler2
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler3
                If Me.mfrmMain.ColorSchema <> ColorSchemaEnum.Scheduler3 Then
                    Me.mfrmMain.ColorSchema = ColorSchemaEnum.Scheduler3
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler4
                If Me.mfrmMain.ColorSchema <> ColorSchemaEnum.Scheduler4 Then
                    Me.mfrmMain.ColorSchema = ColorSchemaEnum.Scheduler4
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler5
                If Me.mfrmMain.ColorSchema <> ColorSchemaEnum.Scheduler5 Then
                    Me.mfrmMain.ColorSchema = ColorSchemaEnum.Scheduler5
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler6
                If Me.mfrmMain.ColorSchema <> ColorSchemaEnum.Scheduler6 Then
                    Me.mfrmMain.ColorSchema = ColorSchemaEnum.Scheduler6
                    lblnColorSchemaChanged = True
                End If
        End Select

        ' The global color schemes are set only after a real change, so picking the scheme that is
        ' already active skips this call. The flag keeps it to one call however the selection was
        ' matched.
        If lblnColorSchemaChanged Then
            Me.mfrmMain.ColorSchemas.SetGlobalColorSchemas(Me.mfrmMain.ColorSchema)
        End If

        'ribbon preferences
        If chkShowQuickAccess.Checked <> Me.mfrmMain.ShowQuickAccess Then
            Me.mfrmMain.ShowQuickAccess = chkShowQuickAccess.Checked
        End If

        If chkGroupLabelsVisible.Checked <> Me.mfrmMain.TabGroupNamesVisible Then
            Me.mfrmMain.TabGroupNamesVisible = chkGroupLabelsVisible.Checked
        End If

        'Ribbon Tab Alignment
        Select Case True
            ' Select Case True takes the first checked button. If none is checked, the tab
            ' alignment is left as it was.
            Case Me.radTabTop.Checked
                Me.mfrmMain.TabAlignment = TabAlignment.Top
            Case radTabBottom.Checked
                Me.mfrmMain.TabAlignment = TabAlignment.Bottom
            Case radTabLeft.Checked
                Me.mfrmMain.TabAlignment = TabAlignment.Left
            Case radTabRight.Checked
                Me.mfrmMain.TabAlignment = TabAlignment.Right
        End Select

        ' Unlike the other ribbon options, this is assigned every time, even when unchanged.
        Me.mfrmMain.TabScrollButtonsVisible = chkTabScrollButtonsVisible.Checked

        'Applicate Language changed
        If Me.cboLanguage.SelectedItem IsNot Nothing Then
            Select Case True
                ' The language is assigned even when it equals the current one. An item not listed
                ' here leaves the language unchanged.
                Case Me.cboLanguage.SelectedItem Is itmLanguageEnglish
                    Me.mfrmMain.Language = LanguageEnum.English
                Case Me.cboLanguage.SelectedItem Is itmLanguageArabic
                    Me.mfrmMain.Language = LanguageEnum.Arabic
                Case Me.cboLanguage.SelectedItem Is itmLanguageBulgarian
                    Me.mfrmMain.Language = LanguageEnum.Bulgarian
                Case Me.cboLanguage.SelectedItem Is itmLanguageChinese
                    Me.mfrmMain.Language = LanguageEnum.Chinese
                Case Me.cboLanguage.SelectedItem Is itmLanguageCroatian
                    Me.mfrmMain.Language = LanguageEnum.Croatian
                Case Me.cboLanguage.SelectedItem Is itmLanguageCzech
                    Me.mfrmMain.Language = LanguageEnum.Czech
                Case Me.cboLanguage.SelectedItem Is itmLanguageDanish
                    Me.mfrmMain.Language = LanguageEnum.Danish
                Case Me.cboLanguage.SelectedItem Is itmLanguageDutch
                    Me.mfrmMain.Language = LanguageEnum.Dutch
                Case Me.cboLanguage.SelectedItem Is itmLanguageFinnish
                    Me.mfrmMain.Language = LanguageEnum.Finnish
                Case Me.cboLanguage.SelectedItem Is itmLanguageFrench
                    Me.mfrmMain.Language = LanguageEnum.French
                Case Me.cboLanguage.SelectedItem Is itmLanguageGerman
                    Me.mfrmMain.Language = LanguageEnum.German
                Case Me.cboLanguage.SelectedItem Is itmLanguageGreek
                    Me.mfrmMain.Language = LanguageEnum.Greek
                Case Me.cboLanguage.SelectedItem Is itmLanguageHebrew
                    Me.mfrmMain.Language = LanguageEnum.Hebrew
                Case Me.cboLanguage.SelectedItem Is itmLanguageHungarian
                    Me.mfrmMain.Language = LanguageEnum.Hungarian
                Case Me.cboLanguage.SelectedItem Is itmLanguageItalian
                    Me.mfrmMain.Language = LanguageEnum.Italian
                Case Me.cboLanguage.SelectedItem Is itmLanguageJapanese
                    Me.mfrmMain.Language = LanguageEnum.Japanese
                Case Me.cboLanguage.SelectedItem Is itmLanguageKorean
                    Me.mfrmMain.Language = LanguageEnum.Korean
                Case Me.cboLanguage.SelectedItem Is itmLanguageNorwegian
                    Me.mfrmMain.Language = LanguageEnum.Norwegian
                Case Me.cboLanguage.SelectedItem Is itmLanguagePolish
                    Me.mfrmMain.Language = LanguageEnum.Polish
                Case Me.cboLanguage.SelectedItem Is itmLanguagePortuguese
                    Me.mfrmMain.Language = LanguageEnum.Portuguese
                Case Me.cboLanguage.SelectedItem Is itmLanguageRomanian
                    Me.mfrmMain.Language = LanguageEnum.Romanian
                Case Me.cboLanguage.SelectedItem Is itmLanguageRussian
                    Me.mfrmMain.Language = LanguageEnum.Russian
                Case Me.cboLanguage.SelectedItem Is itmLanguageSerbian
                    Me.mfrmMain.Language = LanguageEnum.Serbian
                Case Me.cboLanguage.SelectedItem Is itmLanguageSlovak
                    Me.mfrmMain.Language = LanguageEnum.Slovak
                Case Me.cboLanguage.SelectedItem Is itmLanguageSlovenian
                    Me.mfrmMain.Language = LanguageEnum.Slovenian
                Case Me.cboLanguage.SelectedItem Is itmLanguageSpanish
                    Me.mfrmMain.Language = LanguageEnum.Spanish
                Case Me.cboLanguage.SelectedItem Is itmLanguageSwedish
                    Me.mfrmMain.Language = LanguageEnum.Swedish
                Case Me.cboLanguage.SelectedItem Is itmLanguageThai
                    Me.mfrmMain.Language = LanguageEnum.Thai
                Case Me.cboLanguage.SelectedItem Is itmLanguageTurkish
                    Me.mfrmMain.Language = LanguageEnum.Turkish
                Case Me.cboLanguage.SelectedItem Is itmLanguageUkrainian
                    Me.mfrmMain.Language = LanguageEnum.Ukrainian
                Case Me.cboLanguage.SelectedItem Is itmLanguageVietnamese
                    Me.mfrmMain.Language = LanguageEnum.Vietnamese
            End Select
        End If

        ' This is set before Close, so any handler that runs during closing already sees the
        ' dialog as accepted.
        mvarDialogOk = True

        Me.Close()

    End Sub

End Class
