' Shows a tooltip while the mouse is over a graph cell of the grid and hides it when the mouse
' leaves the cell. The enter handler reads the cell's data and style. For an RSMember cell, style
' DataStyleRankGraph shows the member's TagCaption and DataStyleDataGraph shows its
' TimeTagCaption. Both handlers work through the parent control, so without one nothing is shown
' or hidden.
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Protected Overrides Sub OnMeMouseEnterCell(ByVal MySnder As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        Dim myRow As Integer
        Dim myCol As Integer
        Dim myObj As Object
        Dim myCellStyle As C1.Win.C1FlexGrid.CellStyle

        Dim myRSMember As Cydalio.BIAnalysis.RankStability.RSMember

        Dim myTegCaption As String

        Dim myPndOne As System.Drawing.Point

        Dim myRSTimeMember As Cydalio.BIAnalysis.RankStability.RSMember
        Dim myTimeTegCaption As String
        Dim myPndTwo As System.Drawing.Point


        ' No tooltips appear while a query is executing or while the display is unavailable.
        If (Me.IsExecuting = True) Then Exit Sub

        If (Me.IsDisplayAvailable = False) Then Exit Sub

        If (Me.MeParentControl Is Nothing) Then Exit Sub

        If (Me.MouseRow < 0) Then Exit Sub

        If (Me.MouseCol < 0) Then Exit Sub

        myRow = Me.MouseRow
        myCol = Me.MouseCol

        If (myRow < 0) Then Exit Sub

        If (myCol < 0) Then Exit Sub

        myObj = Me.GetData(myRow, myCol)

        If (myObj Is Nothing) Then Exit Sub

        Select Case True

            ' The test compares exact types, so a cell whose value is a subclass of RSMember falls
            ' through and shows nothing.
            Case myObj.GetType Is GetType(Cydalio.BIAnalysis.RankStability.RSMember)

                myCellStyle = Me.GetCellStyle(myRow, myCol)

                If ((myCellStyle Is Nothing) = False) Then

                    If (String.Equals(myCellStyle.Name, "DataStyleRankGraph")) Then

                        myRSMember = DirectCast(myObj, Cydalio.BIAnalysis.RankStability.RSMember)

                        If (Me.MeParentControl Is Nothing) Then Exit Sub

                        myTegCaption = myRSMember.TagCaption

                        ' An empty caption hides any tooltip left from a previous cell instead of
                        ' showing a blank one.
                        If (String.IsNullOrEmpty(myTegCaption) = True) Then

                            Me.MeParentControl.HideMeTooltip(Me)

                            Exit Sub

                        End If

                        ' The tooltip is placed 10 pixels right of and below the converted mouse
                        ' point and is given a duration of 5000.
                        myPndOne = Me.PointToScreen(Me.MousePosition)

                        myPndOne.Offset(10, 10)

                        Me.MeParentControl.ShowMeEventArgsTooltip(myTegCaption, Me, myPndOne, 5000)

                    ElseIf (String.Equals(myCellStyle.Name, "DataStyleDataGraph")) Then

                        myRSTimeMember = DirectCast(myObj, Cydalio.BIAnalysis.RankStability.RSMember)

                        If (Me.MeParentControl Is Nothing) Then Exit Sub

                        myTimeTegCaption = myRSTimeMember.TimeTagCaption

                        If (String.IsNullOrEmpty(myTimeTegCaption) = True) Then

                            Me.MeParentControl.HideMeTooltip(Me)

                            Exit Sub

                        End If

                        myPndTwo = Me.PointToScreen(Me.MousePosition)

                        myPndTwo.Offset(10, 10)

                        Me.MeParentControl.ShowMeEventArgsTooltip(myTimeTegCaption, Me, myPndTwo, 5000)

                    End If

                End If

        End Select

    End Sub

    Protected Overrides Sub OnMeMouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        ' Hiding does not check IsExecuting, so leaving a cell during execution still hides a
        ' tooltip.
        If (Me.IsDisplayAvailable = False) Then Exit Sub

        If (Me.MeParentControl Is Nothing) Then Exit Sub

        Me.MeParentControl.HideMeTooltip(Me)

    End Sub

End Class
