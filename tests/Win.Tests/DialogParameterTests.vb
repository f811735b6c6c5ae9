' Drives the parameter dialogs and their ParameterValueSource control. One test opens
' DialogParameter on a parameter, checks that the form shows it, edits it and presses OK. Another
' types a value into DialogParameterCurrentValue and accepts it with Enter. Two more call the
' value source's non-public InitialiseControlState by reflection, to see it read either its query
' tab or its list tab. Find walks the whole control tree, so it reaches controls nested in panels
' and tabs.
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The report parameter dialog under Xvfb: it opens on a parameter's name, substitution, default
''' mode and default list, and Accept writes the edited form back onto the parameter.
''' </summary>
Public Class DialogParameterTests

    ''' <summary>
    ''' Depth-first search: a child that matches both name and type is returned at once, otherwise
    ''' its own children are searched before the next sibling, and Nothing means no match anywhere
    ''' below MyParent.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(MyParent As Control, MyName As String) As T
        For Each MyChild As Control In MyParent.Controls
            If MyChild.Name = MyName AndAlso TypeOf MyChild Is T Then Return CType(MyChild, T)
            Dim MyFound As T = Find(Of T)(MyChild, MyName)
            If MyFound IsNot Nothing Then Return MyFound
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub AcceptWritesTheEditedFormBackOntoTheParameter()
        Dim Year As New PivotParameter(Nothing) With {.Name = "Year", .Prompt = "Which year?", .DefaultValue = "2024", .StartPosition = 2,
            .SubstituteMode = PivotParameterSubstituteEnum.ParamSubstituteAll, .DefaultMode = PivotParameterDefaultEnum.ParamDefaultList}
        ' One default list entry, so row 1 of the dialog's default grid is the only row expected
        ' to hold it.
        Year.DefaultList.Add(New PivotParameterSubstitutionItem With {.DisplayName = "2024", .KeyName = "[Date].[Year].&[2024]"})

        Using MyDialog As New DialogParameter(Year, ColorSchemaEnum.Blue)
            MyDialog.Show()
            Assert.Equal("Year", Find(Of TextBox)(MyDialog, "txtName").Text)
            Assert.True(Find(Of RadioButton)(MyDialog, "RBSubstitutionAll").Checked)
            Assert.True(Find(Of RadioButton)(MyDialog, "RBDefaultValuesList").Checked)
            Dim DefaultGrid As C1.Win.C1FlexGrid.C1FlexGrid = Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(Find(Of ParameterValueSource)(MyDialog, "PVSDefault"), "C1FlexSubstitutionList")
            ' Row 1 of the default grid shows the item's display name in column 1 and its key in
            ' column 2.
            Assert.Equal({"2024", "[Date].[Year].&[2024]"}, {CStr(DefaultGrid(1, 1)), CStr(DefaultGrid(1, 2))})

            Find(Of TextBox)(MyDialog, "txtName").Text = "FiscalYear"
            Find(Of TextBox)(MyDialog, "txtStartingPosition").Text = "3"
            ' Only the available mode is switched here, so the default mode and the default list
            ' are expected back unchanged after OK.
            Find(Of RadioButton)(MyDialog, "RBAvailableValuesQuery").Checked = True
            Dim MyBar = MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
            MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()

            Assert.True(MyDialog.DialogOk)
        End Using
        ' The parameter is checked after the dialog is disposed, so OK must have written the edits
        ' onto the parameter object itself.
        Assert.Equal("FiscalYear", Year.Name)
        Assert.Equal(3, Year.StartPosition)
        Assert.Equal(PivotParameterAvailableEnum.ParamAvailableQuery, Year.AvailableMode)
        Assert.Equal(PivotParameterDefaultEnum.ParamDefaultList, Year.DefaultMode)
        Assert.Equal("[Date].[Year].&[2024]", Year.DefaultList.Single().KeyName)
    End Sub

    <Fact>
    Public Sub TheCurrentValueDialogAcceptsTheTypedValue()
        Dim Year As New PivotParameter(Nothing) With {.Name = "Year"}
        Using MyDialog As New DialogParameterCurrentValue(Year, ColorSchemaEnum.Blue)
            MyDialog.Show()
            ' The surrounding spaces check that the accepted value comes back trimmed.
            Find(Of TextBox)(MyDialog, "txtCurrentValue").Text = " [Date].[Year].&[2025] "
            ' Its status bar is hidden: Enter accepts.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyDialog, {New KeyEventArgs(Keys.Enter)})

            Assert.True(MyDialog.DialogOk)
            Assert.Equal("[Date].[Year].&[2025]", MyDialog.CurrentValue)
        End Using
    End Sub

    ''' <summary>
    ''' The query tab of a parameter's value list lists the query's OLAP data sources and selects the
    ''' first (InitialiseControlState, which reads the tab before that first item is selected).
    ''' </summary>
    <Fact>
    Public Sub TheQueryTabListsTheOlapDataSourcesAndSelectsTheFirst()
        ' A unique temporary directory gives the Solution its own folder, and the finally block
        ' deletes it with its contents.
        Dim MyDirectory As String = IO.Path.Combine(IO.Path.GetTempPath(), "DialogParameterTests" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(MyDirectory)
        Try
            Dim MyClient As DataSourceClient = New Solution(Nothing, MyDirectory).DataSourceClient
            Dim MySource As New DataSource(MyClient, "Sales cube", "olap1", "Sales", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            Assert.True(MyClient.RegisterDatasource(MySource, MyError))

            Using MySourceControl As New ParameterValueSource, MyQuery As New Cydalio.Win.OLAP.SQLTable(MySource, String.Empty, String.Empty)
                MySourceControl.Query = MyQuery
                ' Selecting tab index 1, the query tab, before the call is what makes
                ' InitialiseControlState fill the data source list.
                Find(Of C1.Win.C1Command.C1DockingTab)(MySourceControl, "TabMain").SelectedIndex = 1
                ' The method is non-public, so it is reached by reflection, and its single
                ' argument is passed as Nothing.
                GetType(ParameterValueSource).GetMethod("InitialiseControlState", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MySourceControl, {Nothing})

                Dim MySources As ComboBox = Find(Of ComboBox)(MySourceControl, "CboDataSources")
                Assert.Equal({"Sales cube"}, MySources.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray())
                Assert.Equal(0, MySources.SelectedIndex)
            End Using
        Finally
            IO.Directory.Delete(MyDirectory, True)
        End Try
    End Sub

    ''' <summary>
    ''' On the list tab the same pass reads the grid's rows into the value list: the displayed value
    ''' (column 1) and the substitution value (column 2) each keep their place.
    ''' </summary>
    <Fact>
    Public Sub TheListTabReadsEachRowsDisplayedAndSubstitutionValue()
        Using MySourceControl As New ParameterValueSource
            Dim MyGrid As C1.Win.C1FlexGrid.C1FlexGrid = Find(Of C1.Win.C1FlexGrid.C1FlexGrid)(MySourceControl, "C1FlexSubstitutionList")
            ' Two rows, of which only row 1 is filled; the pass yields a single item, so row 0 is
            ' not read as a value.
            MyGrid.Rows.Count = 2
            MyGrid(1, 1) = "2024"
            MyGrid(1, 2) = "[Date].[Year].&[2024]"
            GetType(ParameterValueSource).GetMethod("InitialiseControlState", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MySourceControl, {Nothing})

            Dim MyItem As PivotParameterSubstitutionItem = MySourceControl.List.Cast(Of PivotParameterSubstitutionItem)().Single()
            Assert.Equal({"2024", "[Date].[Year].&[2024]"}, {MyItem.DisplayName, MyItem.KeyName})
        End Using
    End Sub

End Class
