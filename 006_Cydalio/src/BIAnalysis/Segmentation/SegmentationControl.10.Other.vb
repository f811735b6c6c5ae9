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

' Moved out of SegmentationControl.10.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).
        ''' <summary>
        ''' Draw a segmentation node value.
        ''' </summary>
        ''' <param name="MySANode">The segmentation node to draw.</param>
        ''' <param name="MyNodeBound">The bounding rectangle for a segmentation node.</param>
        ''' <param name="e">The collection of paint event arguments.</param>
        ''' <remarks>
        ''' The PaintEventArgs parameter e represents the collection of paint event arguments.
        ''' In many cases, this object is saved in a variable for use on sub procedures.
        ''' </remarks>
        Protected Overridable Sub DrawSegmentationNodeValue(ByVal MySANode As SegmentationNode, _
                                                            ByVal MyNodeBound As Rectangle, _
                                                            ByVal e As System.Windows.Forms.PaintEventArgs)

            Dim MyFont As Font
            Dim myForeColor As Color
            Dim mySolidBrush As SolidBrush
            Dim textBounds As RectangleF

            Dim myTop As Integer

            ' Len returns 0 for both Nothing and an empty string, so either one skips drawing.
            If Len(MySANode.Value) = 0 Then Exit Sub

            If MySANode.GetBounds().Width = 0 _
                Or MySANode.GetBounds().Height = 0 Then
                Exit Sub
            End If

            myForeColor = GetSAColor(Me, MySANode)

            ' This font stays in use only when the node size matches none of the cases below.
            MyFont = CType(MySANode.Font, Font)

            ' Sizes are 10, 8 and 9 points for Large, Small and Medium. Family and style always
            ' come from the node's font.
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

                ' NoWrap keeps the value on one line. NoClip lets the glyphs extend past the
                ' rectangle.
                format.FormatFlags = StringFormatFlags.NoClip Or StringFormatFlags.NoWrap
                format.Trimming = StringTrimming.EllipsisCharacter

                ' Only vertical alignment is set. Horizontally the text uses the default near
                ' alignment and starts at the node's left edge.
                format.LineAlignment = StringAlignment.Center
                ' With no hotkey prefix, an ampersand in the value is drawn literally rather than
                ' underlining the next character.
                format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.None

                ' The text rectangle starts at the node's vertical midpoint less half of
                ' mvarTextHeight. For example, Y=100, Height=40 and mvarTextHeight=14 give 100 +
                ' 20 - 7 = 113. CInt rounds halves to even, so 7.5 becomes 8 and 6.5 becomes 6.
                myTop = MySANode.GetBounds.Y + (CInt((MySANode.GetBounds.Height / 2)) - CInt(mvarTextHeight / 2))

                textBounds = New RectangleF(MySANode.GetBounds.X, myTop, MySANode.GetBounds.Width, MySANode.GetBounds.Height)

                e.Graphics.DrawString(MySANode.Value, MyFont, mySolidBrush, textBounds, format)

            Finally
                ' The brush is released even when DrawString throws.
                If Not mySolidBrush Is Nothing Then mySolidBrush.Dispose()
            End Try
        End Sub

