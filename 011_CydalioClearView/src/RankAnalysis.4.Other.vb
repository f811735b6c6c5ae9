' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from RankAnalysis.4.vb.

Imports Cydalio.Win.Connection
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common
Imports Cydalio.Win.Controls

Partial Public Class RankAnalysis

    ''' <summary>
    ''' Copies the owning PowerPanel's colour schema and image list onto RankAnalysisControl, then
    ''' asks the control to prepare the quadrant graph from RSData's selected members. RSData is not
    ''' checked here, so it must be set before this is called.
    ''' </summary>
    Private Sub PrepareQuadrantGraph()

        Me.RankAnalysisControl.ColorSchema = Me.PowerPanel.ColorSchema
        Me.RankAnalysisControl.ImageList = Me.PowerPanel.ImageList
        Me.RankAnalysisControl.PrepareQuadrantGraph(Me.RSData.SelectedMembers)

    End Sub

    ''' <summary>
    ''' Rebuilds the selected-members list from RSData, one item per member showing its AddText. The
    ''' list is cleared first, so it is left empty when RSData is missing, has no members or has a
    ''' count of zero.
    ''' </summary>
    Private Sub PopulateRSMembers()
        Dim newItem As System.Windows.Forms.ListViewItem

        ' BeginUpdate and EndUpdate sit outside the Try, and Exit Try jumps past End Try.
        ' EndUpdate therefore runs on every path, including the early exits and any swallowed
        ' exception.
        Me.lvSelectedMembers.BeginUpdate()
        Me.lvSelectedMembers.Items.Clear()
        Try
            If Me.RSData Is Nothing Then Exit Try
            If Me.RSData.SelectedMembers Is Nothing Then Exit Try
            If Me.RSData.SelectedMembers.Count <= 0 Then Exit Try

            For Each member As Cydalio.BIAnalysis.RankStability.IRSMember In Me.RSData.SelectedMembers
                newItem = New System.Windows.Forms.ListViewItem
                newItem.ImageIndex = 80
                newItem.Text = member.AddText
                ' The item's Tag keeps the IRSMember object itself, not only its text.
                newItem.Tag = member
                Me.lvSelectedMembers.Items.Add(newItem)
            Next
        Catch ex As Exception

        End Try

        Me.lvSelectedMembers.EndUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds five ribbon groups from RSData: the column hierarchy in the summary group, the
    ''' column member in results, the row member in rows, the measure in measures and one button per
    ''' dimension in filters. All five are cleared before RSData is checked, so a Nothing RSData
    ''' leaves them empty. Every button opens the designer.
    ''' </summary>
    Private Sub InitialiseRibbon()
        Me.ribbonSummarty.Items.Clear()
        Me.ribbonRows.Items.Clear()
        Me.ribbonResults.Items.Clear()
        Me.ribbonMeasure.Items.Clear()
        Me.ribbonFilters.Items.Clear()
        If Me.RSData Is Nothing Then Exit Sub
        Try
            ' Nothing is added unless ColumnItemCollection has items. With a count of zero, the
            ' groups stay empty even when RSData has a measure or filters.
            If Me.RSData.ColumnItemCollection.Count > 0 Then
                Dim hierarchyItem As Cydalio.Connectors.Olap.Hierarchy
                hierarchyItem = Me.RSData.ColumnHierarchy
                If Not hierarchyItem Is Nothing Then
                    Dim column As New C1.Win.C1Ribbon.RibbonButton
                    Dim text As String
                    Dim cvColumn As CVRibbonButton
                    text = hierarchyItem.Label
                    cvColumn = New CVRibbonButton
                    ' Select Case True takes the first true case, so a hierarchy flagged both date
                    ' and numeric gets the calendar image. Only this button uses LargeImage; the
                    ' others use a small member or measure image.
                    Select Case True
                        Case hierarchyItem.IsDate
                            column.LargeImage = Me.mvarLargeImageList.Images(PowerPanels.Image16.CalendarHierarchy)
                        Case hierarchyItem.IsNumeric
                            column.LargeImage = Me.mvarLargeImageList.Images(PowerPanels.Image16.NumericHierarchy)
                        Case hierarchyItem.IsText
                            column.LargeImage = Me.mvarLargeImageList.Images(PowerPanels.Image16.TextHierarchy)
                        Case Else
                            column.LargeImage = Me.mvarLargeImageList.Images(PowerPanels.Image16.Hierarchy)
                    End Select
                    ' The caption falls back from Label to Name and then to "Unknown", so it is
                    ' never empty.
                    If String.IsNullOrEmpty(text) Then
                        text = hierarchyItem.Name
                    End If
                    If String.IsNullOrEmpty(text) Then
                        text = "Unknown"
                    End If
                    ' Captions over 20 characters are cut to 20 and given "...". A 26-character
                    ' label becomes 23 characters, while a label of exactly 20 is kept whole.
                    If text.Length > 20 Then
                        column.Text = text.Substring(0, System.Math.Min(20, text.Length)) & "..."
                    Else
                        column.Text = text
                    End If
                    AddHandler column.Click, AddressOf OnShowDesigner
                    Me.ribbonSummarty.Items.Add(column)
                End If
                Dim columnMember As Member
                ' The column member's button goes to the results group, not to the summary group
                ' that holds the column hierarchy's button.
                columnMember = Me.RSData.ColumnItemMember
                If Not columnMember Is Nothing Then
                    Dim column As New C1.Win.C1Ribbon.RibbonButton
                    Dim text As String
                    Dim cvColumn As CVRibbonButton
                    text = columnMember.Label
                    cvColumn = New CVRibbonButton
                    column.SmallImage = Me.mvarImageList.Images(PowerPanels.Image16.Member)
                    If String.IsNullOrEmpty(text) Then
                        text = columnMember.Name
                    End If
                    If String.IsNullOrEmpty(text) Then
                        text = "Unknown"
                    End If
                    If text.Length > 20 Then
                        column.Text = text.Substring(0, System.Math.Min(20, text.Length)) & "..."
                    Else
                        column.Text = text
                    End If
                    AddHandler column.Click, AddressOf OnShowDesigner
                    Me.ribbonResults.Items.Add(column)
                End If
                Dim rowMember As Member
                ' The row member follows the same Label, Name, "Unknown" fallback and the same
                ' 20-character cut.
                rowMember = Me.RSData.RowItemMember
                If Not rowMember Is Nothing Then
                    Dim column As New C1.Win.C1Ribbon.RibbonButton
                    Dim text As String
                    Dim cvColumn As CVRibbonButton
                    text = rowMember.Label
                    cvColumn = New CVRibbonButton
                    column.SmallImage = Me.mvarImageList.Images(PowerPanels.Image16.Member)
                    If String.IsNullOrEmpty(text) Then
                        text = rowMember.Name
                    End If
                    If String.IsNullOrEmpty(text) Then
                        text = "Unknown"
                    End If
                    If text.Length > 20 Then
                        column.Text = text.Substring(0, System.Math.Min(20, text.Length)) & "..."
                    Else
                        column.Text = text
                    End If
                    AddHandler column.Click, AddressOf OnShowDesigner
                    Me.ribbonRows.Items.Add(column)
                End If
                Dim measureItem As Measure
                measureItem = Me.RSData.Measure
                If Not measureItem Is Nothing Then
                    Dim column As New C1.Win.C1Ribbon.RibbonButton
                    Dim text As String
                    Dim cvColumn As CVRibbonButton
                    text = measureItem.Label
                    cvColumn = New CVRibbonButton
                    column.SmallImage = Me.mvarImageList.Images(PowerPanels.Image16.MeasureItem)
                    If String.IsNullOrEmpty(text) Then
                        text = measureItem.Name
                    End If
                    If String.IsNullOrEmpty(text) Then
                        text = "Unknown"
                    End If
                    If text.Length > 20 Then
                        column.Text = text.Substring(0, System.Math.Min(20, text.Length)) & "..."
                    Else
                        column.Text = text
                    End If
                    AddHandler column.Click, AddressOf OnShowDesigner
                    Me.ribbonMeasure.Items.Add(column)
                End If
                If Me.RSData.Dimensions.Count > 0 Then
                    For Each parserObject As Cydalio.OlapParser.ParserObject In Me.RSData.Dimensions
                        Dim filter As C1.Win.C1Ribbon.RibbonButton
                        Dim text As String
                        Dim cvFilter As CVRibbonButton
                        ' A dimension whose Object is Nothing ends the whole method. Filter
                        ' buttons made before it stay, and no later dimension gets one.
                        If parserObject.Object Is Nothing Then
                            Exit Sub
                        End If
                        filter = New C1.Win.C1Ribbon.RibbonButton
                        text = parserObject.Label
                        cvFilter = New CVRibbonButton
                        filter.SmallImage = Me.mvarImageList.Images(PowerPanels.Image16.Member)
                        ' Filters have no Name fallback; an empty Label goes straight to
                        ' "Unknown".
                        If String.IsNullOrEmpty(text) Then
                            text = "Unknown"
                        End If
                        If text.Length > 20 Then
                            filter.Text = text.Substring(0, System.Math.Min(20, text.Length)) & "..."
                        Else
                            filter.Text = text
                        End If
                        AddHandler filter.Click, AddressOf OnShowDesigner
                        Me.ribbonFilters.Items.Add(filter)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs Execute on the window's CurrentMember. It needs RSData to be set, and any exception
    ''' from Execute is ignored.
    ''' </summary>
    Private Sub OnRBExecute(ByVal MySender As Object, ByVal e As EventArgs)

        If Me.RSData Is Nothing Then Exit Sub
        Try
            If Not Me.CurrentMember Is Nothing Then
                Me.CurrentMember.Execute()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the rank analysis designer on the current panel and RSData. Only when the dialog's
    ''' Execute returns True does the dialog's RSData become the window's own, and only then are the
    ''' ribbon groups rebuilt and repopulated.
    ''' </summary>
    Private Sub OnShowDesigner(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim accepted As Boolean

        If Me.RSData Is Nothing Then Exit Sub
        ' The designer also needs a current member in RSData; without one, a click does nothing.
        If Me.RSData.CurrentMember Is Nothing Then Exit Sub
        accepted = False
        Using Dialog As New DialogDesignRankAnalysis(Me.PowerPanel, Me.RSData)
            Dialog.Initialise()
            Dialog.Owner = Me
            If Dialog.Execute() Then
                ' The new RSData is taken inside the Using block, before the dialog is disposed.
                ' The accepted flag carries the result out, so the ribbon work happens after
                ' disposal.
                Me.mvarRSData = Dialog.RSData
                accepted = True
            End If
        End Using
        If Not accepted Then Exit Sub
        ' InitialiseRibbon runs before PopulateRibbon, and both run after mvarRSData is replaced,
        ' so the buttons reflect the accepted design.
        Me.InitialiseRibbon()
        Me.PopulateRibbon(Nothing, EventArgs.Empty)
    End Sub

End Class
