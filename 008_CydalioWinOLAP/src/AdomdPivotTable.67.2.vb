' Filters the grid's selection for the pivot table by sorting each selected cell on its style
' name, and returns the base selection unless it mixes data cells with other cells. Eight style
' names count as data: SegmentStyle, Exception, Data, [Measures], DataStyle, DataStyleParentRow,
' DataStyleParentColumn and DataSumStyle.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Schema Loading"


#End Region

#Region "Drill Down"

   
#End Region

#Region "Key Control"


    Public Overrides ReadOnly Property Selection() As C1.Win.C1FlexGrid.CellRange
        Get
            ' Number of selected cells whose style name is one of the eight data names.
            Dim myCells As Integer
            ' Despite its name, this counts cells, not rows: each styled cell whose name is not a
            ' data name adds one.
            Dim myRows As Integer
            Dim myCellRange As CellRange
            Dim r As Integer
            Dim c As Integer
            Dim myStyle As CellStyle
            Dim myStyleName As String

            myCellRange = MyBase.Selection
            myRows = 0
            myCells = 0
            ' A single cell or an invalid selection is returned unchanged. Cells with no style are
            ' counted in neither total.
            If myCellRange.IsValid AndAlso Not myCellRange.IsSingleCell Then
                For r = myCellRange.r1 To myCellRange.r2
                    For c = myCellRange.c1 To myCellRange.c2
                        myStyle = CType(GetCellStyle(r, c), CellStyle)
                        If myStyle IsNot Nothing Then
                            ' String.Equals compares ordinally, so a name matches only with exact
                            ' case.
                            If String.Equals(myStyle.Name, "SegmentStyle") Then
                                myCells = myCells + 1
                            ElseIf String.Equals(myStyle.Name, "Exception") Then
                                myCells = myCells + 1
                            ElseIf String.Equals(myStyle.Name, "Data") Then
                                myCells = myCells + 1
                            ElseIf String.Equals(myStyle.Name, "[Measures]") Then
                                myCells = myCells + 1
                            Else
                                myStyleName = myStyle.Name
                                ' This Select Case adds four more data names; any other style name
                                ' falls to Case Else and counts as a non-data cell.
                                Select Case myStyleName
                                    Case "DataStyle"
                                        myCells = myCells + 1
                                    Case "DataStyleParentRow"
                                        myCells = myCells + 1
                                    Case "DataStyleParentColumn"
                                        myCells = myCells + 1
                                    Case "DataSumStyle"
                                        myCells = myCells + 1
                                    Case Else
                                        myRows = myRows + 1
                                End Select
                            End If
                        End If
                    Next
                Next
            End If
            ' A selection that mixes data-styled cells with other cells returns an empty range
            ' instead of the base selection.
            If myCells > 0 AndAlso myRows > 0 Then
                ' Example: a header cell with any other style name plus one DataStyle cell gives
                ' myCells = 1 and myRows = 1, so this branch is taken.
                Return Me.GetCellRange(-1, -1)
            End If
            ' This is reached when every styled cell is a data cell, or when every styled cell is
            ' some other kind.
            Return myCellRange
        End Get
    End Property

#End Region

#Region "Input Keypad"
#End Region

End Class
