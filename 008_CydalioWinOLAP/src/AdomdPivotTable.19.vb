' Walks the ADOMD cell set held by the pivot table and reads its attribute and measure cells in a
' fixed row and column order. It first scans the A-attribute and V-attribute cell sets once each
' and writes every probed cell's value to the debug output. It then calls DisplayCaptions. After
' that, nested loops over A-attribute properties, V-attributes, VC-attributes and measures pick
' out each value cell. Every bound comes from the lengths of the cell set and attribute cell sets,
' so these must be filled before the call.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap

''' <summary>
''' A PivotTable class that uses ADOMD to communicate with an OLAP server.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region "5. Display Method"
    Private Sub DisplayCellValuesByServerFormatting()

        Dim mvarAAttributeCells As Object
        Dim mvarVAttributeCells As Object

        mvarAAttributeCells = Me.mvarCellSet.Axes(0).Positions
        mvarVAttributeCells = Me.mvarCellSet.Axes(1).Positions

        Dim r As Integer
        Dim c As Integer
        Dim mvarValueCell As Cell


        Dim mvarMeasure As PivotMeasure
        Dim mvari As Integer
        Dim mvarMeasureCount As Integer

        Dim mvarValue As String
        Dim oCellStyle As C1.Win.C1FlexGrid.CellStyle


        Dim aCol As Integer
        Dim mvarCube As Microsoft.AnalysisServices.AdomdClient.CubeDef

        Dim mvarCaptionCell As Cell
        Dim aRow As Integer
        Dim mvarACAttributeCount As Integer
        Dim mvarVCAttributeCount As Integer
        Dim mvarAAttr As Integer
        Dim mvarVAttr As Integer

        Dim mvarTempCell As Cell
        Dim mvarAAxis As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim mvarJ As Integer
        Dim mvarAMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim mvarRowIndex As Integer '// 2, 4, 6...
        Dim mvarColumnIndex As Integer
        Dim mvarTempColumnIndex As Integer
        Dim mvarACAttributeCells As Object
        Dim mvarVI As Integer
        Dim mvarVCI As Integer
        Dim mvarAI As Integer
        Dim mvarACI As Integer
        Dim mvarAttr As Integer

        Dim mvarKPI As KPI
        Dim mvarKPIValueIndex As Integer

        Dim mvarStatusIndex As Integer
        Dim mvarTrendIndex As Integer

        Dim mvarApplyStyle As Boolean


        '// Determine the AAxis column 
        mvarACAttributeCount = Me.AliasAttributeCellSet.Length - 1
        mvarVCAttributeCount = Me.mvarVAttributeCellSet.Length - 1
        mvarMeasureCount = Me.mvarMeasures.Count

        mvarAAxis = Me.mvarCellSet.Axes(0)

        mvarAMeasure = Me.mvarMeasures(0)
        mvarAAttr = 0
        mvarVAttr = 0

    CELL_WRITE:

        '// Looking for the cell(s) that may contain the measure
        '// values against the A-Attributes
        For r = 0 To Me.mvarAAttributeCellSet.Length - 1
            ' The probed cell is in row r, at column mvarVAttributeCellSet.Length, which is the
            ' first column past the V-attribute cells.
            mvarTempCell = CType(Me.CellSet.Cells(r, mvarVAttributeCellSet.Length), Cell)

            ' The first measure's orientation sets the layout: a column-oriented measure offsets
            ' the row by c, and any other offsets the column by c plus the current column index.
            If mvarAMeasure.DataOrientation = DataOrientations.Column Then
                mvarValueCell = Me.mvarCellSet.Cells(r + c, 0)
            Else
                mvarValueCell = Me.mvarCellSet.Cells(r, c + mvarColumnIndex)
            End If
            System.Diagnostics.Debug.WriteLine(mvarAAttr & ": " & mvarTempCell.Value.ToString)
        Next

        '// Looking for the cell(s) that may contain the measure
        '// values against the V-Attributes
        For c = 0 To Me.mvarVAttributeCellSet.Length - 1
            ' Mirrors the first scan: row mvarAAttributeCellSet.Length is the first row below the
            ' A-attribute cells.
            mvarTempCell = CType(Me.CellSet.Cells(mvarAAttributeCellSet.Length, c), Cell)
            System.Diagnostics.Debug.WriteLine(mvarVAttr & ": " & mvarTempCell.Value.ToString)
        Next

        ' Captions are drawn before the value pass starts.
        DisplayCaptions()

        '// Write the data into each cell
        Dim mvarIndex As Integer
        mvarIndex = 0
        mvarRowIndex = 0
        mvarACI = 0

        For mvarAI = 0 To PropertyCount() - 1
            '// A-Attribute Properties
            mvarColumnIndex = 0
            ' Column 0 is skipped, so each row is read from column 1.
            mvarColumnIndex = mvarColumnIndex + 1

            ' Both loop bounds are inclusive, so each loop runs count plus one times. For example,
            ' with mvarVAttributeCount 1, mvarVCAttributeCount 0 and two measures, the first row
            ' reads columns 1 to 4 and mvarIndex ends at 6. That is because each V block adds one
            ' more step for its separator, while the column index does not move.
            For mvarVI = 0 To Me.mvarVAttributeCount      '// V-Attributes
                For mvarVCI = 0 To Me.mvarVCAttributeCount
                    For mvarJ = 0 To Me.Measures.Count - 1
                        If (Me.AttributeDataOrientation = 1) Then
                            ' Both orientations read the same row and column pair.
                            mvarValueCell = CType(Me.CellSet.Cells(mvarRowIndex, mvarColumnIndex), Cell)
                        Else
                            mvarValueCell = CType(Me.CellSet.Cells(mvarRowIndex, mvarColumnIndex), Cell)
                        End If

                        mvarIndex = mvarIndex + 1
                        ' The column moves once per measure, so each measure of one VC-attribute
                        ' reads its own column.
                        mvarColumnIndex = mvarColumnIndex + 1
                    Next
                Next
                '// An empty column to break the V-Attribute block
                mvarIndex = mvarIndex + 1
                mvarVAttr = mvarVAttr + 1
                '// Next V-Attribute
            Next

            mvarAAttr = mvarAAttr + 1
            ' Each A-attribute property takes one row, and mvarIndex keeps counting across rows
            ' without being reset.
            mvarRowIndex = mvarRowIndex + 1

        Next

        Return
    End Sub
#End Region


End Class
