' Fills the dialog's combo boxes with fixed connector and condition choices for a member search.
' Each filler replaces the box's items and then preselects a default, so it can be called again on
' the same box.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1InputPanel

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region " Class Variables "

#End Region

#Region " Methods "

#End Region

#Region " Events "

#End Region

    ''' <summary>
    ''' Loads the four logical connectors in a fixed order, so each option's index depends on its
    ''' position in this list.
    ''' </summary>
    Private Sub FillConnectorValues(ByVal MyComboBox As C1.Win.C1InputPanel.InputComboBox)

        ' Clearing first keeps repeated calls on the same box from duplicating the options.
        MyComboBox.Items.Clear()
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("AND"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("OR"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("AND NOT"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("OR NOT"))

        If MyComboBox.Items.Count > 0 Then
            ' Index 1 makes OR the default connector.
            MyComboBox.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Loads eight text and comparison operators. Inserting or reordering entries changes which
    ''' option index 0 preselects.
    ''' </summary>
    Private Sub FillConditionValues(ByVal MyComboBox As C1.Win.C1InputPanel.InputComboBox)

        ' As with the connectors, clearing first lets this run again without stacking duplicate
        ' entries.
        MyComboBox.Items.Clear()
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Starts with"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Contains"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Ends with"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Equals To"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Smaller than"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Smaller or equal to"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Greater than"))
        MyComboBox.Items.Add(New C1.Win.C1InputPanel.InputOption("Greater or equal to"))

        If MyComboBox.Items.Count > 0 Then
            ' Index 0 makes "Starts with" the default operator.
            MyComboBox.SelectedIndex = 0
        End If
    End Sub

End Class
End Namespace
