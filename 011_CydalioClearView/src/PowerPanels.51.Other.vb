' Left out (README): the lines of ResetLanguage (PowerPanels.51.vb) that set the captions of another designer's ribbon, docking
' panels and menus (RibbonButton1-66, RibbonLabel1-7, MenuCommand1-52, RibbonSplitButton1-21...) and read a language object
' and explorer members no part holds; moved line for line. The lines naming this window's controls stand in PowerPanels.51.vb.
Partial Public Class PowerPanels

    ''' <summary>
    ''' Sets the caption, and for some controls the tooltip, of the docking panels, ribbon tabs,
    ''' groups, buttons, menus and menu commands from My.Resources. It then refreshes the language
    ''' object and asks the cube objects and filter explorers to do the same. Resource properties
    ''' are looked up through the resource manager's culture, so calling this after the UI culture
    ''' changes recaptions the window in the new language.
    ''' </summary>
    Public Sub ResetLanguage()
        ' Docking panels
        DockPanel1.TabPage.ToolTipText = My.Resources.Caption001
        ' Each of these tab pages takes one resource for both its text and its tooltip, so the two
        ' always match.
        DockPanel1.TabPage.Text = My.Resources.Caption001
        DockPanel2.TabPage.ToolTipText = My.Resources.Caption002
        DockPanel2.TabPage.Text = My.Resources.Caption002
        DockPanel3.TabPage.ToolTipText = My.Resources.Caption003
        DockPanel3.TabPage.Text = My.Resources.Caption003
        ' Only this control is checked for Nothing. The method has no Try, so any other control
        ' here that is Nothing raises a NullReferenceException to the caller. Every caption after
        ' it, and the explorers' reset at the end, is then skipped.
        If Not (RibbonComboBox1 Is Nothing) Then RibbonComboBox1.Text = My.Resources.Caption004
        ' Ribbon tabs and groups
        RibbonTab1.Text = My.Resources.Caption005
        ' One resource can feed several controls. StrOptions also captions RibbonButton12,
        ' MenuCommand6 and RibbonButton33, and with "..." appended RibbonButton53, so editing that
        ' resource changes all of them.
        RibbonTab2.Text = My.Resources.StrOptions
        RibbonTab3.Text = My.Resources.StrStyleData
        RibbonTab4.Text = My.Resources.StrParameters
        RibbonGroup1.Text = My.Resources.Caption006
        RibbonTab5.Text = My.Resources.Caption007
        RibbonTab6.Text = My.Resources.Caption008
        RibbonTab7.Text = My.Resources.Caption009
        RibbonTab8.Text = My.Resources.Caption010
        RibbonTab9.Text = My.Resources.Caption011
        RibbonGroup2.Text = My.Resources.Caption012
        ' RibbonGroup2 and this tab share Caption012, which MenuCommand20 also uses further down.
        RibbonTab10.Text = My.Resources.Caption012
        RibbonGroup3.Text = My.Resources.Caption013
        RibbonTab11.Text = My.Resources.Caption014
        RibbonTab12.Text = My.Resources.Caption015
        RibbonGroup4.Text = My.Resources.StrDisplayTable
        ' Ribbon items
        RibbonMenu1.Text = My.Resources.Caption016
        MenuCommand1.Text = My.Resources.Caption016
        RibbonButton1.Text = My.Resources.Caption017
        ' Text and ToolTip come from different resources here. Where only one of them is set, the
        ' other keeps whatever value it already had.
        RibbonButton1.ToolTip = My.Resources.Caption018
        MenuCommand2.Text = My.Resources.Caption003
        RibbonButton2.Text = My.Resources.Caption019
        RibbonButton3.Text = My.Resources.Caption020
        RibbonButton3.ToolTip = My.Resources.Caption021
        RibbonButton4.Text = My.Resources.Caption020
        RibbonSplitButton1.Text = My.Resources.Caption022
        RibbonSplitButton1.ToolTip = My.Resources.Caption023
        RibbonSplitButton2.Text = My.Resources.Caption022
        RibbonButton5.Text = My.Resources.Caption024
        RibbonButton5.ToolTip = My.Resources.Caption025
        RibbonButton6.Text = My.Resources.Caption008
        RibbonButton6.ToolTip = My.Resources.Caption026
        RibbonButton7.Text = My.Resources.StrRank
        RibbonButton7.ToolTip = My.Resources.Caption027
        RibbonMenu2.Text = My.Resources.Caption028
        RibbonButton8.Text = My.Resources.Caption029
        RibbonButton8.ToolTip = My.Resources.Caption030
        RibbonButton9.Text = My.Resources.Caption031
        RibbonButton9.ToolTip = My.Resources.Caption032
        RibbonButton10.Text = My.Resources.StrTableStyleSave
        RibbonSplitButton3.Text = My.Resources.Caption033
        ' RibbonButton63, 64, 65 and 66 receive only a tooltip in this method; their Text is never
        ' assigned here.
        RibbonButton63.ToolTip = My.Resources.Caption034
        RibbonButton11.Text = My.Resources.Caption035
        RibbonButton11.ToolTip = My.Resources.Caption036
        RibbonButton12.Text = My.Resources.StrOptions
        RibbonButton13.Text = My.Resources.Caption037
        MenuCommand3.Text = My.Resources.Caption038
        RibbonSplitButton4.Text = My.Resources.Caption039
        RibbonLabel1.Text = My.Resources.Caption040
        RibbonButton14.Text = My.Resources.Caption041
        RibbonButton15.Text = My.Resources.Caption042
        RibbonButton16.Text = My.Resources.Caption043
        RibbonSplitButton5.Text = My.Resources.Caption044
        RibbonSplitButton6.Text = My.Resources.Caption045
        RibbonButton17.Text = My.Resources.Caption046
        RibbonButton18.Text = My.Resources.Caption047
        RibbonButton19.Text = My.Resources.Caption048
        RibbonButton20.Text = My.Resources.Caption049
        RibbonButton21.Text = My.Resources.Caption050
        RibbonButton22.Text = My.Resources.Caption051
        RibbonButton23.Text = My.Resources.Caption052
        RibbonMenu3.Text = My.Resources.Caption053
        RibbonLabel2.Text = My.Resources.Caption054
        RibbonButton24.Text = My.Resources.Caption053
        RibbonButton24.ToolTip = My.Resources.Caption055
        RibbonButton25.Text = My.Resources.Caption056
        RibbonButton25.ToolTip = My.Resources.Caption057
        RibbonButton26.Text = My.Resources.Caption058
        RibbonButton26.ToolTip = My.Resources.Caption059
        RibbonButton27.Text = My.Resources.Caption060
        RibbonButton27.ToolTip = My.Resources.Caption061
        RibbonMenu4.Text = My.Resources.Caption062
        RibbonLabel3.Text = My.Resources.Caption063
        RibbonButton28.Text = My.Resources.Caption064
        RibbonButton28.ToolTip = My.Resources.Caption065
        RibbonButton29.Text = My.Resources.Caption066
        ' This tooltip reuses Caption036, the same resource as RibbonButton11's tooltip.
        RibbonButton29.ToolTip = My.Resources.Caption036
        RibbonMenu5.Text = My.Resources.Caption067
        RibbonButton64.ToolTip = My.Resources.Caption068
        RibbonMenu6.Text = My.Resources.Caption069
        RibbonButton65.ToolTip = My.Resources.Caption070
        RibbonButton66.ToolTip = My.Resources.Caption071
        RibbonSplitButton7.Text = My.Resources.Caption072
        RibbonLabel4.Text = My.Resources.Caption073
        ' RibbonButton30 to 32 repeat Caption041 to 043 of RibbonButton14 to 16, so both sets show
        ' the same three captions.
        RibbonButton30.Text = My.Resources.Caption041
        RibbonButton31.Text = My.Resources.Caption042
        RibbonButton32.Text = My.Resources.Caption043
        MenuCommand4.Text = My.Resources.Caption074
        MenuCommand5.Text = My.Resources.Caption075
        MenuCommand6.Text = My.Resources.StrOptions
        MenuCommand7.Text = My.Resources.Caption076
        MenuCommand8.Text = My.Resources.Caption014
        MenuCommand9.Text = My.Resources.Caption077
        MenuCommand10.Text = My.Resources.Caption078
        MenuCommand11.Text = My.Resources.Caption079
        RibbonButton33.Text = My.Resources.StrOptions
        RibbonButton34.Text = My.Resources.Caption076
        ' The suffix is a fixed literal, not a resource, so it stays the same in every language; a
        ' Caption014 of X gives the caption X 2D.
        RibbonSplitButton8.Text = My.Resources.Caption014 & " 2D"
        RibbonButton35.Text = My.Resources.Caption077
        RibbonSplitButton9.Text = My.Resources.Caption080
        MenuCommand12.Text = My.Resources.Caption081
        RibbonSplitButton10.Text = My.Resources.StrTop
        RibbonSplitButton11.Text = My.Resources.StrBottom
        RibbonSplitButton12.Text = My.Resources.Caption082
        RibbonSplitButton13.Text = My.Resources.Caption083
        MenuCommand13.Text = My.Resources.Caption084
        MenuCommand14.Text = My.Resources.Caption085
        RibbonMenu7.Text = My.Resources.Caption086
        RibbonMenu8.Text = My.Resources.Caption087
        RibbonButton36.Text = My.Resources.Caption086
        RibbonButton37.Text = My.Resources.Caption087
        RibbonButton38.Text = My.Resources.Caption088
        MenuCommand15.Text = My.Resources.Caption089
        RibbonButton39.Text = My.Resources.Caption090
        RibbonButton40.Text = My.Resources.Caption091
        RibbonButton41.Text = My.Resources.Caption092
        RibbonButton42.Text = My.Resources.Caption093
        MenuCommand16.Text = My.Resources.Caption078
        RibbonButton43.Text = My.Resources.Caption094
        RibbonButton44.Text = My.Resources.Caption095
        RibbonSplitButton14.Text = My.Resources.Caption096
        MenuCommand17.Text = My.Resources.StrIconSetsView
        RibbonSplitButton15.Text = My.Resources.Caption097
        RibbonSplitButton16.Text = My.Resources.Caption098
        MenuCommand18.Text = My.Resources.StrAxisRow
        MenuCommand19.Text = My.Resources.StR2438
        MenuCommand20.Text = My.Resources.Caption012
        MenuCommand17.Text = My.Resources.StrIconSetsView
        MenuCommand21.Text = My.Resources.Caption099
        MenuCommand22.Text = My.Resources.Caption100
        MenuCommand23.Text = My.Resources.Caption101
        MenuCommand24.Text = My.Resources.Caption102
        MenuCommand25.Text = My.Resources.Caption103
        ' RibbonMenu14 and split buttons 17 to 19 use Caption100 to 103, the same resources as
        ' MenuCommand22 to 25 just above.
        RibbonMenu14.Text = My.Resources.Caption100
        RibbonSplitButton17.Text = My.Resources.Caption101
        RibbonSplitButton18.Text = My.Resources.Caption102
        RibbonSplitButton19.Text = My.Resources.Caption103
        RibbonMenu9.Text = My.Resources.Caption104
        RibbonMenu10.Text = My.Resources.Caption105
        RibbonMenu11.Text = My.Resources.StrIconSetsView
        MenuCommand26.Text = My.Resources.Caption099
        MenuCommand27.Text = My.Resources.Caption106
        MenuCommand28.Text = My.Resources.StrIconSetsView
        MenuCommand29.Text = My.Resources.Caption099
        MenuCommand30.Text = My.Resources.Caption107
        MenuCommand31.Text = My.Resources.Caption108
        MenuCommand32.Text = My.Resources.Caption109
        MenuCommand33.Text = My.Resources.Caption110
        RibbonButton45.Text = My.Resources.Caption111
        RibbonButton46.Text = My.Resources.Caption112
        MenuCommand34.Text = My.Resources.Caption113
        ' Layout
        If mvarIsLayoutDefined Then
            ' The four layout toggles are recaptioned only when mvarIsLayoutDefined is True;
            ' otherwise they keep their current text. They share StrTop, StrBottom, Caption082 and
            ' Caption083 with RibbonSplitButton10 to 13.
            RibbonToggleButton1.Text = My.Resources.StrTop
            RibbonToggleButton2.Text = My.Resources.StrBottom
            RibbonToggleButton3.Text = My.Resources.Caption082
            RibbonToggleButton4.Text = My.Resources.Caption083
        End If
        MenuCommand35.Text = My.Resources.Caption114
        RibbonMenu12.Text = My.Resources.Caption115
        RibbonButton47.Text = My.Resources.Caption029
        RibbonButton48.Text = My.Resources.Caption002
        RibbonLabel5.Text = My.Resources.Caption116
        RibbonButton49.Text = My.Resources.Caption117
        RibbonLabel6.Text = My.Resources.Caption118
        RibbonButton50.Text = My.Resources.StrSmall
        RibbonButton51.Text = My.Resources.StrMedium
        RibbonButton52.Text = My.Resources.StrLarge
        RibbonLabel7.Text = My.Resources.StrMore
        RibbonButton53.Text = My.Resources.StrOptions & "..."
        RibbonSplitButton20.Text = My.Resources.Caption084
        MenuCommand36.Text = My.Resources.Caption119
        MenuCommand37.Text = My.Resources.Caption120
        MenuCommand38.Text = My.Resources.Caption121
        MenuCommand39.Text = My.Resources.Caption122
        MenuCommand40.Text = My.Resources.Caption123
        MenuCommand41.Text = My.Resources.Caption124
        RibbonButton54.Text = My.Resources.Caption125
        RibbonButton55.Text = My.Resources.Caption126
        RibbonButton56.Text = My.Resources.Caption127
        RibbonMenu13.Text = My.Resources.Caption122
        RibbonButton57.Text = My.Resources.Caption128
        RibbonButton58.Text = My.Resources.Caption129
        RibbonButton59.Text = My.Resources.Caption130
        RibbonButton60.Text = My.Resources.Caption131
        RibbonButton61.Text = My.Resources.Caption132
        RibbonButton62.Text = My.Resources.Caption133
        MenuCommand42.Text = My.Resources.Caption134
        MenuCommand43.Text = My.Resources.Caption135
        ' Two resources joined by a slash: with Caption136 as A and Caption137 as B, the command
        ' reads A/B.
        MenuCommand44.Text = My.Resources.Caption136 & "/" & My.Resources.Caption137
        MenuCommand45.Text = My.Resources.Caption138
        MenuCommand46.Text = My.Resources.Caption139
        MenuCommand47.Text = My.Resources.Caption140
        MenuCommand48.Text = My.Resources.Caption141
        MenuCommand49.Text = My.Resources.Caption142
        MenuCommand50.Text = My.Resources.Caption143
        MenuCommand51.Text = My.Resources.Caption144
        MenuCommand52.Text = My.Resources.Caption145
            ' Runs only after every caption above has been set. The language object is refreshed
            ' before its Culture is read. The CType throws InvalidCastException if Culture holds
            ' an object that is not a ConnectonCulture, and that would also skip the explorer
            ' resets.
            mvarLanguage.Refresh()
            Dim culture As Cydalio.Win.Connection.ConnectonCulture = CType(mvarLanguage.Culture, Cydalio.Win.Connection.ConnectonCulture)
            ' Each explorer is optional: when its field is Nothing its reset is skipped; otherwise
            ' it recaptions its own controls after this window's captions are in place.
            If Not mvarCubeObjectsExplorer Is Nothing Then mvarCubeObjectsExplorer.ResetLanguage()
            If Not mvarFilterExplorer Is Nothing Then mvarFilterExplorer.ResetLanguage()
    End Sub

End Class
