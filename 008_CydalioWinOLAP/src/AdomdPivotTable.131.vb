' Paints proportional horizontal data bars inside pivot grid cells during owner drawing. Each
' bar's width scales the cell's numeric value against a maximum held by a PivotDataBar descriptor.
' The descriptor is stored as user data in a header cell. DataBarAxis chooses whether that header
' is in row 0 for the current column or in column 0 for the current row. In Series mode the
' maximum comes from a DataBar picked by the column or row index; in Set mode one maximum covers
' all values of the descriptor.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns without drawing unless the header cell holds a PivotDataBar descriptor. Each bar is
    ''' painted twice: first a rectangle in BorderColor, then the same rectangle shrunk by one pixel
    ''' per side in Color, so a one-pixel border frames the fill.
    ''' </summary>
    Private Sub OnDrawDatabars(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        Dim myHeaderDataBar As PivotDataBar
        Dim myHeaderCell As Object
        Dim myHeaderValue As DataBar
        Dim myMax As Double
        Dim myProperty As Object
        Dim myRect As System.Drawing.Rectangle
        Dim myPropertyMax As Double
        Dim myPropertyValue As Object
        Dim myPropertyRect As System.Drawing.Rectangle
        Dim myPropertyMember As PivotDataBar
        Dim myPropertyCell As Object
        Dim myPropertyValueDataBar As DataBar
        Dim myDataMax As Double
        Dim myDataValue As Object
        Dim myDataRect As System.Drawing.Rectangle
        Dim myDataTotalMax As Double
        Dim myDataCell As Object
        Dim myDataCellRect As System.Drawing.Rectangle
        ' Values -2, -1 and 0 read the descriptor from the column header row. Value 1 reads it
        ' from the row header column. Any other value draws nothing.
        Select Case DataBarAxis
            Case -2, -1, 0
                myHeaderCell = GetUserData(0, e.Col)
                If (myHeaderCell Is Nothing) Then
                    Return
                End If
                ' The check compares exact types, so an object of a class derived from
                ' PivotDataBar is also skipped.
                If (myHeaderCell.GetType() IsNot GetType(PivotDataBar)) Then
                    Return
                End If
                myHeaderDataBar = CType(myHeaderCell, PivotDataBar)
                If (myHeaderDataBar.DisplayType = IconSetAppliesEnum.ISA_Series) Then
                    ' In Series mode the DataBars collection is indexed by column number, so each
                    ' column can carry its own maximum.
                    myHeaderValue = CType(myHeaderDataBar.DataBars(e.Col), DataBar)
                    If (myHeaderValue IsNot Nothing) Then
                        myMax = myHeaderValue.Max
                        ' A zero maximum is skipped to avoid dividing by zero. Cells that are
                        ' Nothing or equal zero also get no bar. Non-empty cell values must
                        ' convert to Double for CDbl to succeed.
                        If (myMax <> 0) Then
                            myProperty = Item(e.Row, e.Col)
                            If (myProperty IsNot Nothing AndAlso CDbl(myProperty) <> 0) Then
                                myRect = e.Bounds
                                ' The width comes from the column's configured width, not from
                                ' e.Bounds. For example, width 100, value 25 and max 50 give
                                ' 100*25/50 = 50 pixels. Int truncates before CInt converts. The
                                ' -2 inflate that follows gives a 46-pixel border rectangle, and
                                ' the later -1 inflate gives a 44-pixel fill.
                                myRect.Width = CInt(Int(Cols(e.Col).Width * CDbl(myProperty) / myMax))
                                myRect.Inflate(-2, -2)
                                Using myBrush As New System.Drawing.SolidBrush(myHeaderDataBar.BorderColor)
                                    e.Graphics.FillRectangle(myBrush, myRect)
                                End Using
                                myRect.Inflate(-1, -1)
                                Using myBrush As New System.Drawing.SolidBrush(myHeaderDataBar.Color)
                                    e.Graphics.FillRectangle(myBrush, myRect)
                                End Using
                            End If
                        End If
                    End If
                ElseIf (myHeaderDataBar.DisplayType = IconSetAppliesEnum.ISA_Set) Then
                    ' In Set mode one maximum from DataBarValues applies to every cell tied to
                    ' this descriptor, so bars are comparable across the whole set.
                    myPropertyMax = myHeaderDataBar.DataBarValues.Max
                    If (myPropertyMax <> 0) Then
                        myPropertyValue = Item(e.Row, e.Col)
                        If (myPropertyValue IsNot Nothing AndAlso CDbl(myPropertyValue) <> 0) Then
                            myPropertyRect = e.Bounds
                            myPropertyRect.Width = CInt(Int(Cols(e.Col).Width * CDbl(myPropertyValue) / myPropertyMax))
                            myPropertyRect.Inflate(-2, -2)
                            Using myBrush As New System.Drawing.SolidBrush(myHeaderDataBar.BorderColor)
                                e.Graphics.FillRectangle(myBrush, myPropertyRect)
                            End Using
                            myPropertyRect.Inflate(-1, -1)
                            Using myBrush As New System.Drawing.SolidBrush(myHeaderDataBar.Color)
                                e.Graphics.FillRectangle(myBrush, myPropertyRect)
                            End Using
                        End If
                    End If
                End If
            Case 1
                ' For this axis the descriptor sits in column 0 of the row being drawn, so every
                ' cell in a row shares one bar style.
                myPropertyCell = GetUserData(e.Row, 0)
                If (myPropertyCell Is Nothing) Then
                    Return
                End If
                If (myPropertyCell.GetType() IsNot GetType(PivotDataBar)) Then
                    Return
                End If
                myPropertyMember = CType(myPropertyCell, PivotDataBar)
                If (myPropertyMember.DisplayType = IconSetAppliesEnum.ISA_Series) Then
                    ' Here DataBars is indexed by row number, mirroring the column lookup used for
                    ' the other axis.
                    myPropertyValueDataBar = CType(myPropertyMember.DataBars(e.Row), DataBar)
                    If (myPropertyValueDataBar IsNot Nothing) Then
                        myDataMax = myPropertyValueDataBar.Max
                        If (myDataMax <> 0) Then
                            myDataValue = Item(e.Row, e.Col)
                            If (myDataValue IsNot Nothing AndAlso CDbl(myDataValue) <> 0) Then
                                myDataRect = e.Bounds
                                ' The bar still grows horizontally from the cell's left edge,
                                ' scaled by the current column's width even though the maximum is
                                ' per row.
                                myDataRect.Width = CInt(Int(Cols(e.Col).Width * CDbl(myDataValue) / myDataMax))
                                myDataRect.Inflate(-2, -2)
                                Using myBrush As New System.Drawing.SolidBrush(myPropertyMember.BorderColor)
                                    e.Graphics.FillRectangle(myBrush, myDataRect)
                                End Using
                                myDataRect.Inflate(-1, -1)
                                Using myBrush As New System.Drawing.SolidBrush(myPropertyMember.Color)
                                    e.Graphics.FillRectangle(myBrush, myDataRect)
                                End Using
                            End If
                        End If
                    End If
                ElseIf (myPropertyMember.DisplayType = IconSetAppliesEnum.ISA_Set) Then
                    ' This branch works like the column-axis Set branch, but the descriptor comes
                    ' from the row header.
                    myDataTotalMax = myPropertyMember.DataBarValues.Max
                    If (myDataTotalMax <> 0) Then
                        myDataCell = Item(e.Row, e.Col)
                        If (myDataCell IsNot Nothing AndAlso CDbl(myDataCell) <> 0) Then
                            myDataCellRect = e.Bounds
                            myDataCellRect.Width = CInt(Int(Cols(e.Col).Width * CDbl(myDataCell) / myDataTotalMax))
                            myDataCellRect.Inflate(-2, -2)
                            Using myBrush As New System.Drawing.SolidBrush(myPropertyMember.BorderColor)
                                e.Graphics.FillRectangle(myBrush, myDataCellRect)
                            End Using
                            myDataCellRect.Inflate(-1, -1)
                            Using myBrush As New System.Drawing.SolidBrush(myPropertyMember.Color)
                                e.Graphics.FillRectangle(myBrush, myDataCellRect)
                            End Using
                        End If
                    End If
                End If
        End Select
    End Sub

    Private Sub OnParserMemberPropertyPopupMenu(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal myPivotMember As Cydalio.OlapParser.ParserMemberProperty, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
End Class
