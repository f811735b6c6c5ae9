' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Grid
Imports Cydalio.Solutions
Imports System.Drawing

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.10.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        ''' <summary>
        ''' Draw a segmentation node percentage.
        ''' </summary>
        ''' <param name="MySANode">The segmentation node to draw.</param>
        ''' <param name="MyNodeBound">The bounding rectangle for a segmentation node.</param>
        ''' <param name="e">The collection of paint event arguments.</param>
        ''' <remarks>
        ''' The PaintEventArgs parameter e represents the collection of paint event arguments.
        ''' In many cases, this object is saved in a variable for use on sub procedures.
        ''' </remarks>
        Protected Overridable Sub DrawSegmentationNodePercentage(ByVal MySANode As SegmentationNode, _
                                                                 ByVal MyNodeBound As Rectangle, _
                                                                 ByVal e As System.Windows.Forms.PaintEventArgs)

            Dim MyFont As Font
            Dim myForeColor As Color
            Dim mySolidBrush As SolidBrush
            Dim textBounds As RectangleF

            Dim myTop As Integer

            ' This checks Value, not the percentage, so a node without value text also gets no
            ' percentage.
            If Len(MySANode.Value) = 0 Then Exit Sub

            If MySANode.GetBounds().Width = 0 _
                Or MySANode.GetBounds().Height = 0 Then
                Exit Sub
            End If

            myForeColor = GetSAColor(Me, MySANode)

            MyFont = CType(MySANode.Font, Font)

            Select Case CInt(mvarSANodeSize)

                Case SANodeSizeEnum.Large
                    MyFont = New Font(CType(MySANode.Font, Font).FontFamily, 10, _
                                     (CType(MySANode.Font, Font)).Style, GraphicsUnit.Point)

                Case SANodeSizeEnum.Small
                    MyFont = New Font(CType(MySANode.Font, Font).FontFamily, 8, _
                                     (CType(CType(MySANode.Font, Font), Font)).Style, GraphicsUnit.Point)

                Case SANodeSizeEnum.Medium
                    MyFont = New Font(CType(MySANode.Font, Font).FontFamily, 9, _
                                     (CType(CType(MySANode.Font, Font), Font)).Style, GraphicsUnit.Point)
            End Select

            mySolidBrush = New SolidBrush(myForeColor)

            Try

                Dim format As New StringFormat

                format.FormatFlags = StringFormatFlags.NoClip Or StringFormatFlags.NoWrap
                format.Trimming = StringTrimming.EllipsisCharacter

                format.LineAlignment = StringAlignment.Center
                format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.None

                myTop = MySANode.GetBounds.Y + (CInt((MySANode.GetBounds.Height / 2)) - CInt(mvarTextHeight / 2))

                textBounds = New RectangleF(MySANode.GetBounds.X, myTop, MySANode.GetBounds.Width, MySANode.GetBounds.Height)

                e.Graphics.DrawString(MySANode.GetApex.GetPercentage(), MyFont, mySolidBrush, textBounds, format)

            Finally
                If Not mySolidBrush Is Nothing Then mySolidBrush.Dispose()
            End Try
        End Sub

End Class
End Namespace
