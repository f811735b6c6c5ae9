' Keeps the form's status bar in step with segmentation work and passes segmentation runs on to
' another control. Segmentation events arrive in OnSegmentationControlEvents, which toggles the
' first item of the sender's SmartPanel parent and then routes a progress message through
' SetPanelProgress. SetPanelProgress is the single place that writes the status text and the
' progress bar. SetStatusBarMenus shows server, database and cube names from Cube, or placeholders
' when there is none. After a completed segmentation with more than one pivot history, a cloned
' SAData carrying a snapshot is kept in mvarSAData.
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Olap.Data
Imports C1.C1Excel

Imports Cydalio.Win.Controls

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents, Cydalio.Common.ISuperToolTip, IDesignOlapReport, IStatusBar,
               Cydalio.Common.ILocalization, Cydalio.Common.ILicense, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema


    ''' <summary>
    ''' Any change to the segmentation maximum triggers a full data refresh through UpdateData.
    ''' </summary>
    Private Sub OnSegmentationMaxValueChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Me.UpdateData()
    End Sub

    ''' <summary>
    ''' The bar shows no real progress, only two levels: 50 when a message is shown with the bar
    ''' enabled, otherwise 0. For example, "Executing query..." gives 50, while String.Empty with
    ''' MySetProgressBar False gives 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Dim ShowProgressBar As Boolean
        Dim NoMessage As Boolean

        Me.SBPanelStatus.Text = MyText

        ShowProgressBar = MySetProgressBar
        If ShowProgressBar Then
            ' The check reads the panel text that was just written, so an empty MyText leaves the
            ' bar at 0 even when MySetProgressBar is True.
            NoMessage = (Me.SBPanelStatus.Text = "")
            If NoMessage Then
                Me.SBProgressBar.Value = 0
            Else
                Me.SBProgressBar.Value = 50
            End If
        Else
            Me.SBProgressBar.Value = 0
        End If

        ' Refresh forces an immediate repaint, so the new text appears before the next long step
        ' runs.
        Me.CVSTatusBar.Refresh()

    End Sub

    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus

        Dim DataAvailable As Boolean

        ' Placeholders and empty tooltips are written first, so every call starts from a known
        ' state before cube details are filled in.
        Me.SBPanelServer.Text = "(Server)"
        Me.SBPanelDatabase.Text = "(Database)"
        Me.SBPanelCube.Text = "(Cube)"

        Me.SBPanelServer.ToolTip = String.Empty
        Me.SBPanelDatabase.ToolTip = String.Empty
        Me.SBPanelCube.ToolTip = String.Empty

        ' Here DataAvailable only means the cube panel has no icon yet. An icon that is already
        ' set is left untouched; otherwise image 34 of ImageList16 is used.
        DataAvailable = Me.SBPanelCube.SmallImage Is Nothing
        If DataAvailable Then
            Me.SBPanelCube.SmallImage = Me.ImageList16.Images(34)
        End If

        ' Without a cube, the bracketed placeholders stay in the status bar.
        DataAvailable = Not Me.Cube Is Nothing

        If DataAvailable Then
            Me.SBPanelServer.Text = Me.Cube.Server.Name
            Me.SBPanelDatabase.Text = Me.Cube.Database.Caption
            Me.SBPanelCube.Text = Me.Cube.Caption
        End If
    End Sub

    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers
        ' Explorers are placed only when a cube is connected; without one the call does nothing.
        If Me.Cube IsNot Nothing Then Me.PlaceExplorers()
    End Sub


    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
    End Sub

    Public Sub SetCursor(ByVal MyCursor As System.Windows.Forms.Cursor) Implements IStatusBar.SetCursor
        Me.Cursor = MyCursor
    End Sub

    Public Sub OnSegmentationControlEvents(ByVal MySender As SegmentationControl, ByVal MyProperty As SegmentationEvents, ByRef MyData As Object) Implements ISegmentationControlEvents.OnSegmentationControlEvents
        Dim MySP As SmartPanel
        Dim MySP2 As SmartPanel

        Dim DataAvailable As Boolean

        Dim MySAData As SAData
        Dim MySASnapshot As SASnapshot


        ' The first Select only drives the selected state of the first item of the sender's parent
        ' SmartPanel, and the second Select sets the status text. ExecutionCancelling and
        ' ExecutionCompleted appear in both, so each gets the item change and then its message.
        Select Case MyProperty

            Case SegmentationEvents.ExecutingQuery
                Me.SetPanelProgress("Executing query...")

                ' GetType Is GetType(SmartPanel) matches the exact type only, so a parent derived
                ' from SmartPanel is not handled. The item is selected only when it is not already
                ' selected.
                DataAvailable = Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel)
                If DataAvailable Then
                    MySP = CType(MySender.Parent, SmartPanel)
                    DataAvailable = (MySP.Items.Count > 0 AndAlso Not MySP.Items(0).Selected)
                    If DataAvailable Then
                        MySP.Items(0).Selected = True
                    End If
                End If

            ' These four events end or clear a run, so the first item of the parent SmartPanel is
            ' deselected if it was selected.
            Case SegmentationEvents.ExecutionCompleted, SegmentationEvents.ExecutionCancelling,
                 SegmentationEvents.SAUpdateDataCompleted, SegmentationEvents.SAClear

                DataAvailable = Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel)
                If DataAvailable Then
                    MySP2 = CType(MySender.Parent, SmartPanel)
                    DataAvailable = (MySP2.Items.Count > 0 AndAlso MySP2.Items(0).Selected)
                    If DataAvailable Then
                        MySP2.Items(0).Selected = False
                    End If
                End If

        End Select


        Select Case MyProperty

            Case SegmentationEvents.PreparingData
                Me.SetPanelProgress("Preparing data...")

            Case SegmentationEvents.Segmentation_Completed
                Me.SetPanelProgress(String.Empty, False)

                ' A snapshot is kept only when more than one pivot history exists; with a count of
                ' 1, mvarSAData keeps its previous value. The snapshot is set on the clone rather
                ' than on the sender's SAData.
                DataAvailable = (MySender.PivotHistories.Count > 1)
                If DataAvailable Then
                    MySASnapshot = MySender.GetSnapShot()
                    MySAData = MySender.SAData.Clone(False)
                    MySAData.SASnapshot = MySASnapshot
                    Me.mvarSAData = MySAData
                End If

            Case SegmentationEvents.Displaying
                Me.SetPanelProgress("Displaying data...")

            Case SegmentationEvents.ExecutionCancelling
                Me.SetPanelProgress("Cancelling query...")

            Case SegmentationEvents.Segmentation_Running
                Me.SetPanelProgress("Running Segmentation Analysis...")

            Case SegmentationEvents.Segmentation_Removing
                Me.SetPanelProgress("Removing Segmentation Analysis...")

            Case SegmentationEvents.ExecutionCompleted
                Me.SetPanelProgress(String.Empty, False)

            Case SegmentationEvents.SAUpdateDataCompleted
                Me.SetPanelProgress(String.Empty, False)

            ' Selection and data-update events only clear the message and reset the bar to 0.
            Case SegmentationEvents.SAChangeSelection
                Me.SetPanelProgress(String.Empty, False)

            Case SegmentationEvents.SAUpdateData
                Me.SetPanelProgress(String.Empty, False)

            Case SegmentationEvents.EPFill
                Me.SetPanelProgress(String.Empty, False)

                DataAvailable = MyData Is Nothing
                If Not DataAvailable Then
                    DataAvailable = Not (MyData.GetType Is GetType(Segmentation))
                End If

            Case SegmentationEvents.EPUpdateWPButtonSelectGroups
                Me.SetPanelProgress(String.Empty, False)

                DataAvailable = MyData Is Nothing
                If Not DataAvailable Then
                    DataAvailable = Not (MyData.GetType Is GetType(Segmentation))
                End If

        End Select


    End Sub

    Public Sub OnRunSegmentation(ByRef MySegmentation As Segmentation) Implements ISegmentationControlEvents.OnRunSegmentation

        Dim MyValue As Boolean

        Dim DataAvailable As Boolean

        DataAvailable = True
        ' Comparing with True just gives the Nothing test. The run is passed on only when this
        ' form has no Segmentation of its own and mvarSegmentationControl is set.
        MyValue = (DataAvailable = Not Me.SAData.Segmentation Is Nothing)

        If Not MyValue Then
            MyValue = (DataAvailable = Not Me.mvarSegmentationControl Is Nothing)
            If MyValue Then
                ' mvarSegmentationControl must be a SegmentationControl here, or the cast throws
                ' InvalidCastException.
                Me.mvarSegmentationControl.RunSegmentation(MySegmentation)
            End If
        End If

    End Sub

    Public Sub OnResetSegmentation(ByRef MySegmentation As Segmentation) Implements ISegmentationControlEvents.OnResetSegmentation

    End Sub

    ''' <summary>
    ''' Always returns Nothing, so any caller gets no measure from this form.
    ''' </summary>
    Public ReadOnly Property SegmentationMeasure() As PivotMeasure Implements ISegmentationControlEvents.SegmentationMeasure
        Get
            Return Nothing
        End Get
    End Property

End Class