' Moved out of SegmentationControl.10.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).
        ''' <summary>
        ''' Draw the lines between segmentation nodes.
        ''' </summary>
        ''' <param name="MyParentNode">The parent segmentation node.</param>
        ''' <param name="MyDestinationNode">The destination segmentation node.</param>
        ''' <param name="e">The collection of paint event arguments.</param>
        ''' <remarks>
        ''' The PaintEventArgs parameter e represents the collection of paint event arguments.
        ''' In many cases, this object is saved in a variable for use on sub procedures.
        ''' </remarks>
        Protected Overridable Sub DrawSegmentationNodeLines(ByRef MyParentNode As SegmentationNode, _
                                                            ByRef MyDestinationNode As SegmentationNode, _
                                                            ByVal e As System.Windows.Forms.PaintEventArgs)

            Dim x1 As Integer
            Dim y1 As Integer

            Dim x2 As Integer
            Dim y2 As Integer

            Dim myLineCount As Integer

            Dim myPen As Pen

            ' A missing parent or destination draws nothing.
            If MyParentNode Is Nothing _
                OrElse MyDestinationNode Is Nothing Then
                Exit Sub
            End If

            ' The line starts at the parent's horizontal centre. For example, Left 40 and Right
            ' 160 give 60 + 40 = 100. It starts two pixels below the parent's bottom edge.
            x1 = CInt((MyParentNode.GetBounds().Right - MyParentNode.GetBounds().Left) / 2) + MyParentNode.GetBounds().Left

            y1 = MyParentNode.GetBounds().Bottom + 2

            myLineCount = 0

            ' The count stays 0 for any other node size, so the loop draws nothing.
            Select Case CInt(mvarSANodeSize)

                Case SANodeSizeEnum.Large
                    myLineCount = 100
                Case SANodeSizeEnum.Small
                    myLineCount = 60
                Case SANodeSizeEnum.Medium
                    myLineCount = 80
            End Select

            ' The lines take the destination node's colour and a 2-pixel width.
            myPen = New Pen(GetSAColor(Me, MyDestinationNode), 2)

            Try

                ' With Large, 100 end points run from Left to Left+198 along a row two pixels
                ' above the destination. Each is 2 pixels from the next, the same as the pen
                ' width, so neighbouring lines touch.
                For i As Integer = 0 To myLineCount - 1

                    x2 = MyDestinationNode.GetBounds().Left + i * 2
                    y2 = MyDestinationNode.GetBounds().Top - 2

                    e.Graphics.DrawLine(myPen, x1, y1, x2, y2)

                Next

            Finally
                If Not myPen Is Nothing Then myPen.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Draw the lines between a parent node and a destination level.
        ''' </summary>
        ''' <param name="MyParentNode">The parent segmentation node.</param>
        ''' <param name="MyDestinationLevel">The destination segmentation level.</param>
        ''' <param name="e">The collection of paint event arguments.</param>
        ''' <remarks>
        ''' The PaintEventArgs parameter e represents the collection of paint event arguments.
        ''' In many cases, this object is saved in a variable for use on sub procedures.
        ''' </remarks>
        Protected Overridable Sub DrawSegmentationNodeLines(ByRef MyParentNode As SegmentationNode, _
                                                            ByRef MyDestinationLevel As SegmentationLevel, _
                                                            ByVal e As System.Windows.Forms.PaintEventArgs)

            Dim x1 As Integer
            Dim y1 As Integer

            Dim x2 As Integer
            Dim y2 As Integer

            ' Nothing is drawn without a level, a node collection with at least one node, and a
            ' parent.
            If MyDestinationLevel Is Nothing _
                OrElse MyDestinationLevel.Nodes Is Nothing _
                OrElse MyDestinationLevel.Nodes.Count <= 0 _
                OrElse MyParentNode Is Nothing Then

                Exit Sub

            End If

            x1 = CInt((MyParentNode.GetBounds().Right - MyParentNode.GetBounds().Left) / 2) + MyParentNode.GetBounds().Left

            y1 = MyParentNode.GetBounds().Bottom + 2

            ' Every node of the level gets connectors from the same parent start point, each in
            ' that node's colour.
            For Each MyDestinationNode As SegmentationNode In MyDestinationLevel.Nodes

                Dim myLineCount As Integer = 0

                ' A new pen with the default width of 1 is made for each destination node. It is
                ' released in Finally before the next node.
                Dim myPen As New Pen(GetSAColor(Me, MyDestinationNode))

                Try

                    Select Case CInt(mvarSANodeSize)

                        Case SANodeSizeEnum.Large
                            myLineCount = 100
                        Case SANodeSizeEnum.Small
                            myLineCount = 60
                        Case SANodeSizeEnum.Medium
                            myLineCount = 80
                    End Select

                    For index As Integer = 0 To myLineCount - 1

                        ' The end point lies two pixels right of the destination's left edge, on
                        ' its top edge.
                        x2 = MyDestinationNode.GetBounds().Left + 2
                        y2 = MyDestinationNode.GetBounds().Top

                        e.Graphics.DrawLine(myPen, x1, y1, x2, y2)
                    Next

                Finally
                    If Not myPen Is Nothing Then myPen.Dispose()
                End Try

            Next MyDestinationNode

        End Sub

End Class
End Namespace
