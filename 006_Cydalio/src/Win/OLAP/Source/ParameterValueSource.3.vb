' Fills the data-source picker for a parameter's value query and rebuilds the parameter's settings
' from the control. InitialiseControlState lists the query's data sources that match the chosen
' query language and then calls UpdateButtonStatus. UpdateButtonStatus fills either the
' substitution list or ParamQuery, depending on the selected tab, and raises ButtonStatusChanged.
' The shared radio-button handler reruns the whole initialisation when the language changes,
' unless mvarFirstPass is set.
Imports Cydalio.Solutions

Namespace Win.OLAP.Source
Partial Public Class ParameterValueSource
    Inherits System.Windows.Forms.UserControl

#Region " Initialisation & Configuration "

    Friend Sub InitialiseControlState(Optional ByRef MyParameter As PivotParameter = Nothing)

        Dim QDS As DataSourceClient
        Dim DS As DataSource
        Dim DSC As DataSourceClient
        Dim SqlDS As DataSource

        ' The radio handler returns early while this flag is true.
        mvarFirstPass = True

        Me.CboDataSources.Items.Clear()
        Me.MdxEditor.Text = String.Empty
        Me.CboValueFields.Text = String.Empty
        Me.CboLabelFields.Text = String.Empty

        ' The MDX choice keeps only sources whose Type is "MSOLAP", and the SQL choice keeps only
        ' "MSSQL". If neither is checked, or there is no query or client, the combo stays empty.
        If RBQueryMDX.Checked = True Then
            If mvarQuery IsNot Nothing AndAlso mvarQuery.QueryDataSource IsNot Nothing Then
                QDS = mvarQuery.QueryDataSource.DataSourceClient
                If QDS IsNot Nothing AndAlso QDS.DataSources.Count > 0 Then
                    For Each DS In QDS.DataSources
                        If DS.Type = "MSOLAP" Then
                            CboDataSources.Items.Add(New ComboItem(DS, DS.DisplayName))
                        End If
                    Next
                End If
            End If
        ElseIf RBQuerySQL.Checked = True Then
            If mvarQuery IsNot Nothing AndAlso mvarQuery.QueryDataSource IsNot Nothing Then
                DSC = mvarQuery.QueryDataSource.DataSourceClient
                If DSC IsNot Nothing AndAlso DSC.DataSources.Count > 0 Then
                    For Each SqlDS In DSC.DataSources
                        If SqlDS.Type = "MSSQL" Then
                            CboDataSources.Items.Add(New ComboItem(SqlDS, SqlDS.DisplayName))
                        End If
                    Next
                End If
            End If
        End If

        ' This runs before any item is selected, so on tab 1 this call leaves ParamQuery without a
        ' data source.
        Me.UpdateButtonStatus()

        mvarFirstPass = False

        ' The first item is selected only after the flag is cleared. An empty list leaves nothing
        ' selected.
        If CboDataSources.Items.Count > 0 Then
            CboDataSources.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds List and ParamQuery from scratch for the current tab only, so the other tab's
    ''' settings end up empty.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        Dim I As Integer
        Dim MySub As PivotParameterSubstitutionItem
        Dim tObj As Object
        Dim ds As ComboItem
        Dim ps As PivotParameterSubstitutionItem

        List.Clear()
        ParamQuery.Reset()

        Select Case TabMain.SelectedIndex
            Case 0
                ' Row 0 is the header row. Column 1 holds the label and column 2 the value, and
                ' rows that fail IsValid are dropped.
                For I = 1 To C1FlexSubstitutionList.Rows.Count - 1
                    MySub = New PivotParameterSubstitutionItem
                    MySub.KeyName = Trim(CStr(C1FlexSubstitutionList(I, 2)))
                    MySub.DisplayName = Trim(CStr(C1FlexSubstitutionList(I, 1)))
                    If MySub.IsValid Then
                        List.Add(MySub)
                    End If
                Next
            Case 1
                ParamQuery.CommandText = MdxEditor.Text
                ' The data source is set only when the selection is a ComboItem whose Tag is
                ' exactly a DataSource. GetType Is rejects subclasses.
                If CboDataSources.Items.Count > 0 Then
                    tObj = CboDataSources.SelectedItem
                    If tObj IsNot Nothing AndAlso tObj.GetType Is GetType(ComboItem) Then
                        ds = CType(tObj, ComboItem)
                        If ds.Tag IsNot Nothing AndAlso ds.Tag.GetType Is GetType(DataSource) Then
                            ParamQuery.DataSource = New PivotParameterDataSource(CType(ds.Tag, DataSource))
                        End If
                    End If
                End If
                ' The rule is set only when both field combos have a selection and the pair is
                ' valid. Otherwise Rule keeps whatever Reset left.
                If CboLabelFields.Items.Count > 0 AndAlso CboValueFields.Items.Count > 0 Then
                    If CboLabelFields.SelectedIndex >= 0 AndAlso CboValueFields.SelectedIndex >= 0 Then
                        ps = New PivotParameterSubstitutionItem
                        ps.KeyName = CStr(CboValueFields.SelectedItem)
                        ps.DisplayName = CStr(CboLabelFields.SelectedItem)
                        If ps.IsValid Then
                            ParamQuery.Rule = ps
                        End If
                    End If
                End If
        End Select

        ' This event is raised on every call, whichever tab is shown.
        RaiseEvent ButtonStatusChanged()

    End Sub

    ''' <summary>
    ''' Switching buttons raises CheckedChanged on both of them, so the control can be initialised
    ''' twice per switch. Both branches do the same thing.
    ''' </summary>
    Private Sub RBQueryMDX_CheckedChanged(sender As Object, e As EventArgs) Handles RBQueryMDX.CheckedChanged, RBQuerySQL.CheckedChanged

        If mvarFirstPass Then
            Exit Sub
        End If

        If RBQueryMDX.Checked = True Then
            InitialiseControlState()
        ElseIf RBQuerySQL.Checked = True Then
            InitialiseControlState()
        End If

    End Sub

#End Region

End Class
End Namespace
