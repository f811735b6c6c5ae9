' Builds the ribbon toolbar that shows and edits one pivot parameter, as part of a larger partial
' form class. It adds a caption and then an editor control that matches the parameter type. It
' ends with a drop-down menu whose commands depend on whether the toolbar is for the
' linked-parameters area. Every editor and menu command carries the parameter in its Tag, so the
' form's shared handlers know which parameter fired the event.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports System.Math

Partial Public Class PowerPanels

    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Parameter Panels"

    ''' <summary>
    ''' Returns a toolbar ordered as label, editor, separator, menu, or Nothing if any step throws,
    ''' because the Catch swallows the exception, so callers must check for Nothing. MyLinked
    ''' selects the menu variant, and MyLinkedParameters is only read in the linked variant.
    ''' </summary>
    Private Function GetParameterToolBar(ByVal MyParameter As PivotParameter, Optional ByVal MyLinked As Boolean = False, Optional ByVal MyLinkedParameters As LinkedParameters = Nothing) As C1.Win.C1Ribbon.RibbonToolBar
        Try
            Dim TB As New C1.Win.C1Ribbon.RibbonToolBar

            Dim RL As New C1.Win.C1Ribbon.RibbonLabel

            Dim RTB As New C1.Win.C1Ribbon.RibbonTextBox

            Dim S As String

            ' Caps the caption at 20 characters. A 25-character prompt shows its first 20
            ' characters plus "...", which is 23 in all, while a 20-character prompt is kept
            ' whole.
            S = MyParameter.Prompt
            If S.Length > 20 Then
                RL.Text = S.Substring(0, Min(20, S.Length)) & "..."
            Else
                RL.Text = S
            End If

            RTB.TextBoxWidth = 120
            RTB.Enabled = False

            ' A null or empty CurrentValue falls back to DefaultValue. The text box is only placed
            ' on the toolbar for string parameters, but its text also chooses the starting item of
            ' the boolean combo box further down.
            If Not String.IsNullOrEmpty(MyParameter.CurrentValue) Then
                RTB.Text = MyParameter.CurrentValue
            Else
                RTB.Text = MyParameter.DefaultValue
            End If

            ' Each case adds the label before its editor. A parameter type not listed here adds
            ' nothing, which leaves the item count at zero so the menu block is skipped and an
            ' empty toolbar is returned.
            Select Case MyParameter.Type
                Case PivotParameterTypeEnum.ParamString
                    ' String values are shown read-only, so the "..." button is the only way to
                    ' change them, through OnMenuParameterChangeValue.
                    Dim RB As CVRibbonButton
                    RB = New CVRibbonButton("...")
                    AddHandler RB.Click, AddressOf Me.OnMenuParameterChangeValue
                    RB.Tag = MyParameter

                    TB.Items.Add(RL)
                    TB.Items.Add(RTB)
                    TB.Items.Add(RB)

                Case PivotParameterTypeEnum.ParamLong
                    ' Whole-number editor limited to the Integer range with no decimal places. The
                    ' change handler is attached only after the box is configured.
                    Dim N1 As New C1.Win.C1Ribbon.RibbonNumericBox
                    N1.TextBoxWidth = 120
                    N1.TextAlign = HorizontalAlignment.Center
                    N1.Format = C1.Win.C1Ribbon.RibbonNumberFormat.Number
                    N1.Maximum = Integer.MaxValue
                    N1.Minimum = Integer.MinValue
                    N1.DecimalPlaces = 0
                    N1.Tag = MyParameter

                    TB.Items.Add(RL)
                    TB.Items.Add(N1)
                    AddHandler N1.ValueChanged, AddressOf Me.OnRNBParameterChanged

                Case PivotParameterTypeEnum.ParamDouble
                    ' Decimal editor bounded by the Decimal range and shown with four decimal
                    ' places, sharing OnRNBParameterChanged with the whole-number case.
                    Dim N2 As New C1.Win.C1Ribbon.RibbonNumericBox
                    N2.TextBoxWidth = 120
                    N2.TextAlign = HorizontalAlignment.Center
                    N2.Format = C1.Win.C1Ribbon.RibbonNumberFormat.Number
                    N2.Maximum = Decimal.MaxValue
                    N2.Minimum = Decimal.MinValue
                    N2.DecimalPlaces = 4
                    N2.Tag = MyParameter

                    TB.Items.Add(RL)
                    TB.Items.Add(N2)
                    AddHandler N2.ValueChanged, AddressOf Me.OnRNBParameterChanged

                Case PivotParameterTypeEnum.ParamDate
                    ' The date picker starts at the current date and time. The handler is attached
                    ' afterwards, so that starting value does not reach OnDateParameterChanged.
                    Dim RDT As New C1.Win.C1Ribbon.RibbonDatePicker
                    RDT.Tag = MyParameter
                    RDT.Text = ""
                    RDT.Value = Now

                    TB.Items.Add(RL)
                    TB.Items.Add(RDT)
                    AddHandler RDT.ValueChanged, AddressOf Me.OnDateParameterChanged

                Case PivotParameterTypeEnum.ParamTime
                    ' The time picker gets only an empty text before its handler is attached.
                    Dim RT As New C1.Win.C1Ribbon.RibbonTimePicker
                    RT.Tag = MyParameter
                    RT.Text = ""

                    TB.Items.Add(RL)
                    TB.Items.Add(RT)
                    AddHandler RT.ValueChanged, AddressOf Me.OnTimeParameterChanged

                Case PivotParameterTypeEnum.ParamBoolean
                    Dim RCB As New C1.Win.C1Ribbon.RibbonComboBox
                    RCB.Items.Add(New CVRibbonButton("TRUE"))
                    RCB.Items.Add(New CVRibbonButton("FALSE"))
                    ' The match ignores case and surrounding spaces, so " false " selects index 1
                    ' (FALSE). Any other text, including an empty one, selects TRUE.
                    If UCase(Trim(RTB.Text)) = "FALSE" Then
                        RCB.SelectedIndex = 1
                    Else
                        RCB.SelectedIndex = 0
                    End If
                    RCB.Tag = MyParameter
                    ' Attached after SelectedIndex is set to the starting value, so it does not
                    ' raise a change event.
                    AddHandler RCB.SelectedIndexChanged, AddressOf Me.OnRCBParameterChanged

                    TB.Items.Add(RL)
                    TB.Items.Add(RCB)

                Case PivotParameterTypeEnum.ParamLogicalOperator
                    ' The order of these items fixes the index numbers used in the Select Case
                    ' below, so adding or reordering operators means changing both places.
                    Dim RCB2 As New C1.Win.C1Ribbon.RibbonComboBox
                    RCB2.Items.Add(New CVRibbonButton("<"))
                    RCB2.Items.Add(New CVRibbonButton("<="))
                    RCB2.Items.Add(New CVRibbonButton(">"))
                    RCB2.Items.Add(New CVRibbonButton(">="))
                    RCB2.Items.Add(New CVRibbonButton("="))
                    RCB2.Items.Add(New CVRibbonButton("<>"))
                    RCB2.Items.Add(New CVRibbonButton("AND"))
                    RCB2.Items.Add(New CVRibbonButton("OR"))
                    RCB2.Items.Add(New CVRibbonButton("NOT"))
                    RCB2.Items.Add(New CVRibbonButton("AND NOT"))
                    RCB2.Items.Add(New CVRibbonButton("OR NOT"))
                    RCB2.Items.Add(New CVRibbonButton("ASC"))
                    RCB2.Items.Add(New CVRibbonButton("DESC"))
                    RCB2.Items.Add(New CVRibbonButton("BASC"))
                    RCB2.Items.Add(New CVRibbonButton("BDESC"))

                    ' DropDownList stops free typing, so the only values that can be chosen are
                    ' the listed operators plus, at most, one extra default added below.
                    RCB2.ComboBoxStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList

                    If Not String.IsNullOrEmpty(MyParameter.DefaultValue) Then
                        ' Matching ignores case and surrounding spaces, so " and not " selects
                        ' index 9. A default that matches nothing, for example "LIKE", is appended
                        ' as a sixteenth item at index 15, keeping the untrimmed DefaultValue
                        ' text.
                        Select Case UCase(Trim(MyParameter.DefaultValue))
                            Case "<"
                                RCB2.SelectedIndex = 0
                            Case "<="
                                RCB2.SelectedIndex = 1
                            Case ">"
                                RCB2.SelectedIndex = 2
                            Case ">="
                                RCB2.SelectedIndex = 3
                            Case "="
                                RCB2.SelectedIndex = 4
                            Case "<>"
                                RCB2.SelectedIndex = 5
                            Case "AND"
                                RCB2.SelectedIndex = 6
                            Case "OR"
                                RCB2.SelectedIndex = 7
                            Case "NOT"
                                RCB2.SelectedIndex = 8
                            Case "AND NOT"
                                RCB2.SelectedIndex = 9
                            Case "OR NOT"
                                RCB2.SelectedIndex = 10
                            Case "ASC"
                                RCB2.SelectedIndex = 11
                            Case "DESC"
                                RCB2.SelectedIndex = 12
                            Case "BASC"
                                RCB2.SelectedIndex = 13
                            Case "BDESC"
                                RCB2.SelectedIndex = 14
                            Case Else
                                RCB2.Items.Add(New CVRibbonButton(CStr(MyParameter.DefaultValue)))
                                RCB2.SelectedIndex = 15
                        End Select
                    Else
                        RCB2.SelectedIndex = 0
                    End If

                    RCB2.Tag = MyParameter
                    ' Attached after the starting selection is set, so building the toolbar does
                    ' not fire OnRCBParameterChanged.
                    AddHandler RCB2.SelectedIndexChanged, AddressOf Me.OnRCBParameterChanged

                    TB.Items.Add(RL)
                    TB.Items.Add(RCB2)

            End Select

            ' The menu is only added when a known type put a label and editor on the toolbar.
            If TB.Items.Count > 0 Then

                If Not MyLinked Then
                    TB.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)

                    Dim MRB As New C1.Win.C1Ribbon.RibbonMenu
                    ' The menu button reuses the form's own icon as its image.
                    MRB.SmallImage = Me.Icon.ToBitmap

                    Dim RTBLinkedMenuRibbonItem As CVRibbonButton
                    Dim RTBMenuRibbonItem As CVRibbonButton
                    Dim RTBRemoveMenuRibbonItem As CVRibbonButton

                    RTBLinkedMenuRibbonItem = New CVRibbonButton("Add to Linked Parameters area")
                    RTBMenuRibbonItem = New CVRibbonButton("Edit..")
                    RTBRemoveMenuRibbonItem = New CVRibbonButton("Remove...")

                    MRB.Items.Add(RTBLinkedMenuRibbonItem)
                    MRB.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                    MRB.Items.Add(RTBMenuRibbonItem)
                    MRB.Items.Add(RTBRemoveMenuRibbonItem)

                    ' Prevents adding the same parameter to the linked area twice. The check is by
                    ' parameter name, so two parameters with one name count as already linked.
                    RTBLinkedMenuRibbonItem.Enabled = Not IsParameterInLinkedList(MyParameter.Name)

                    RTBLinkedMenuRibbonItem.Tag = MyParameter
                    RTBMenuRibbonItem.Tag = MyParameter
                    RTBRemoveMenuRibbonItem.Tag = MyParameter

                    AddHandler RTBLinkedMenuRibbonItem.Click, AddressOf Me.OnMenuParameterLinked
                    AddHandler RTBMenuRibbonItem.Click, AddressOf Me.OnMenuParameterEdit
                    AddHandler RTBRemoveMenuRibbonItem.Click, AddressOf Me.OnMenuParameterRemove

                    TB.Items.Add(MRB)
                Else
                    ' The linked-area variant offers defining linked parameters, clearing them,
                    ' and removing the parameter.
                    Dim LinkedMenu As New C1.Win.C1Ribbon.RibbonMenu
                    LinkedMenu.SmallImage = Me.Icon.ToBitmap

                    TB.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)

                    Dim RBDefineMenuRibbon As CVRibbonButton
                    Dim RBLinkedMenuRibbon As CVRibbonButton
                    Dim RBRemoveLinkedMenuRibbon As CVRibbonButton

                    RBDefineMenuRibbon = New CVRibbonButton("Defined Linked Parameters...")
                    RBLinkedMenuRibbon = New CVRibbonButton("Remove Linked Parameters")
                    RBRemoveLinkedMenuRibbon = New CVRibbonButton("Remove...")

                    LinkedMenu.Items.Add(RBDefineMenuRibbon)
                    LinkedMenu.Items.Add(RBLinkedMenuRibbon)

                    ' Clearing linked parameters is enabled only when a non-null
                    ' MyLinkedParameters holds at least one entry. This item gets no Tag, unlike
                    ' the other two commands.
                    RBLinkedMenuRibbon.Enabled = False
                    If Not MyLinkedParameters Is Nothing AndAlso MyLinkedParameters.Count > 0 Then
                        RBLinkedMenuRibbon.Enabled = True
                    End If

                    LinkedMenu.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                    LinkedMenu.Items.Add(RBRemoveLinkedMenuRibbon)

                    RBDefineMenuRibbon.Tag = MyParameter
                    RBRemoveLinkedMenuRibbon.Tag = MyParameter

                    AddHandler RBDefineMenuRibbon.Click, AddressOf Me.OnMenuParameterLinkedDefine
                    AddHandler RBLinkedMenuRibbon.Click, AddressOf Me.OnMenuParameterLinkedParametersRemove
                    AddHandler RBRemoveLinkedMenuRibbon.Click, AddressOf Me.OnMenuParameterLinkedRemove

                    TB.Items.Add(LinkedMenu)
                End If

            End If

            ' Reached only when no exception occurred. Otherwise execution falls through to the
            ' Return Nothing below.
            Return TB
        Catch Ex As Exception
        End Try

        Return Nothing
    End Function

#End Region


End Class
