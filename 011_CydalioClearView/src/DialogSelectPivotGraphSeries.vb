' Left out (README): a graph series dialog: nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Common.Command.Windows
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Windows
Imports Cydalio.Win.OLAP

''' <summary>
''' Lets the user choose which series of a pivot graph's chart group are displayed. The caller
''' constructs it with a panel and a graph, calls Initialise to fill the checkable list from the
''' active group, then shows the form. On OK, each listed series is marked Show or Exclude according
''' to its check box and gathered in SeriesList, and DialogOk tells the caller which button closed
''' the form. The flag mvarFirstPass is shared by the list and button handlers to suppress per-item
''' status updates while items are added or changed in bulk.
''' </summary>
Public Class DialogSelectPivotGraphSeries
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' While True, ItemChecked events skip UpdateButtonStatus, so filling or bulk-checking the list
    ''' refreshes the buttons only once at the end.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    Private mvarDialogOk As Boolean
    Private mvarCaller As IPowerPanel

    Private mvarPivotGraph As Cydalio.Win.OLAP.PivotGraph

    Private mvarSeriesList As List(Of PivotGraphSeries)

    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyPivotGraph2D As Cydalio.Win.OLAP.PivotGraph)

        MyBase.New()

        InitializeComponent()

        mvarCaller = MyCaller

        mvarPivotGraph = MyPivotGraph2D

        ' If a resource lookup fails, the remaining captions keep their designer text.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
        Catch Ex As Exception

        End Try

        Me.VisualStyle = PPCommonRoutines.FormSkin(MyCaller.ColorSchema)

        ' Lets the form's KeyDown handler see Return, Escape and F1 before the focused control
        ' does.
        Me.KeyPreview = True

        Me.lvSelectedMembers.AllowDrop = True

        mvarFirstPass = False

        ' The list is still empty here, so all three buttons start disabled until Initialise adds
        ' items.
        UpdateButtonStatus()

    End Sub

    Public ReadOnly Property PivotGraph() As Cydalio.Win.OLAP.PivotGraph
        Get
            Return mvarPivotGraph
        End Get
    End Property

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Created lazily, so the caller gets an empty list rather than Nothing even if OK was never
    ''' pressed.
    ''' </summary>
    Public ReadOnly Property SeriesList() As List(Of PivotGraphSeries)
        Get

            If mvarSeriesList Is Nothing Then

                mvarSeriesList = New List(Of PivotGraphSeries)

            End If

            Return mvarSeriesList

        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False

        ' Hiding instead of closing keeps the form and its DialogOk and SeriesList readable by the
        ' caller.
        Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        Dim LvwItm As ListViewItem
        Dim ColumnData As PivotGraphSeries

        ' Rebuilt on every OK, so pressing OK twice does not duplicate entries.
        SeriesList.Clear()

        Try

            For Each LvwItm In Me.lvSelectedMembers.Items

                ' The exact type must match, so items whose Tag is Nothing or of another type are
                ' passed over.
                If LvwItm.Tag Is Nothing OrElse LvwItm.Tag.GetType IsNot GetType(PivotGraphSeries) Then

                Else

                    ColumnData = CType(LvwItm.Tag, PivotGraphSeries)

                    If LvwItm.Checked Then

                        ColumnData.Display = C1.Win.C1Chart.SeriesDisplayEnum.Show

                    Else

                        ColumnData.Display = C1.Win.C1Chart.SeriesDisplayEnum.Exclude

                    End If

                    ' Every tagged item is added, checked or not; the Display value alone tells
                    ' the caller which series to show.
                    SeriesList.Add(ColumnData)

                End If

            Next

        Catch ex As Exception

        End Try

        mvarDialogOk = True

        Me.Hide()

    End Sub

    Public Sub Initialise()

        ' Caller must also implement IImageList; this cast sits outside the Try.
        Me.lvSelectedMembers.SmallImageList = CType(Me.Caller, IImageList).ImageList16

        mvarFirstPass = True

        Dim MyGroup0 As C1.Win.C1Chart.ChartGroup

        Dim ser As Cydalio.Common.Graph.PivotGraphChartDataSeries

        Dim i As Integer

        Dim myListViewItem As ListViewItem

        Dim mySeries As C1.Win.C1Chart.ChartDataSeries
        Dim mySeriesData As PivotGraphSeries

        Try

            MyGroup0 = Me.PivotGraph.ChartGroups.Group0

            ' With the Y2 axis selected the series come from Group1 and ChartDataSeries1,
            ' otherwise from Group0 and ChartDataSeries0, so the two lookups stay paired.
            If Me.PivotGraph.IsAxisY2Selected Then

                MyGroup0 = Me.PivotGraph.ChartGroups.Group1

            End If

            ' With no series the list stays empty and UpdateButtonStatus below leaves OK disabled.
            If MyGroup0.ChartData.SeriesList.Count <= 0 Then

                Exit Try

            End If

            If Me.PivotGraph.IsAxisY2Selected Then

                ser = Me.PivotGraph.PivotGraphSetting.PivotGraphChart.ChartDataSeries1

            Else

                ser = Me.PivotGraph.PivotGraphSetting.PivotGraphChart.ChartDataSeries0

            End If

            For i = 0 To MyGroup0.ChartData.SeriesList.Count - 1

                mySeries = MyGroup0.ChartData.SeriesList.Item(i)

                ' Chart series i is matched to setting series i by position; for example, with
                ' three chart series where Series(1) is Nothing, only two items are listed.
                mySeriesData = CType(ser.Series(i), PivotGraphSeries)

                If mySeriesData IsNot Nothing Then

                    myListViewItem = Me.lvSelectedMembers.Items.Add(mySeries.Label)

                    myListViewItem.ImageIndex = 82

                    myListViewItem.Tag = mySeriesData

                    ' The box starts checked only for series the chart currently shows.
                    myListViewItem.Checked = (mySeries.Display = C1.Win.C1Chart.SeriesDisplayEnum.Show)

                End If

            Next

        Catch myError As Exception

        End Try

        UpdateButtonStatus()

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' For example, three items with none checked enables Check All but disables Uncheck All and
    ''' OK.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        Me.RBCheckAll.Enabled = (Me.lvSelectedMembers.Items.Count > 0)

        Me.RBUnCheckAll.Enabled = (Me.lvSelectedMembers.CheckedItems.Count > 0)

        ButtonOK.Enabled = (lvSelectedMembers.CheckedItems.Count > 0)

    End Sub

    Private Sub lvSelectedMembers_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSelectedMembers.ItemChecked

        If mvarFirstPass = True Then

            Return

        End If

        Me.UpdateButtonStatus()

    End Sub

    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As EventArgs) Handles lvSelectedMembers.Resize

        Try

            Me.lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 16

        Catch ex As Exception

        End Try

    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim key As System.Windows.Forms.Keys

        key = e.KeyCode

        ' Return acts as OK only while at least one item is checked, matching the OK button's
        ' enabled state.
        If key = System.Windows.Forms.Keys.Return AndAlso Me.ButtonOK.Enabled Then

            Me.OnButtonOkClick(Nothing, System.EventArgs.Empty)

        ElseIf key = System.Windows.Forms.Keys.Escape Then

            Me.OnButtonCancelClick(Nothing, System.EventArgs.Empty)

        ElseIf key = System.Windows.Forms.Keys.F1 Then

            Me.OnButtonHelpClick(Nothing, System.EventArgs.Empty)

        End If

    End Sub

    Private Sub RBCheckAll_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RBCheckAll.Click

        Dim LvwItm As ListViewItem

        ' Ignores clicks while another bulk change or Initialise is running.
        If mvarFirstPass = True Then

            Return

        End If

        ' Raising the flag stops each item's ItemChecked event from refreshing the buttons; they
        ' are refreshed once after the loop.
        mvarFirstPass = True

        Try

            For Each LvwItm In Me.lvSelectedMembers.Items

                LvwItm.Checked = True

            Next

        Catch ex As Exception

        End Try

        Me.UpdateButtonStatus()

        mvarFirstPass = False

    End Sub

    Private Sub RBUnCheckAll_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RBUnCheckAll.Click

        Dim LvwItm As ListViewItem

        If mvarFirstPass = True Then

            Return

        End If

        ' Same guard as Check All, so unchecking many items triggers a single status update.
        mvarFirstPass = True

        Try

            For Each LvwItm In Me.lvSelectedMembers.Items

                LvwItm.Checked = False

            Next

        Catch ex As Exception

        End Try

        Me.UpdateButtonStatus()

        mvarFirstPass = False

    End Sub

End Class
