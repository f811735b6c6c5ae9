' Builds the ribbon group of less common chart types when it is first needed. Five drop-down menus
' are created and added to rgOtherGraphs. The bubble, step, doughnut and radar menus are then
' filled with section labels and chart-type buttons. Each button's Tag holds a Graph2dType value,
' and all of these buttons share the one OnGraphTypeOthers click handler. The method checks the
' group's item count first, so calling it again adds no duplicate menus or handlers.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Graph

Partial Public Class PowerWindow
    Inherits C1RibbonForm


#Region " View "

#Region "Graph"


    ''' <summary>
    ''' Creates the other graphs group
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateOtherGraphElements()

        ' Any existing item means the group was already built, so the method returns without
        ' changes. Without this check, a second call would add another five menus and attach every
        ' click handler a second time.
        If rgOtherGraphs.Items.Count > 0 Then
            Return
        End If

        'menus
        Dim rmGraph2DBubble As New RibbonMenu()
        Dim rmGraph2DStep As New RibbonMenu()
        Dim rmGraph2dDoughnut As New RibbonMenu()
        Dim rmGraph2dRadar As New RibbonMenu()
        Dim rmGraph2DPolar As New RibbonMenu()

        ' Each menu gets a distinct Name here. Its Text, set below, is what the ribbon displays.
        rmGraph2DBubble.Name = "RMGraph2DBubble"
        rmGraph2DStep.Name = "RMGraph2DStep"
        rmGraph2dDoughnut.Name = "RMGraph2DDoughnut"
        rmGraph2dRadar.Name = "RMGraph2DRadar"
        rmGraph2DPolar.Name = "RMGraph2DPolar"

        rmGraph2DBubble.Text = "Bubble"
        rmGraph2DStep.Text = "Step"
        rmGraph2dDoughnut.Text = "Doughnut"
        rmGraph2dRadar.Text = "Radar"
        rmGraph2DPolar.Text = "Polar"

        ' The menus appear in the group in the order they are added: Bubble, Step, Doughnut,
        ' Radar, Polar.
        rgOtherGraphs.Items.Add(rmGraph2DBubble)
        rgOtherGraphs.Items.Add(rmGraph2DStep)
        rgOtherGraphs.Items.Add(rmGraph2dDoughnut)
        rgOtherGraphs.Items.Add(rmGraph2dRadar)
        rgOtherGraphs.Items.Add(rmGraph2DPolar)

        '===================================================
        'bubble
        Dim rbGraph2dBubble As New RibbonButton()
        Dim rbGraph2DBubble3D As New RibbonButton()

        rbGraph2dBubble.Name = "RBGraph2DBubble"
        rbGraph2DBubble3D.Name = "RBGraph2DBubble3D"

        rbGraph2dBubble.Text = "2D Bubble"
        rbGraph2DBubble3D.Text = "3D Bubble"

        ' The Tag holds the Graph2dType value for the button. The buttons share one click handler,
        ' so this value is the per-button data that tells them apart.
        rbGraph2dBubble.Tag = Graph2dType.Bubble
        rbGraph2DBubble3D.Tag = Graph2dType.Bubble3D

        rmGraph2DBubble.Items.Add(rbGraph2dBubble)
        rmGraph2DBubble.Items.Add(rbGraph2DBubble3D)

        'Step
        Dim rl2Step As New RibbonLabel()
        Dim rbGraph2dStepNoStacked As New RibbonButton()
        Dim rbgraph2DStackedStep As New RibbonButton()
        Dim rlGraph2DStepMarkers As New RibbonLabel()
        Dim rbGraph2DNoStackedStepMarker As New RibbonButton()
        Dim rbgraph2DStackedStepMarker As New RibbonButton()
        '3d step
        Dim rl3Step As New RibbonLabel()
        Dim rbGraph3dStepNoStacked As New RibbonButton()
        Dim rbGraph3dStepStacked As New RibbonButton()

        rl2Step.Name = "RLGraph2DStep"
        rbGraph2dStepNoStacked.Name = "RBGraph2dStepNoStacked"
        rbgraph2DStackedStep.Name = "RBGraph2dStepStacked"
        rlGraph2DStepMarkers.Name = "RLGraph2DStepMarkers"
        rbGraph2DNoStackedStepMarker.Name = "RBGraph2dStepNoStackedMarker"
        rbgraph2DStackedStepMarker.Name = "RBGraph2dStepStackedMarker"
        rl3Step.Name = "RLGraph3DStep"
        rbGraph3dStepNoStacked.Name = "RBGraph3dStepNoStacked"
        rbGraph3dStepStacked.Name = "RBGraph3dStepStacked"

        rl2Step.Text = "2D Step"
        rbGraph2dStepNoStacked.Text = "Step"
        rbgraph2DStackedStep.Text = "Stacked Step"
        rlGraph2DStepMarkers.Text = "2D Step with Markers"
        rbGraph2DNoStackedStepMarker.Text = "Step"
        rbgraph2DStackedStepMarker.Text = "Stacked Step"
        rl3Step.Text = "3D Step"
        rbGraph3dStepNoStacked.Text = "Step"
        rbGraph3dStepStacked.Text = "Stacked Step"

        rbGraph2dStepNoStacked.Tag = Graph2dType.StepNoStacked
        rbgraph2DStackedStep.Tag = Graph2dType.StepStacked
        rbGraph2DNoStackedStepMarker.Tag = Graph2dType.StepNoStackedMarker
        rbgraph2DStackedStepMarker.Tag = Graph2dType.StepStackedMarker
        ' The 3D step variants also come from the Graph2dType enumeration, just like the 2D ones.
        rbGraph3dStepNoStacked.Tag = Graph2dType.Step3DNoStacked
        rbGraph3dStepStacked.Tag = Graph2dType.Step3DStacked

        ' The order of Items.Add sets the display order, so each label must be added directly
        ' before the buttons of its section. For example, this menu ends up with 9 items: 3 labels
        ' and 6 buttons.
        rmGraph2DStep.Items.Add(rl2Step)   '2d step
        rmGraph2DStep.Items.Add(rbGraph2dStepNoStacked)
        rmGraph2DStep.Items.Add(rbgraph2DStackedStep)
        rmGraph2DStep.Items.Add(rlGraph2DStepMarkers)   '2d step markers
        rmGraph2DStep.Items.Add(rbGraph2DNoStackedStepMarker)
        rmGraph2DStep.Items.Add(rbgraph2DStackedStepMarker)
        rmGraph2DStep.Items.Add(rl3Step)   '3d step
        rmGraph2DStep.Items.Add(rbGraph3dStepNoStacked)
        rmGraph2DStep.Items.Add(rbGraph3dStepStacked)

        'Doughnut
        Dim rlGraph2dDoughnut As New RibbonLabel()
        Dim rbGraph2dDoughnut As New RibbonButton()
        Dim rbGraph2dExlopedDoughnut As New RibbonButton()
        Dim rbGraph2dStackedDoughnut As New RibbonButton()
        'Doughnut 3d
        Dim rlGraph3dDoughnut As New RibbonLabel()
        Dim rbGraph3dDoughnut As New RibbonButton()
        Dim rbGraph3dExlopedDoughnut As New RibbonButton()
        Dim rbGraph3dStackDoughnut As New RibbonButton()

        rlGraph2dDoughnut.Name = "RLGraph2DDoughnut"
        rbGraph2dDoughnut.Name = "RBGraph2DDoughnut"
        rbGraph2dExlopedDoughnut.Name = "RBGraph2DDoughnutExploded"
        rbGraph2dStackedDoughnut.Name = "RBGraph2DDoughnutStacked"
        rlGraph3dDoughnut.Name = "RLGraph3DDoughnut"
        rbGraph3dDoughnut.Name = "RBGraph3DDoughnut"
        rbGraph3dExlopedDoughnut.Name = "RBGraph3DDoughnutExploded"
        rbGraph3dStackDoughnut.Name = "RBGraph3DDoughnutStacked"

        rlGraph2dDoughnut.Text = "2D Doughnut"
        rbGraph2dDoughnut.Text = "Doughnut in 2D"
        rbGraph2dExlopedDoughnut.Text = "Exploded Doughnut in 2D"
        rbGraph2dStackedDoughnut.Text = "Stacked Doughnut in 2D"
        rlGraph3dDoughnut.Text = "3D Doughnut"
        rbGraph3dDoughnut.Text = "Doughnut in 3D"
        rbGraph3dExlopedDoughnut.Text = "Exploded Doughnut in 3D"
        rbGraph3dStackDoughnut.Text = "Stacked Doughnut in 3D"

        ' The doughnut buttons follow the same pattern: 2D and 3D sections of three buttons each,
        ' with the sections distinguished only by their Graph2dType value and caption.
        rbGraph2dDoughnut.Tag = Graph2dType.DoughnutFilled
        rbGraph2dExlopedDoughnut.Tag = Graph2dType.DoughnutFilledExploded
        rbGraph2dStackedDoughnut.Tag = Graph2dType.DoughnutStacked
        rbGraph3dDoughnut.Tag = Graph2dType.DoughnutFilled3D
        rbGraph3dExlopedDoughnut.Tag = Graph2dType.DoughnutFilledExploded3D
        rbGraph3dStackDoughnut.Tag = Graph2dType.DoughnutStacked3D

        rmGraph2dDoughnut.Items.Add(rlGraph2dDoughnut)
        rmGraph2dDoughnut.Items.Add(rbGraph2dDoughnut)
        rmGraph2dDoughnut.Items.Add(rbGraph2dExlopedDoughnut)
        rmGraph2dDoughnut.Items.Add(rbGraph2dStackedDoughnut)
        rmGraph2dDoughnut.Items.Add(rlGraph3dDoughnut)
        rmGraph2dDoughnut.Items.Add(rbGraph3dDoughnut)
        rmGraph2dDoughnut.Items.Add(rbGraph3dExlopedDoughnut)
        rmGraph2dDoughnut.Items.Add(rbGraph3dStackDoughnut)

        'radar
        Dim rlGraph2dRadar As New RibbonLabel()
        Dim rbGraph2DRadar As New RibbonButton()
        Dim rbGraph2DRadarMarkers As New RibbonButton()
        Dim rbGraph2DRadarStacked As New RibbonButton()
        Dim rlGraph2dRadarFilled As New RibbonLabel()
        Dim rbGraph2DRadarFilled As New RibbonButton()
        Dim rbGraph2DRadarFilledStacked As New RibbonButton()

        rlGraph2dRadar.Name = "RLGraph2DRadar"
        rbGraph2DRadar.Name = "RBGraph2DRadar"
        rbGraph2DRadarMarkers.Name = "RBGraph2DRadarMarkers"
        rbGraph2DRadarStacked.Name = "RBGraph2DRadarStacked"
        rlGraph2dRadarFilled.Name = "RLGraph2DRadarFilled"
        rbGraph2DRadarFilled.Name = "RBGraph2DRadarFilled"
        rbGraph2DRadarFilledStacked.Name = "RBGraph2DRadarFilledStacked"

        rlGraph2dRadar.Text = "No Fill"
        rbGraph2DRadar.Text = "Radar"
        rbGraph2DRadarMarkers.Text = "Radar with Markers"
        rbGraph2DRadarStacked.Text = "Stacked Radar"
        rlGraph2dRadarFilled.Text = "Filled"
        rbGraph2DRadarFilled.Text = "Radar Filled"
        rbGraph2DRadarFilledStacked.Text = "Radar Filled and Stacked"

        ' The radar section has five buttons under two headers: "No Fill" with three buttons and
        ' "Filled" with two.
        rbGraph2DRadar.Tag = Graph2dType.Radar
        rbGraph2DRadarMarkers.Tag = Graph2dType.RadarMarkers
        rbGraph2DRadarStacked.Tag = Graph2dType.RadarStacked
        rbGraph2DRadarFilled.Tag = Graph2dType.RadarFilled
        rbGraph2DRadarFilledStacked.Tag = Graph2dType.RadarFilledStacked

        rmGraph2dRadar.Items.Add(rlGraph2dRadar)
        rmGraph2dRadar.Items.Add(rbGraph2DRadar)
        rmGraph2dRadar.Items.Add(rbGraph2DRadarMarkers)
        rmGraph2dRadar.Items.Add(rbGraph2DRadarStacked)
        rmGraph2dRadar.Items.Add(rlGraph2dRadarFilled)
        rmGraph2dRadar.Items.Add(rbGraph2DRadarFilled)
        rmGraph2dRadar.Items.Add(rbGraph2DRadarFilledStacked)

        ' Handlers are attached only after the menus are populated, because each loop walks the
        ' menu's current Items collection.
        For Each item As Object In rmGraph2DBubble.Items
            ' The exact type comparison skips the RibbonLabel headers, which need no click
            ' handler. A subclass of RibbonButton would also fail this test and would be left
            ' without a handler.
            If item.GetType() Is GetType(RibbonButton) Then
                AddHandler CType(item, RibbonButton).Click, AddressOf OnGraphTypeOthers
            End If
        Next

        ' Of the 9 items in the Step menu, only the 6 buttons pass the type test and get the
        ' handler.
        For Each item As Object In rmGraph2DStep.Items
            If item.GetType() Is GetType(RibbonButton) Then
                AddHandler CType(item, RibbonButton).Click, AddressOf OnGraphTypeOthers
            End If
        Next

        ' The doughnut menu holds 8 items, and its 6 buttons get the handler.
        For Each item As Object In rmGraph2dDoughnut.Items
            If item.GetType() Is GetType(RibbonButton) Then
                AddHandler CType(item, RibbonButton).Click, AddressOf OnGraphTypeOthers
            End If
        Next

        ' The radar menu holds 7 items, and its 5 buttons get the handler. Together with the 2
        ' bubble buttons, these loops attach 19 Click subscriptions to OnGraphTypeOthers.
        For Each item As Object In rmGraph2dRadar.Items
            If item.GetType() Is GetType(RibbonButton) Then
                AddHandler CType(item, RibbonButton).Click, AddressOf OnGraphTypeOthers
            End If
        Next

    End Sub

#End Region

#End Region
End Class
