' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them), resting on names of another design.
Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Builds the Pivot Options ribbon group the first time it is needed. It creates the controls,
    ''' adds them in display order, names and labels them, attaches the click handler and sets the
    ''' option icons.
    ''' </summary>
    Private Sub PreparePivotOptionsMenus()
        ' Any existing item means the group was already built. Returning here keeps a repeat call
        ' from adding duplicate controls and from attaching OnPivotOptions a second time, which
        ' would make one click run the handler twice.
        Dim b As Boolean = RibbonGroupPivotOptions.Items.Count > 0
        If b Then
            Return
        End If

        ' The four labels and seven toggle buttons are stored in form fields. Other members of the
        ' partial class can then read or set their checked state.
        RLPivotOptionsEmptyValues = New C1.Win.C1Ribbon.RibbonLabel()
        MenuEmptyValuesRow = New C1.Win.C1Ribbon.RibbonToggleButton()
        MenuEmptyValuesColumn = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLPivotOptionsDistinctMembers = New C1.Win.C1Ribbon.RibbonLabel()
        MenuDistinctRows = New C1.Win.C1Ribbon.RibbonToggleButton()
        MenuDistinctColumns = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLPivotOptionsUseGenerate = New C1.Win.C1Ribbon.RibbonLabel()
        MenuGenerateRows = New C1.Win.C1Ribbon.RibbonToggleButton()
        MenuGenerateColumns = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLPivotOptionsFormatting = New C1.Win.C1Ribbon.RibbonLabel()
        MenuShowServerFormatting = New C1.Win.C1Ribbon.RibbonToggleButton()

        ' The order of the Add calls is the order shown in the group. Each label comes just before
        ' the toggles it heads, so inserting a new option means placing its Add call inside the
        ' right run.
        RibbonGroupPivotOptions.Items.Add(RLPivotOptionsEmptyValues)
        RibbonGroupPivotOptions.Items.Add(MenuEmptyValuesRow)
        RibbonGroupPivotOptions.Items.Add(MenuEmptyValuesColumn)
        RibbonGroupPivotOptions.Items.Add(RLPivotOptionsDistinctMembers)
        RibbonGroupPivotOptions.Items.Add(MenuDistinctRows)
        RibbonGroupPivotOptions.Items.Add(MenuDistinctColumns)
        RibbonGroupPivotOptions.Items.Add(RLPivotOptionsUseGenerate)
        RibbonGroupPivotOptions.Items.Add(MenuGenerateRows)
        RibbonGroupPivotOptions.Items.Add(MenuGenerateColumns)
        RibbonGroupPivotOptions.Items.Add(RLPivotOptionsFormatting)
        RibbonGroupPivotOptions.Items.Add(MenuShowServerFormatting)

        ' The Name strings do not match the field names. Code that finds an item by Name must use
        ' these strings as they stand, for example "RTBEmpyValuesRow" for MenuEmptyValuesRow.
        RLPivotOptionsEmptyValues.Name = "RLPivotOptionsEmptyValues"
        RLPivotOptionsEmptyValues.Text = "Empty Values"
        MenuEmptyValuesRow.Name = "RTBEmpyValuesRow"
        MenuEmptyValuesRow.Text = "Show items with no data on Rows"
        MenuEmptyValuesColumn.Name = "RTBEmpyValuesColumns"
        MenuEmptyValuesColumn.Text = "Show items with no data on Columns"
        RLPivotOptionsDistinctMembers.Name = "RLPivotOptionsDistinctMembers"
        RLPivotOptionsDistinctMembers.Text = "Distinct members"
        MenuDistinctRows.Name = "RTBDistinctmembersRows"
        MenuDistinctRows.Text = "Show distinct members in Rows"
        MenuDistinctColumns.Name = "RTBDistinctmembersColumns"
        MenuDistinctColumns.Text = "Show distinct members in Columns"
        RLPivotOptionsUseGenerate.Name = "RLPivotOptionsUseGenerate"
        RLPivotOptionsUseGenerate.Text = "Use Generate function"
        MenuGenerateRows.Name = "RTBUseGenerateOnRows"
        MenuGenerateRows.Text = "Use Generate on Rows"
        MenuGenerateColumns.Name = "RTBUseGenerateOnColumns"
        MenuGenerateColumns.Text = "Use Generate on Columns"
        RLPivotOptionsFormatting.Name = "RLPivotOptionsFormatting"
        RLPivotOptionsFormatting.Text = "Formatting"
        MenuShowServerFormatting.Name = "RTBUseServerFormatting"
        MenuShowServerFormatting.Text = "Use server defined formatting for data cells"

        ' Every item gets an empty tooltip, so hovering shows only the item's text.
        RLPivotOptionsEmptyValues.ToolTip = ""
        MenuEmptyValuesRow.ToolTip = ""
        MenuEmptyValuesColumn.ToolTip = ""
        RLPivotOptionsDistinctMembers.ToolTip = ""
        MenuDistinctRows.ToolTip = ""
        MenuDistinctColumns.ToolTip = ""
        RLPivotOptionsUseGenerate.ToolTip = ""
        MenuGenerateRows.ToolTip = ""
        MenuGenerateColumns.ToolTip = ""
        RLPivotOptionsFormatting.ToolTip = ""
        MenuShowServerFormatting.ToolTip = ""

        ' All seven toggles and MenuPivotOptions share one handler. Telling them apart therefore
        ' rests on the sender that OnPivotOptions receives.
        AddHandler MenuEmptyValuesRow.Click, AddressOf OnPivotOptions
        AddHandler MenuEmptyValuesColumn.Click, AddressOf OnPivotOptions
        AddHandler MenuDistinctRows.Click, AddressOf OnPivotOptions
        AddHandler MenuDistinctColumns.Click, AddressOf OnPivotOptions
        AddHandler MenuGenerateRows.Click, AddressOf OnPivotOptions
        AddHandler MenuGenerateColumns.Click, AddressOf OnPivotOptions
        AddHandler MenuShowServerFormatting.Click, AddressOf OnPivotOptions
        AddHandler MenuPivotOptions.Click, AddressOf OnPivotOptions

        ' Images 41 to 44 are read by index, so MyImageList must hold at least 45 images before
        ' this runs. A shorter list makes these lookups throw.
        RBPivotOptions1.SmallImage = MyImageList.Images(41)
        RBPivotOptions2.SmallImage = MyImageList.Images(42)
        RBPivotOptions3.SmallImage = MyImageList.Images(43)
        RBPivotOptions4.SmallImage = MyImageList.Images(44)
    End Sub
End Class
