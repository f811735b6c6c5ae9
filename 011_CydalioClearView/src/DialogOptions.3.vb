' Left out (README): written for another options dialog (colour scheduler combo, quick access, group labels, tab scroll buttons, itm*/rad* controls that no designer of this form creates); the dialog's own OK handler is in DialogOptions.Gaps.vb.
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Partial Public Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Copies the choices made in the dialog's controls onto the caller object held in mvarCaller,
    ''' then records the OK result and closes the form. Each combo box is matched by reference
    ''' against its known items through Select Case True blocks, so a selection that matches no item
    ''' changes nothing. The colour schema gets extra handling: the global schema push runs only
    ''' when the schema value actually changed. Quick access and group-label visibility are assigned
    ''' only when they differ from the caller's current value, while tab alignment, scroll-button
    ''' visibility and language are written whenever a matching control is set.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)

        ' Becomes True only when one of the cases below assigns a schema different from the
        ' caller's current one, so SetGlobalColorSchemas runs once at most and only for a real
        ' change.
        Dim lblnColorSchemaChanged As Boolean = False

        'apply color schemas...
        Select Case True
            ' Select Case True runs the first case whose condition is True, and Is compares object
            ' references. If no item is selected, or the selected object is none of these six, no
            ' case fires and the schema is left as it was.
            Case cboColorSchema.SelectedItem Is itmColorScheduler1
                ' The inequality check keeps the flag False when the user re-picks the current
                ' schema. For example, with the caller already on Scheduler2 and
                ' itmColorScheduler2 selected, nothing is assigned and the global push below is
                ' skipped.
                If Me.mvarCaller.ColorSchema <> ColorSchemaEnum.Scheduler1 Then
                    Me.mvarCaller.ColorSchema = ColorSchemaEnum.Scheduler1
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler2
                If Me.mvarCaller.ColorSchema <> ColorSchemaEnum.Scheduler2 Then
                    Me.mvarCaller.ColorSchema = ColorSchemaEnum.Scheduler2
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler3
                If Me.mvarCaller.ColorSchema <> ColorSchemaEnum.Scheduler3 Then
                    Me.mvarCaller.ColorSchema = ColorSchemaEnum.Scheduler3
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler4
                If Me.mvarCaller.ColorSchema <> ColorSchemaEnum.Scheduler4 Then
                    Me.mvarCaller.ColorSchema = ColorSchemaEnum.Scheduler4
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler5
                If Me.mvarCaller.ColorSchema <> ColorSchemaEnum.Scheduler5 Then
                    Me.mvarCaller.ColorSchema = ColorSchemaEnum.Scheduler5
                    lblnColorSchemaChanged = True
                End If
            Case cboColorSchema.SelectedItem Is itmColorScheduler6
                If Me.mvarCaller.ColorSchema <> ColorSchemaEnum.Scheduler6 Then
                    Me.mvarCaller.ColorSchema = ColorSchemaEnum.Scheduler6
                    lblnColorSchemaChanged = True
                End If
        End Select

        If lblnColorSchemaChanged Then
            ' This must come after the Select, because it passes the caller's schema value that
            ' the cases above may have just replaced.
            Me.mvarCaller.ColorSchemas.SetGlobalColorSchemas(Me.mvarCaller.ColorSchema)
        End If

        'ribbon preferences
        If chkShowQuickAccess.Checked <> Me.mvarCaller.ShowQuickAccess Then
            ' The setter is reached only when the check box and the caller disagree, so an
            ' unchanged preference is never written back.
            Me.mvarCaller.ShowQuickAccess = chkShowQuickAccess.Checked
        End If

        ' Follows the same compare-then-assign pattern as quick access.
        If chkGroupLabelsVisible.Checked <> Me.mvarCaller.TabGroupNamesVisible Then
            Me.mvarCaller.TabGroupNamesVisible = chkGroupLabelsVisible.Checked
        End If

        'Ribbon Tab Alignment
        Select Case True
            ' Cases are tested from top to bottom, so if several radio buttons report Checked, Top
            ' wins over Bottom, Left and Right. If none is checked, MainTabAlignment keeps its
            ' previous value.
            Case Me.radTabTop.Checked
                Me.mvarCaller.MainTabAlignment = TabAlignment.Top
            Case radTabBottom.Checked
                Me.mvarCaller.MainTabAlignment = TabAlignment.Bottom
            Case radTabLeft.Checked
                Me.mvarCaller.MainTabAlignment = TabAlignment.Left
            Case radTabRight.Checked
                Me.mvarCaller.MainTabAlignment = TabAlignment.Right
        End Select

        ' Unlike the two ribbon preferences above, this value is assigned unconditionally, so the
        ' setter runs even when the value is unchanged.
        Me.mvarCaller.TabScrollButtonsVisible = chkTabScrollButtonsVisible.Checked

        'Applicate Language changed
        If Me.cboLanguages.SelectedItem IsNot Nothing Then
            ' The Nothing guard matters here: without it, Nothing Is itmX would be True for any
            ' language item field that was itself Nothing, and that item's language would be
            ' applied.
            Select Case True
                ' Each item maps to exactly one LanguageEnum member. A selected object that
                ' matches none of these items leaves Languages unchanged.
                Case Me.cboLanguages.SelectedItem Is itmLanguageEnglish
                    Me.mvarCaller.Languages = LanguageEnum.English
                Case Me.cboLanguages.SelectedItem Is itmLanguageArabic
                    Me.mvarCaller.Languages = LanguageEnum.Arabic
                Case Me.cboLanguages.SelectedItem Is itmLanguageBulgarian
                    Me.mvarCaller.Languages = LanguageEnum.Bulgarian
                Case Me.cboLanguages.SelectedItem Is itmLanguageChinese
                    Me.mvarCaller.Languages = LanguageEnum.Chinese
                Case Me.cboLanguages.SelectedItem Is itmLanguageCroatian
                    Me.mvarCaller.Languages = LanguageEnum.Croatian
                Case Me.cboLanguages.SelectedItem Is itmLanguageCzech
                    Me.mvarCaller.Languages = LanguageEnum.Czech
                Case Me.cboLanguages.SelectedItem Is itmLanguageDanish
                    Me.mvarCaller.Languages = LanguageEnum.Danish
                Case Me.cboLanguages.SelectedItem Is itmLanguageDutch
                    Me.mvarCaller.Languages = LanguageEnum.Dutch
                Case Me.cboLanguages.SelectedItem Is itmLanguageFinnish
                    Me.mvarCaller.Languages = LanguageEnum.Finnish
                Case Me.cboLanguages.SelectedItem Is itmLanguageFrench
                    Me.mvarCaller.Languages = LanguageEnum.French
                Case Me.cboLanguages.SelectedItem Is itmLanguageGerman
                    Me.mvarCaller.Languages = LanguageEnum.German
                Case Me.cboLanguages.SelectedItem Is itmLanguageGreek
                    Me.mvarCaller.Languages = LanguageEnum.Greek
                Case Me.cboLanguages.SelectedItem Is itmLanguageHebrew
                    Me.mvarCaller.Languages = LanguageEnum.Hebrew
                Case Me.cboLanguages.SelectedItem Is itmLanguageHungarian
                    Me.mvarCaller.Languages = LanguageEnum.Hungarian
                Case Me.cboLanguages.SelectedItem Is itmLanguageItalian
                    Me.mvarCaller.Languages = LanguageEnum.Italian
                Case Me.cboLanguages.SelectedItem Is itmLanguageJapanese
                    Me.mvarCaller.Languages = LanguageEnum.Japanese
                Case Me.cboLanguages.SelectedItem Is itmLanguageKorean
                    Me.mvarCaller.Languages = LanguageEnum.Korean
                Case Me.cboLanguages.SelectedItem Is itmLanguageNorwegian
                    Me.mvarCaller.Languages = LanguageEnum.Norwegian
                Case Me.cboLanguages.SelectedItem Is itmLanguagePolish
                    Me.mvarCaller.Languages = LanguageEnum.Polish
                Case Me.cboLanguages.SelectedItem Is itmLanguagePortuguese
                    Me.mvarCaller.Languages = LanguageEnum.Portuguese
                Case Me.cboLanguages.SelectedItem Is itmLanguageRomanian
                    Me.mvarCaller.Languages = LanguageEnum.Romanian
                Case Me.cboLanguages.SelectedItem Is itmLanguageRussian
                    Me.mvarCaller.Languages = LanguageEnum.Russian
                Case Me.cboLanguages.SelectedItem Is itmLanguageSerbian
                    Me.mvarCaller.Languages = LanguageEnum.Serbian
                Case Me.cboLanguages.SelectedItem Is itmLanguageSlovak
                    Me.mvarCaller.Languages = LanguageEnum.Slovak
                Case Me.cboLanguages.SelectedItem Is itmLanguageSlovenian
                    Me.mvarCaller.Languages = LanguageEnum.Slovenian
                Case Me.cboLanguages.SelectedItem Is itmLanguageSpanish
                    Me.mvarCaller.Languages = LanguageEnum.Spanish
                Case Me.cboLanguages.SelectedItem Is itmLanguageSwedish
                    Me.mvarCaller.Languages = LanguageEnum.Swedish
                Case Me.cboLanguages.SelectedItem Is itmLanguageThai
                    Me.mvarCaller.Languages = LanguageEnum.Thai
                Case Me.cboLanguages.SelectedItem Is itmLanguageTurkish
                    Me.mvarCaller.Languages = LanguageEnum.Turkish
                Case Me.cboLanguages.SelectedItem Is itmLanguageUkrainian
                    Me.mvarCaller.Languages = LanguageEnum.Ukrainian
                Case Me.cboLanguages.SelectedItem Is itmLanguageVietnamese
                    Me.mvarCaller.Languages = LanguageEnum.Vietnamese
            End Select
        End If

        ' Set before Close, so the flag already reads True while the form runs its closing events.
        mvarDialogOk = True

        ' Ends the dialog. The flag set above is what marks this close as coming from OK rather
        ' than from another way of closing the form.
        Me.Close()

    End Sub

End Class
