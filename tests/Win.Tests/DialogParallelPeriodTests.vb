' Drives the parallel period dialog for a quarter member of a two-level calendar hierarchy. Rows
' are added through the panel's add button, edited in the flex grid, and read into
' CVParallelPeriods when OK is pressed. The helpers find controls by name inside the dialog's
' single input panel and single status bar, so they throw if a name is missing or repeated.
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The parallel period dialog under Xvfb: a row added for a member offers its hierarchy's levels,
''' and Accept reads the rows into the member's parallel periods (level, lag, single or aggregate
''' with its name).
''' </summary>
Public Class DialogParallelPeriodTests

    Private Shared Function Item(MyDialog As DialogParallelPeriod, MyName As String) As InputComponent
        Dim MyPanel As C1InputPanel = MyDialog.Controls.OfType(Of C1InputPanel)().Single()
        Return MyPanel.Items.Single(Function(i) i.Name = MyName)
    End Function

    Private Shared Function OkButton(MyDialog As DialogParallelPeriod) As C1.Win.C1Ribbon.RibbonItem
        Dim MyBar = MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
        Return MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK")
    End Function

    <Fact>
    Public Sub AcceptReadsTheRowsIntoParallelPeriodsOfTheMember()
        Dim Calendar As New Hierarchy(Nothing, "Calendar", "[Date].[Calendar]")
        Dim Year As New Level(Calendar) With {.Name = "Year", .UniqueName = "[Date].[Calendar].[Year]"}
        Dim Quarter As New Level(Calendar) With {.Name = "Quarter", .UniqueName = "[Date].[Calendar].[Quarter]"}
        Calendar.Levels.Add(Year)
        Calendar.Levels.Add(Quarter)
        Dim Q1 As New Member(Quarter) With {.Name = "Q1", .UniqueName = "[Date].[Calendar].[Quarter].&[2024Q1]"}

        Using MyDialog As New DialogParallelPeriod(Q1, ColorSchemaEnum.Blue)
            MyDialog.Show()
            Dim Grid As C1.Win.C1FlexGrid.C1FlexGrid = CType(Item(MyDialog, "HostFlexGrid1"), HostFlexGrid).C1FlexGrid
            ' Column 1's combo list holds the hierarchy's levels in the order they were added,
            ' joined by '|'.
            Assert.Equal("Year|Quarter", Grid.Cols(1).ComboList)
            ' OK starts disabled while there are no rows and is enabled once rows are added.
            Assert.False(OkButton(MyDialog).Enabled)

            CType(Item(MyDialog, "LabelAddFilter"), InputButton).PerformClick()
            CType(Item(MyDialog, "LabelAddFilter"), InputButton).PerformClick()
            ' A new row defaults to the member's own level, a lag of 1 and the single option.
            Assert.Equal({"Quarter", "1", "Single"}, {Grid(1, 1), Grid(1, 2), Grid(1, 3)}.Select(Function(v) CStr(v)).ToArray())
            Assert.True(OkButton(MyDialog).Enabled)

            Grid(2, 1) = "Year"
            Grid(2, 3) = "Aggregate"
            ' Choosing Aggregate fills column 4 with a name built from the level, the member name
            ' and the lag, so Year, Q1 and 1 give PP_Year_Q1_1.
            Assert.Equal("PP_Year_Q1_1", CStr(Grid(2, 4)))

            OkButton(MyDialog).PerformClick()

            Assert.True(MyDialog.DialogOk)
            Dim Periods As CVParallelPeriods = MyDialog.CVParallelPeriods
            Assert.Equal(2, Periods.Count)
            Assert.Same(Quarter, Periods(0).Level)
            Assert.Equal(ParallelPeriodOption.PP_Single, Periods(0).ParallelPeriodOption)
            Assert.Same(Year, Periods(1).Level)
            Assert.Equal(1, Periods(1).Lag)
            Assert.Equal(ParallelPeriodOption.PP_Aggregate, Periods(1).ParallelPeriodOption)
            Assert.Equal("PP_Year_Q1_1", Periods(1).Name)
            ' The default aggregate name is PP_ followed by the member's unique name.
            Assert.Equal("PP_[Date].[Calendar].[Quarter].&[2024Q1]", Periods.DefaultAggregateName)
        End Using
    End Sub

End Class
