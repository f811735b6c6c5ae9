' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from Graph3DStyleSource.7.vb.

Imports System.Drawing

Partial Public Class Graph3DStyleSource

        ''' <summary>
        ''' Sets the horizontal scroll bar alignment on the group that GetInputGroup(Me) returns.
        ''' The list position is cast straight to AlignHorzEnum, so position 2 becomes value 2. Only
        ''' positions 0 to 4 are handled, and any later position changes nothing.
        ''' </summary>
        Private Sub OnComboHorizontal(ByVal sender As Object, ByVal e As EventArgs)
            If mvarFirstPass Then Exit Sub
            ' With no input group there is nothing to change. GetInputGroup is called again for
            ' every assignment below, so each write goes to whatever group it returns at that
            ' moment.
            If GetInputGroup(Me) Is Nothing Then Exit Sub

            ' SelectedIndex is -1 when nothing is picked, and in that case nothing is written.
            If Me.CboHorizontal.SelectedIndex >= 0 Then
                Select Case Me.CboHorizontal.SelectedIndex
                    Case 0
                        GetInputGroup(Me).ScrollBarHorizontal = CType(0, C1.Win.C1Chart3D.AlignHorzEnum)
                    Case 1
                        GetInputGroup(Me).ScrollBarHorizontal = CType(1, C1.Win.C1Chart3D.AlignHorzEnum)
                    Case 2
                        GetInputGroup(Me).ScrollBarHorizontal = CType(2, C1.Win.C1Chart3D.AlignHorzEnum)
                    Case 3
                        GetInputGroup(Me).ScrollBarHorizontal = CType(3, C1.Win.C1Chart3D.AlignHorzEnum)
                    Case 4
                        GetInputGroup(Me).ScrollBarHorizontal = CType(4, C1.Win.C1Chart3D.AlignHorzEnum)
                End Select
            End If

        End Sub

        ''' <summary>
        ''' Follows the same pattern for vertical alignment: positions 0 to 2 become AlignVertEnum
        ''' values 0 to 2, and later positions are ignored.
        ''' </summary>
        Private Sub OnComboVertical(ByVal sender As Object, ByVal e As EventArgs)
            If mvarFirstPass Then Exit Sub
            If GetInputGroup(Me) Is Nothing Then Exit Sub

            If Me.CboVertical.SelectedIndex >= 0 Then
                Select Case Me.CboVertical.SelectedIndex
                    Case 0
                        GetInputGroup(Me).ScrollBarVertical = CType(0, C1.Win.C1Chart3D.AlignVertEnum)
                    Case 1
                        GetInputGroup(Me).ScrollBarVertical = CType(1, C1.Win.C1Chart3D.AlignVertEnum)
                    Case 2
                        GetInputGroup(Me).ScrollBarVertical = CType(2, C1.Win.C1Chart3D.AlignVertEnum)
                End Select
            End If

        End Sub

        ''' <summary>
        ''' Positions 0 to 3 of the rotation list become RotationEnum values 0 to 3 on
        ''' readingOrientation. The list must follow the enum's order for the shown text to match
        ''' the value that is set.
        ''' </summary>
        Private Sub OnComboRotation(ByVal sender As Object, ByVal e As EventArgs)
            If mvarFirstPass Then Exit Sub
            If GetInputGroup(Me) Is Nothing Then Exit Sub

            If Me.CboRotation.SelectedIndex >= 0 Then
                Select Case Me.CboRotation.SelectedIndex
                    Case 0
                        GetInputGroup(Me).readingOrientation = CType(0, C1.Win.C1Chart3D.RotationEnum)
                    Case 1
                        GetInputGroup(Me).readingOrientation = CType(1, C1.Win.C1Chart3D.RotationEnum)
                    Case 2
                        GetInputGroup(Me).readingOrientation = CType(2, C1.Win.C1Chart3D.RotationEnum)
                    Case 3
                        GetInputGroup(Me).readingOrientation = CType(3, C1.Win.C1Chart3D.RotationEnum)
                End Select
            End If

        End Sub

        ''' <summary>
        ''' The border style goes to the frame style that GetFrameStyle returns for the input group.
        ''' Positions 0 to 11 become BorderStyleEnum values 0 to 11, so position 7 sets value 7. A
        ''' negative SelectedIndex skips the whole Select.
        ''' </summary>
        Private Sub OnComboBorderStyle(ByVal MySender As Object, ByVal e As EventArgs)
            If mvarFirstPass Then Exit Sub
            If GetInputGroup(Me) Is Nothing Then Exit Sub

            If Me.CboBorderStyle.SelectedIndex >= 0 Then
                Select Case Me.CboBorderStyle.SelectedIndex
                    Case 0
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(0, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 1
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(1, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 2
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(2, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 3
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(3, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 4
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(4, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 5
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(5, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 6
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(6, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 7
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(7, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 8
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(8, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 9
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(9, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 10
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(10, C1.Win.C1Chart3D.BorderStyleEnum)
                    Case 11
                        GetFrameStyle(GetInputGroup(Me)).Style = CType(11, C1.Win.C1Chart3D.BorderStyleEnum)
                End Select
            End If

        End Sub

End Class
