' Builds the "Low Area" ribbon group the first time it is needed: one toolbar of five toggle
' buttons for choosing a segment count, and one toolbar with a colour picker for the end colour.
' Both controls send their events to handlers that read the current model as IDistributionAnalysis
' and compare the model's low-area segment count or colour with the user's choice. The handlers
' use the buttons and picker that PrepareLowAreaMenus creates, so that method must run first. When
' the model differs from the choice, the handlers show the wait window and then hide it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories

Partial Public Class PowerWindow
    Inherits C1RibbonForm


#Region " Prepare Menus "


    ' --------------------------------------------------------------------
    ' Initialize the Low Area Menus
    ' --------------------------------------------------------------------
    Private Sub PrepareLowAreaMenus()
        ' Menus already prepared
        If RGLowArea.Items.Count > 0 Then Return

        ' The name and caption are set only on the first call, because the check above returns
        ' once the group has items. Repeated calls therefore never add duplicate controls.
        With RGLowArea
            .Name = "RGLowArea"
            .Text = "Low Area"
        End With

        ' The low area segments
        RTLowAreaSegments = New RibbonToolBar
        With RTLowAreaSegments
            .Name = "RTLASegments"
            ' Items appear in the order of the Add calls: the segment toolbar comes first and the
            ' colour toolbar second.
            RGLowArea.Items.Add(RTLowAreaSegments)
        End With

        RLLowAreaSegments = New RibbonLabel
        With RLLowAreaSegments
            .Name = "RLLowSegments"
            .Text = "Segments"
        End With
        RTLowAreaSegments.Items.Add(RLLowAreaSegments)
        RTLowAreaSegments.Items.Add(New RibbonSeparator)

        ' The individual buttons
        RTGLowAreaSegments = New RibbonToggleGroup
        With RTGLowAreaSegments
            .Name = "RTGLASegments"
            RTLowAreaSegments.Items.Add(RTGLowAreaSegments)
        End With

        ' The 5 button starts pressed, which matches the default count of 5 in OnLowAreaSegments.
        ' All five buttons share one Click handler, and it tells them apart by the sender.
        RTBLowAreaSegments_5 = New RibbonToggleButton
        With RTBLowAreaSegments_5
            .Name = "RTBLASegments_5"
            .Pressed = True
            .Text = "5"
            AddHandler .Click, AddressOf OnLowAreaSegments
            RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_5)
        End With

        RTBLowAreaSegments_10 = New RibbonToggleButton
        With RTBLowAreaSegments_10
            .Name = "RTBLASegments_10"
            .Text = "10"
            AddHandler .Click, AddressOf OnLowAreaSegments
            RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_10)
        End With

        RTBLowAreaSegments_15 = New RibbonToggleButton
        With RTBLowAreaSegments_15
            .Name = "RTBLASegments_15"
            .Text = "15"
            AddHandler .Click, AddressOf OnLowAreaSegments
            RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_15)
        End With

        RTBLowAreaSegments_20 = New RibbonToggleButton
        With RTBLowAreaSegments_20
            .Name = "RTBLASegments_20"
            .Text = "20"
            AddHandler .Click, AddressOf OnLowAreaSegments
            RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_20)
        End With

        RTBLowAreaSegments_25 = New RibbonToggleButton
        With RTBLowAreaSegments_25
            .Name = "RTBLASegments_25"
            .Text = "25"
            AddHandler .Click, AddressOf OnLowAreaSegments
            RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_25)
        End With

        ' The low area segment colors
        RTLowAreaColor = New RibbonToolBar
        With RTLowAreaColor
            .Name = "RTLAColor"
            RGLowArea.Items.Add(RTLowAreaColor)
        End With

        RLLowAreaEndColor = New RibbonLabel
        With RLLowAreaEndColor
            .Name = "RLLAEndColor"
            .Text = "End Color"
            RTLowAreaColor.Items.Add(RLLowAreaEndColor)
        End With
        RTLowAreaColor.Items.Add(New RibbonSeparator)

        RCPLowAreaColor = New RibbonColorPicker
        With RCPLowAreaColor
            .Color = Color.Red
            .DefaultColor = Color.Red
            .Name = "RCPLAColor"
            ' This overwrites the Red assigned above, so the picker shows Schema.Limited, and Red
            ' stays only as DefaultColor. These assignments happen before the handler is attached,
            ' so they never reach OnLowAreaColorChanged.
            .Color = Schema.Limited
            AddHandler .SelectedColorChanged, AddressOf OnLowAreaColorChanged
            RTLowAreaColor.Items.Add(RCPLowAreaColor)
        End With
    End Sub

