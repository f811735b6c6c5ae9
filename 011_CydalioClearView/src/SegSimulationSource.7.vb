' Keeps the segment rows of this user control in step with the segment count chosen in
' ComboBoxSegmentCount. Each of the seven rows has a label, a name text box and a pair of from/to
' editors, and InitialiseControlState switches a row's four controls on or off together. The combo
' box's selected index is read directly as the number of leading rows to enable, counting from row
' one. All rows after that stay disabled.
Partial Public Class SegSimulationSource

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Works in two passes: it first disables every control in all seven rows, then the Select Case
    ''' re-enables rows 1 through N, where N is the combo box's selected index. Only the Enabled
    ''' property changes, so names and from/to values typed into disabled rows are kept.
    ''' </summary>
    Private Sub InitialiseControlState()
        ' The reset pass is what lets the count go down. The cases below only ever set Enabled to
        ' True, so without this pass, moving the selection from index 5 to index 2 would leave
        ' rows 3 to 5 still editable.
        LabelSegment1.Enabled = False
        LabelSegment2.Enabled = False
        LabelSegment3.Enabled = False
        LabelSegment4.Enabled = False
        LabelSegment5.Enabled = False
        LabelSegment6.Enabled = False
        LabelSegment7.Enabled = False
        TextBoxSegmentName1.Enabled = False
        TextBoxSegmentName2.Enabled = False
        TextBoxSegmentName3.Enabled = False
        TextBoxSegmentName4.Enabled = False
        TextBoxSegmentName5.Enabled = False
        TextBoxSegmentName6.Enabled = False
        TextBoxSegmentName7.Enabled = False
        EditSegmentFrom1.Enabled = False
        EditSegmentFrom2.Enabled = False
        EditSegmentFrom3.Enabled = False
        EditSegmentFrom4.Enabled = False
        EditSegmentFrom5.Enabled = False
        EditSegmentFrom6.Enabled = False
        EditSegmentFrom7.Enabled = False
        EditSegmentTo1.Enabled = False
        EditSegmentTo2.Enabled = False
        EditSegmentTo3.Enabled = False
        EditSegmentTo4.Enabled = False
        EditSegmentTo5.Enabled = False
        EditSegmentTo6.Enabled = False
        EditSegmentTo7.Enabled = False

        ' The index is used as a row count, so the combo box items must be ordered from zero
        ' segments upward. When nothing is selected the index is -1, and that value, like any
        ' index above 7, matches no case and leaves every row disabled.
        Select Case ComboBoxSegmentCount.SelectedIndex
            ' Index 0 means no segments, so the all-disabled state from the reset pass is kept
            ' unchanged.
            Case 0

            ' Each case re-enables all lower rows as well, because the reset pass cleared them.
            ' For example, index 1 enables only row one's label, name box and from/to editors.
            Case 1
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True

            ' Index 2 enables rows one and two and leaves rows three to seven disabled.
            Case 2
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True
                LabelSegment2.Enabled = True
                TextBoxSegmentName2.Enabled = True
                EditSegmentFrom2.Enabled = True
                EditSegmentTo2.Enabled = True

            Case 3
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True
                LabelSegment2.Enabled = True
                TextBoxSegmentName2.Enabled = True
                EditSegmentFrom2.Enabled = True
                EditSegmentTo2.Enabled = True
                LabelSegment3.Enabled = True
                TextBoxSegmentName3.Enabled = True
                EditSegmentFrom3.Enabled = True
                EditSegmentTo3.Enabled = True

            Case 4
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True
                LabelSegment2.Enabled = True
                TextBoxSegmentName2.Enabled = True
                EditSegmentFrom2.Enabled = True
                EditSegmentTo2.Enabled = True
                LabelSegment3.Enabled = True
                TextBoxSegmentName3.Enabled = True
                EditSegmentFrom3.Enabled = True
                EditSegmentTo3.Enabled = True
                LabelSegment4.Enabled = True
                TextBoxSegmentName4.Enabled = True
                EditSegmentFrom4.Enabled = True
                EditSegmentTo4.Enabled = True

            ' With index 5, rows one to five become editable while rows six and seven stay
            ' disabled from the reset.
            Case 5
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True
                LabelSegment2.Enabled = True
                TextBoxSegmentName2.Enabled = True
                EditSegmentFrom2.Enabled = True
                EditSegmentTo2.Enabled = True
                LabelSegment3.Enabled = True
                TextBoxSegmentName3.Enabled = True
                EditSegmentFrom3.Enabled = True
                EditSegmentTo3.Enabled = True
                LabelSegment4.Enabled = True
                TextBoxSegmentName4.Enabled = True
                EditSegmentFrom4.Enabled = True
                EditSegmentTo4.Enabled = True
                LabelSegment5.Enabled = True
                TextBoxSegmentName5.Enabled = True
                EditSegmentFrom5.Enabled = True
                EditSegmentTo5.Enabled = True

            ' Index 6 leaves only row seven disabled.
            Case 6
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True
                LabelSegment2.Enabled = True
                TextBoxSegmentName2.Enabled = True
                EditSegmentFrom2.Enabled = True
                EditSegmentTo2.Enabled = True
                LabelSegment3.Enabled = True
                TextBoxSegmentName3.Enabled = True
                EditSegmentFrom3.Enabled = True
                EditSegmentTo3.Enabled = True
                LabelSegment4.Enabled = True
                TextBoxSegmentName4.Enabled = True
                EditSegmentFrom4.Enabled = True
                EditSegmentTo4.Enabled = True
                LabelSegment5.Enabled = True
                TextBoxSegmentName5.Enabled = True
                EditSegmentFrom5.Enabled = True
                EditSegmentTo5.Enabled = True
                LabelSegment6.Enabled = True
                TextBoxSegmentName6.Enabled = True
                EditSegmentFrom6.Enabled = True
                EditSegmentTo6.Enabled = True

            ' Index 7 enables all seven rows, the only case in which no control stays disabled.
            Case 7
                LabelSegment1.Enabled = True
                TextBoxSegmentName1.Enabled = True
                EditSegmentFrom1.Enabled = True
                EditSegmentTo1.Enabled = True
                LabelSegment2.Enabled = True
                TextBoxSegmentName2.Enabled = True
                EditSegmentFrom2.Enabled = True
                EditSegmentTo2.Enabled = True
                LabelSegment3.Enabled = True
                TextBoxSegmentName3.Enabled = True
                EditSegmentFrom3.Enabled = True
                EditSegmentTo3.Enabled = True
                LabelSegment4.Enabled = True
                TextBoxSegmentName4.Enabled = True
                EditSegmentFrom4.Enabled = True
                EditSegmentTo4.Enabled = True
                LabelSegment5.Enabled = True
                TextBoxSegmentName5.Enabled = True
                EditSegmentFrom5.Enabled = True
                EditSegmentTo5.Enabled = True
                LabelSegment6.Enabled = True
                TextBoxSegmentName6.Enabled = True
                EditSegmentFrom6.Enabled = True
                EditSegmentTo6.Enabled = True
                LabelSegment7.Enabled = True
                TextBoxSegmentName7.Enabled = True
                EditSegmentFrom7.Enabled = True
                EditSegmentTo7.Enabled = True

        End Select
    End Sub
End Class
