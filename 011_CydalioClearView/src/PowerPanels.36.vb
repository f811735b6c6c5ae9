' Fills the ribbon group GraphType2DOthers with drop-down menus of extra chart types, but only
' when the group is still empty. Inside the Step, Doughnut and Radar menus, RibbonLabel headings
' sort the RibbonButton items into 2D, 3D, marker or fill sections, while the Bubble menu holds
' just its two buttons. Each button stores a Graph2dType value in its Tag. At the end, four loops
' attach the form's OnGraphTypeOthers as the Click handler of each button in the Bubble, Step,
' Doughnut and Radar menus. No field is set here: the group's Items collection is the only lasting
' state, and its item count decides whether a build happens at all.
Imports Cydalio.Common.Graph

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region " "
    ''' <summary>
    ''' Builds the Bubble, Step, Doughnut, Radar and Polar drop-downs under
    ''' GraphType2DOthers and wires their buttons to OnGraphTypeOthers. Safe to call
    ''' repeatedly, because it only builds when that group is empty.
    ''' </summary>
    Private Sub CreateOtherGraphElements()
        ' Every control is a local variable, so once the method returns the form reaches these
        ' menus, labels and buttons only through the GraphType2DOthers item tree and the Click
        ' delegates attached below.
        Dim mRBGraph2dBubble As C1.Win.C1Ribbon.RibbonButton
        Dim c1RibbonGraphType3dBubble As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dDoughnut As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dDoughExploded As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dDoughStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dRadar As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dRadarFilled As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dRadarFilledStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dRadarMarkers As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dRadarStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dAreaStepNoStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dAreaStepNoStackedMarker As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dAreaStepStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph2dAreaStepStackedMarker As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph3dDoughnut As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph3dDoughExploded As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph3dDoughStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph3dAreaStepNoStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRBGraph3dAreaStepStacked As C1.Win.C1Ribbon.RibbonButton
        Dim mRLGraph2dDoughnut As C1.Win.C1Ribbon.RibbonLabel
        Dim mRLGraph2dRadar As C1.Win.C1Ribbon.RibbonLabel
        Dim mRLGraph2dRadarFilled As C1.Win.C1Ribbon.RibbonLabel
        Dim mRLGraph2dAreaStep As C1.Win.C1Ribbon.RibbonLabel
        Dim mRLGraph2dAreaStepMarker As C1.Win.C1Ribbon.RibbonLabel
        Dim mRLGraph3dDoughnut As C1.Win.C1Ribbon.RibbonLabel
        Dim mRLGraph3dAreaStep As C1.Win.C1Ribbon.RibbonLabel
        Dim mRMGraph2dBubble As C1.Win.C1Ribbon.RibbonMenu
        Dim mRMGraph2dDoughnut As C1.Win.C1Ribbon.RibbonMenu
        Dim mRMGraph2dPolar As C1.Win.C1Ribbon.RibbonMenu
        Dim mRMGraph2dRadar As C1.Win.C1Ribbon.RibbonMenu
        Dim mRMGraph2dAreaStepd As C1.Win.C1Ribbon.RibbonMenu
        Dim rButt As Object
        Dim sButt As Object
        Dim tButt As Object
        Dim urButt As Object
        ' moreImages only holds the result of the guard; nothing reads it after the early exit.
        Dim moreImages As Boolean

        'Elements already created
        moreImages = Me.GraphType2DOthers.Items.Count > 0
        ' Any item already in the group, including one not added here, stops the whole build.
        ' Without this exit, a second call would add a second set of menus, and the Click handlers
        ' would be attached again.
        If moreImages Then
            ' Exiting leaves the group exactly as it is, so nothing is rebuilt or re-wired, even
            ' if an earlier build stopped partway.
            Exit Sub
        End If

        'Popup menus
        mRMGraph2dBubble = New C1.Win.C1Ribbon.RibbonMenu
        mRMGraph2dAreaStepd = New C1.Win.C1Ribbon.RibbonMenu
        mRMGraph2dDoughnut = New C1.Win.C1Ribbon.RibbonMenu
        mRMGraph2dRadar = New C1.Win.C1Ribbon.RibbonMenu
        mRMGraph2dPolar = New C1.Win.C1Ribbon.RibbonMenu
        ' The RM, RB and RL prefixes mark menus, buttons and labels. No field keeps these
        ' controls, so their Name strings are the way to find them by name after this method ends.
        mRMGraph2dBubble.Name = "RMGraph2DBubble"
        mRMGraph2dAreaStepd.Name = "RMGraph2DStep"
        mRMGraph2dDoughnut.Name = "RMGraph2DDoughnut"
        mRMGraph2dRadar.Name = "RMGraph2DRadar"
        mRMGraph2dPolar.Name = "RMGraph2DPolar"
        ' Text is the caption the user sees on each drop-down in the group.
        mRMGraph2dBubble.Text = "Bubble"
        mRMGraph2dAreaStepd.Text = "Step"
        mRMGraph2dDoughnut.Text = "Doughnut"
        mRMGraph2dRadar.Text = "Radar"
        mRMGraph2dPolar.Text = "Polar"
        ' Items appear in the popup in the order they are added here.
        Me.GraphType2DOthers.Items.Add(mRMGraph2dBubble)
        ' The submenus are placed in the group while still empty; their own items are added
        ' further down in this method.
        Me.GraphType2DOthers.Items.Add(mRMGraph2dAreaStepd)
        Me.GraphType2DOthers.Items.Add(mRMGraph2dDoughnut)
        Me.GraphType2DOthers.Items.Add(mRMGraph2dRadar)
        Me.GraphType2DOthers.Items.Add(mRMGraph2dPolar)

        'Popup Bubble
        mRBGraph2dBubble = New C1.Win.C1Ribbon.RibbonButton
        ' Despite its different variable name, this is a plain button built the same way as the 2D
        ' one. Its Name also keeps the 2D prefix.
        c1RibbonGraphType3dBubble = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dBubble.Name = "RBGraph2DBubble"
        c1RibbonGraphType3dBubble.Name = "RBGraph2DBubble3D"
        mRBGraph2dBubble.Text = "2D Bubble"
        c1RibbonGraphType3dBubble.Text = "3D Bubble"
        ' All buttons share one Click handler, so the Tag, a Graph2dType value, is what differs
        ' between them apart from Name and Text. Labels get no Tag.
        mRBGraph2dBubble.Tag = Graph2dType.Bubble
        ' Example: clicking "3D Bubble" raises Click with this button as the sender, and its Tag
        ' is Graph2dType.Bubble3D, while the 2D button's Tag is Graph2dType.Bubble.
        c1RibbonGraphType3dBubble.Tag = Graph2dType.Bubble3D
        ' The Bubble menu has no heading label, so its loop below attaches a handler to both of
        ' its items.
        mRMGraph2dBubble.Items.Add(mRBGraph2dBubble)
        mRMGraph2dBubble.Items.Add(c1RibbonGraphType3dBubble)

        'Popup Step
        mRLGraph2dAreaStep = New C1.Win.C1Ribbon.RibbonLabel
        ' Three labels split the Step menu into 2D, 2D with markers, and 3D sections, each
        ' followed by a plain and a stacked button: three labels plus six buttons make the nine
        ' items counted later.
        mRBGraph2dAreaStepNoStacked = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dAreaStepStacked = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph2dAreaStepMarker = New C1.Win.C1Ribbon.RibbonLabel
        mRBGraph2dAreaStepNoStackedMarker = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dAreaStepStackedMarker = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph3dAreaStep = New C1.Win.C1Ribbon.RibbonLabel
        mRBGraph3dAreaStepNoStacked = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph3dAreaStepStacked = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph2dAreaStep.Name = "RLGraph2DStep"
        mRBGraph2dAreaStepNoStacked.Name = "RBGraph2dStepNoStacked"
        mRBGraph2dAreaStepStacked.Name = "RBGraph2dStepStacked"
        mRLGraph2dAreaStepMarker.Name = "RLGraph2DStepMarkers"
        mRBGraph2dAreaStepNoStackedMarker.Name = "RBGraph2dStepNoStackedMarker"
        mRBGraph2dAreaStepStackedMarker.Name = "RBGraph2dStepStackedMarker"
        mRLGraph3dAreaStep.Name = "RLGraph3DStep"
        mRBGraph3dAreaStepNoStacked.Name = "RBGraph3dStepNoStacked"
        mRBGraph3dAreaStepStacked.Name = "RBGraph3dStepStacked"
        mRLGraph2dAreaStep.Text = "2D Step"
        ' The caption "Step" appears three times and "Stacked Step" three times, so the heading
        ' above a button is what tells the user which variant it is. Name and Tag stay distinct
        ' for all six.
        mRBGraph2dAreaStepNoStacked.Text = "Step"
        mRBGraph2dAreaStepStacked.Text = "Stacked Step"
        mRLGraph2dAreaStepMarker.Text = "2D Step with Markers"
        mRBGraph2dAreaStepNoStackedMarker.Text = "Step"
        mRBGraph2dAreaStepStackedMarker.Text = "Stacked Step"
        mRLGraph3dAreaStep.Text = "3D Step"
        mRBGraph3dAreaStepNoStacked.Text = "Step"
        mRBGraph3dAreaStepStacked.Text = "Stacked Step"
        ' The 3D variants also take their values from Graph2dType.
        mRBGraph2dAreaStepNoStacked.Tag = Graph2dType.StepClustered
        ' The "NoStacked" buttons map to the Clustered values, and the marker buttons to the
        ' Marker values.
        mRBGraph2dAreaStepStacked.Tag = Graph2dType.StepStacked
        mRBGraph2dAreaStepNoStackedMarker.Tag = Graph2dType.StepClusteredMarker
        mRBGraph2dAreaStepStackedMarker.Tag = Graph2dType.StepStackedMarker
        mRBGraph3dAreaStepNoStacked.Tag = Graph2dType.Step3DClustered
        mRBGraph3dAreaStepStacked.Tag = Graph2dType.Step3DStacked
        ' The add order must be kept as label, then its buttons. Moving a button changes which
        ' heading it appears under.
        mRMGraph2dAreaStepd.Items.Add(mRLGraph2dAreaStep)
        mRMGraph2dAreaStepd.Items.Add(mRBGraph2dAreaStepNoStacked)
        mRMGraph2dAreaStepd.Items.Add(mRBGraph2dAreaStepStacked)
        mRMGraph2dAreaStepd.Items.Add(mRLGraph2dAreaStepMarker)
        mRMGraph2dAreaStepd.Items.Add(mRBGraph2dAreaStepNoStackedMarker)
        mRMGraph2dAreaStepd.Items.Add(mRBGraph2dAreaStepStackedMarker)
        mRMGraph2dAreaStepd.Items.Add(mRLGraph3dAreaStep)
        mRMGraph2dAreaStepd.Items.Add(mRBGraph3dAreaStepNoStacked)
        mRMGraph2dAreaStepd.Items.Add(mRBGraph3dAreaStepStacked)

        'Popup Doughnut
        mRLGraph2dDoughnut = New C1.Win.C1Ribbon.RibbonLabel
        ' Doughnut follows the Step layout: a 2D heading with three buttons, then a 3D heading
        ' with three more, for eight items in total.
        mRBGraph2dDoughnut = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dDoughExploded = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dDoughStacked = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph3dDoughnut = New C1.Win.C1Ribbon.RibbonLabel
        mRBGraph3dDoughnut = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph3dDoughExploded = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph3dDoughStacked = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph2dDoughnut.Name = "RLGraph2DDoughnut"
        mRBGraph2dDoughnut.Name = "RBGraph2DDoughnut"
        mRBGraph2dDoughExploded.Name = "RBGraph2DDoughnutExploded"
        mRBGraph2dDoughStacked.Name = "RBGraph2DDoughnutStacked"
        mRLGraph3dDoughnut.Name = "RLGraph3DDoughnut"
        mRBGraph3dDoughnut.Name = "RBGraph3DDoughnut"
        mRBGraph3dDoughExploded.Name = "RBGraph3DDoughnutExploded"
        mRBGraph3dDoughStacked.Name = "RBGraph3DDoughnutStacked"
        mRLGraph2dDoughnut.Text = "2D Doughnut"
        mRBGraph2dDoughnut.Text = "Doughnut in 2D"
        mRBGraph2dDoughExploded.Text = "Exploded Doughnut in 2D"
        mRBGraph2dDoughStacked.Text = "Stacked Doughnut in 2D"
        mRLGraph3dDoughnut.Text = "3D Doughnut"
        mRBGraph3dDoughnut.Text = "Doughnut in 3D"
        mRBGraph3dDoughExploded.Text = "Exploded Doughnut in 3D"
        mRBGraph3dDoughStacked.Text = "Stacked Doughnut in 3D"
        ' Each of the six Doughnut buttons gets a different Tag. Two buttons sharing a Tag would
        ' differ only in Name and Text once they reach the shared handler.
        mRBGraph2dDoughnut.Tag = Graph2dType.Doughnut
        mRBGraph2dDoughExploded.Tag = Graph2dType.DoughnutExploded
        mRBGraph2dDoughStacked.Tag = Graph2dType.DoughnutStacked
        mRBGraph3dDoughnut.Tag = Graph2dType.Doughnut3D
        mRBGraph3dDoughExploded.Tag = Graph2dType.Doughnut3DExploded
        mRBGraph3dDoughStacked.Tag = Graph2dType.Doughnut3DStacked
        mRMGraph2dDoughnut.Items.Add(mRLGraph2dDoughnut)
        mRMGraph2dDoughnut.Items.Add(mRBGraph2dDoughnut)
        mRMGraph2dDoughnut.Items.Add(mRBGraph2dDoughExploded)
        mRMGraph2dDoughnut.Items.Add(mRBGraph2dDoughStacked)
        mRMGraph2dDoughnut.Items.Add(mRLGraph3dDoughnut)
        mRMGraph2dDoughnut.Items.Add(mRBGraph3dDoughnut)
        mRMGraph2dDoughnut.Items.Add(mRBGraph3dDoughExploded)
        mRMGraph2dDoughnut.Items.Add(mRBGraph3dDoughStacked)

        'Popup Radar
        mRLGraph2dRadar = New C1.Win.C1Ribbon.RibbonLabel
        ' Radar has no 3D section, and all five of its Tags are plain 2D values. The markers
        ' variant appears only under the No Fill heading.
        mRBGraph2dRadar = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dRadarMarkers = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dRadarStacked = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph2dRadarFilled = New C1.Win.C1Ribbon.RibbonLabel
        mRBGraph2dRadarFilled = New C1.Win.C1Ribbon.RibbonButton
        mRBGraph2dRadarFilledStacked = New C1.Win.C1Ribbon.RibbonButton
        mRLGraph2dRadar.Name = "RLGraph2DRadar"
        mRBGraph2dRadar.Name = "RBGraph2DRadar"
        mRBGraph2dRadarMarkers.Name = "RBGraph2DRadarMarkers"
        mRBGraph2dRadarStacked.Name = "RBGraph2DRadarStacked"
        mRLGraph2dRadarFilled.Name = "RLGraph2DRadarFilled"
        mRBGraph2dRadarFilled.Name = "RBGraph2DRadarFilled"
        mRBGraph2dRadarFilledStacked.Name = "RBGraph2DRadarFilledStacked"
        ' Only this label's Text lacks a 2D or 3D prefix, because the headings here split by fill,
        ' not by dimension.
        mRLGraph2dRadar.Text = "No Fill"
        mRBGraph2dRadar.Text = "Radar"
        mRBGraph2dRadarMarkers.Text = "Radar with Markers"
        mRBGraph2dRadarStacked.Text = "Stacked Radar"
        mRLGraph2dRadarFilled.Text = "Filled"
        mRBGraph2dRadarFilled.Text = "Radar Filled"
        mRBGraph2dRadarFilledStacked.Text = "Radar Filled and Stacked"
        ' The No Fill section gets Radar, RadarMarkers and RadarStacked, and the Filled section
        ' gets the two filled values. This split follows from the add order below, not from the
        ' Tags.
        mRBGraph2dRadar.Tag = Graph2dType.Radar
        mRBGraph2dRadarMarkers.Tag = Graph2dType.RadarMarkers
        mRBGraph2dRadarStacked.Tag = Graph2dType.RadarStacked
        mRBGraph2dRadarFilled.Tag = Graph2dType.RadarFilled
        mRBGraph2dRadarFilledStacked.Tag = Graph2dType.RadarFilledStacked
        mRMGraph2dRadar.Items.Add(mRLGraph2dRadar)
        mRMGraph2dRadar.Items.Add(mRBGraph2dRadar)
        mRMGraph2dRadar.Items.Add(mRBGraph2dRadarMarkers)
        mRMGraph2dRadar.Items.Add(mRBGraph2dRadarStacked)
        mRMGraph2dRadar.Items.Add(mRLGraph2dRadarFilled)
        mRMGraph2dRadar.Items.Add(mRBGraph2dRadarFilled)
        mRMGraph2dRadar.Items.Add(mRBGraph2dRadarFilledStacked)

        'Handlers
        For Each rButt In mRMGraph2dBubble.Items
            ' This is an exact type match, so labels are skipped. An item of a class derived from
            ' RibbonButton would also be skipped, unlike with TypeOf...Is. The loop variable is
            ' Object because Items holds both labels and buttons.
            If rButt.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                ' The cast is needed because Click cannot be reached through an Object variable.
                ' It cannot fail here, because the exact type was checked on the line above.
                AddHandler CType(rButt, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf Me.OnGraphTypeOthers
            End If
        Next

        ' Of 9 items, only the 6 step buttons pass the check.
        For Each sButt In mRMGraph2dAreaStepd.Items
            ' Each loop reads its menu's Items after that menu is fully populated. A button added
            ' to any of these menus after its loop would still be shown but would have no Click
            ' handler.
            If sButt.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                AddHandler CType(sButt, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf Me.OnGraphTypeOthers
            End If
        Next

        ' Of 8 items, the 2 labels are skipped and 6 handlers are attached.
        For Each tButt In mRMGraph2dDoughnut.Items
            ' The handler is bound to this form instance, so every Doughnut button routes its
            ' clicks to the same method as the Bubble and Step buttons.
            If tButt.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                AddHandler CType(tButt, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf Me.OnGraphTypeOthers
            End If
        Next

        ' Of 7 items, the 2 labels are skipped and 5 handlers are attached.
        For Each urButt In mRMGraph2dRadar.Items
            ' This is the last wiring loop. Across the four loops, 2 + 6 + 6 + 5 = 19 Click
            ' handlers are attached in total.
            If urButt.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                ' Radar's handlers are attached only here. A new Radar button added above picks
                ' one up automatically, as long as its type is exactly RibbonButton.
                AddHandler CType(urButt, C1.Win.C1Ribbon.RibbonButton).Click, AddressOf Me.OnGraphTypeOthers
            End If
        Next

    End Sub

#End Region


End Class