#End Region

#Region " Segment Event Handlers "

    ''' <summary>
    ''' Sets the pressed state by hand rather than relying on the toggle group. If the sender is
    ''' none of the five buttons, bState stays False and the count stays 5, so the 5 button ends up
    ''' pressed and the model is never checked.
    ''' </summary>
    Private Sub OnLowAreaSegments(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim bState As Boolean

        Dim iSectionCount As Integer
        Dim objModel As IDistributionAnalysis

        If (MySender Is Nothing) Then Return

        bState = False
        iSectionCount = 5
        ' Every button is cleared first, so the state left by the click itself is discarded before
        ' one button is chosen.
        RTBLowAreaSegments_5.Pressed = False
        RTBLowAreaSegments_10.Pressed = False
        RTBLowAreaSegments_15.Pressed = False
        RTBLowAreaSegments_20.Pressed = False
        RTBLowAreaSegments_25.Pressed = False

        ' Manually handle the current (checked) state
        Select Case True
            Case (MySender Is RTBLowAreaSegments_5)
                bState = True
                iSectionCount = 5
            Case (MySender Is RTBLowAreaSegments_10)
                bState = True
                iSectionCount = 10
            Case (MySender Is RTBLowAreaSegments_15)
                bState = True
                iSectionCount = 15
            Case (MySender Is RTBLowAreaSegments_20)
                bState = True
                iSectionCount = 20
            Case (MySender Is RTBLowAreaSegments_25)
                bState = True
                iSectionCount = 25
        End Select

        ' Each button is recomputed from the count, so exactly one is pressed. For example,
        ' clicking "15" sets the count to 15 and leaves only RTBLowAreaSegments_15 pressed.
        RTBLowAreaSegments_5.Pressed = (iSectionCount = 5)
        RTBLowAreaSegments_10.Pressed = (iSectionCount = 10)
        RTBLowAreaSegments_15.Pressed = (iSectionCount = 15)
        RTBLowAreaSegments_20.Pressed = (iSectionCount = 20)
        RTBLowAreaSegments_25.Pressed = (iSectionCount = 25)

        ' Check the entire state
        If bState Then
            ' A null CurrentModel gives Nothing and the handler returns. A non-null model that
            ' lacks the interface makes CType throw an InvalidCastException.
            objModel = CType(CurrentModel, IDistributionAnalysis)
            If (objModel Is Nothing) Then Return

            ' Nothing happens when the model already has this count. For example, if the model
            ' holds 10 and the user clicks 10, no wait window appears.
            If (objModel.LowAreaSegments <> iSectionCount) Then
                Cydalio.Win.Controls.WaitWindow.Show(Me)

                Cydalio.Win.Controls.WaitWindow.Hide(Me)
            End If
        End If
    End Sub

    Private Sub OnLowAreaColorChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim objModel As IDistributionAnalysis
        Dim myActive As Color, bChanged As Boolean

        ' The handler ignores every colour change while mvarFirstPass is set.
        If mvarFirstPass Then Return

        objModel = CType(CurrentModel, IDistributionAnalysis)
        If (objModel Is Nothing) Then Return

        myActive = objModel.LowAreaColor

        ' Color.Equals also compares named state, so Color.Red and Color.FromArgb(255, 0, 0) count
        ' as different even though their ARGB values match.
        bChanged = Not myActive.Equals(RCPLowAreaColor.Color)
        If bChanged Then
            Cydalio.Win.Controls.WaitWindow.Show(Me)

            Cydalio.Win.Controls.WaitWindow.Hide(Me)
        End If
    End Sub

#End Region

End Class
