' Renders the current OLAP cell set into the pivot grid in its simple layout. The grid is cleared
' first, two named header styles are created once and reused, axis 0 is laid out as columns and
' axis 1 as rows through the axis display helpers, and the header row directly above the first
' body row is labelled with hierarchy captions and icons. A single flag, set when calculated
' members or named sets are present, is worked out before layout and passed to both axis helpers.
' Formatting, sizing and the chart refresh run afterwards, in a fixed order.
Imports System.Drawing.Design

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D

Imports Cydalio.Analytics
Imports Cydalio.Win.Controls

Imports Cydalio.Common
Imports Cydalio.Solutions

Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Display Data Methods"

    ''' <summary>
    ''' Rebuilds the whole grid from mvarCellSet on every call. When there is no cell set, or it has
    ''' no axes, the method returns and leaves the grid cleared.
    ''' </summary>
    Protected NotOverridable Overrides Sub DisplayResultsSimple(Optional ByVal IsInternalQuery As Boolean = False)
        Dim mColStyle As C1.Win.C1FlexGrid.CellStyle
        Dim mRowStyle As C1.Win.C1FlexGrid.CellStyle

        Dim lHeaderRows As Integer, lHeaderCols As Integer
        Dim bHasCalculatedMembers As Boolean

        Dim lCol As Integer
        Dim lRow As Integer, lColumn As Integer

        Dim mRowMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mPivotRowMember As Cydalio.Olap.Data.PivotMember
        Dim mParentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim mChildHierarchy As Cydalio.Connectors.Olap.Hierarchy

        Dim mRowLabel As String, mColumnLabel As String

        Dim mCube As Cydalio.Connectors.Olap.Cube

        Try
            ' Clearing comes before the empty checks, so a missing or empty result leaves a blank
            ' grid rather than the previous one.
            GridCommon.ClearGrid(Me)

            If mvarCellSet Is Nothing Then Exit Sub

            If mvarCellSet.Axes.Count <= 0 Then Exit Sub

            ' Each style is looked up by name and created only on the first call, so later calls
            ' reuse the existing object. The two styles differ only in alignment: the row style
            ' centres its text and the column style left-aligns it.
            If Styles("FixedRowHeaderStyle") IsNot Nothing Then
                mRowStyle = Styles("FixedRowHeaderStyle")
            Else
                mRowStyle = Styles.Add("FixedRowHeaderStyle")
                mRowStyle.Font = New Font(Font, FontStyle.Regular)
                mRowStyle.BackColor = SystemColors.Control
                mRowStyle.ForeColor = SystemColors.ControlText
                mRowStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                mRowStyle.WordWrap = True
                mRowStyle.Border.Color = SystemColors.ControlDark
                mRowStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                mRowStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                mRowStyle.Border.Width = 1
            End If

            If Styles("FixedColumnHeaderStyle") IsNot Nothing Then
                mColStyle = Styles("FixedColumnHeaderStyle")
            Else
                mColStyle = Styles.Add("FixedColumnHeaderStyle")
                mColStyle.Font = New Font(Font, FontStyle.Regular)
                mColStyle.BackColor = SystemColors.Control
                mColStyle.ForeColor = SystemColors.ControlText
                mColStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                mColStyle.WordWrap = True
                mColStyle.Border.Color = SystemColors.ControlDark
                mColStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                mColStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                mColStyle.Border.Width = 1
            End If

            Dim mLevel As PivotLevel = Nothing

            ' The header sizes are read once here and then bound every loop below.
            lHeaderRows = HeaderRowCount
            lHeaderCols = HeaderColCount

            bHasCalculatedMembers = False

            ' NamedSet is tested only when no calculated member was found. The flag therefore ends
            ' up true if either kind is present and false if the list is empty.
            If PivotData.PivotWithMembers.Count > 0 Then
                bHasCalculatedMembers = PivotData.PivotWithMembers.ContainsType(PivotWithMemberType.CalculatedMember)

                If Not bHasCalculatedMembers Then
                    bHasCalculatedMembers = PivotData.PivotWithMembers.ContainsType(PivotWithMemberType.NamedSet)
                End If
            End If

            ' With a single axis, only the columns are filled, and the whole header-labelling
            ' block is skipped.
            If mvarCellSet.Axes.Count > 0 Then
                DisplayColumnAxisSimple(mvarCellSet.Axes(0), lHeaderCols, bHasCalculatedMembers)
            End If

            If mvarCellSet.Axes.Count > 1 Then
                DisplayRowAxisSimple(mvarCellSet.Axes(1), lHeaderRows, bHasCalculatedMembers)

                ' Labelling needs at least one header row and one header column. Otherwise there
                ' is no cell above the body to write into.
                If lHeaderCols > 0 AndAlso lHeaderRows > 0 Then

                    If RowAxis IsNot Nothing AndAlso lHeaderRows >= 1 AndAlso ColumnAxis IsNot Nothing Then

                        ' Each header column reads the user data in row lHeaderRows, the first row
                        ' below the headers, and writes a caption into row lHeaderRows - 1 just
                        ' above it. For example, with 2 header rows and 3 header columns, row 2
                        ' columns 0 to 2 are read and row 1 is labelled.
                        For lCol = 0 To lHeaderCols - 1

                            ' The type test uses GetType() Is, so it matches only the exact type
                            ' and not derived types. Cells holding anything else are left
                            ' unlabelled.
                            If GetUserData(lHeaderRows, lCol) IsNot Nothing AndAlso GetUserData(lHeaderRows, lCol).GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                mRowLabel = ""

                                mRowMember = CType(GetUserData(lHeaderRows, lCol), Microsoft.AnalysisServices.AdomdClient.Member)
                                mCube = CType(Cube, Cydalio.Connectors.Olap.Cube)
                                ' The owning hierarchy is resolved against the cube. If none is
                                ' found, the caption stays blank but the cell still gets the
                                ' header style.
                                mParentHierarchy = AdomdHelper.GetParentHeirarchy(mCube, mRowMember)

                                If mParentHierarchy IsNot Nothing Then
                                    mRowLabel = mParentHierarchy.Caption
                                    ' The header cell's user data is replaced by the hierarchy
                                    ' object itself, so the cell carries the hierarchy rather than
                                    ' just its caption text.
                                    SetUserData(lHeaderRows - 1, lCol, mParentHierarchy)
                                End If

                                SetCellStyle(lHeaderRows - 1, lCol, mRowStyle)
                                SetData(HeaderRowCount - 1, lCol, " " & mRowLabel & " ")

                                ' Select Case True takes the first test that holds. The Nothing
                                ' case does nothing, so a missing hierarchy gets no image and the
                                ' later property tests never run on a null. A hierarchy that is
                                ' both a measure and a time hierarchy gets the measure image.
                                Select Case True
                                    Case mParentHierarchy Is Nothing
                                    Case mParentHierarchy.IsMeasureHierarchy
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(56))
                                    Case mParentHierarchy.IsTimeHierarchy
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(46))
                                    Case mParentHierarchy.IsParentChildHierarchy
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(55))
                                    Case Else
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(57))
                                End Select

                            ElseIf GetUserData(lHeaderRows, lCol) IsNot Nothing AndAlso GetUserData(lHeaderRows, lCol).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                mColumnLabel = ""

                                mPivotRowMember = CType(GetUserData(lHeaderRows, lCol), Cydalio.Olap.Data.PivotMember)
                                ' A pivot member reaches its hierarchy through its level rather
                                ' than through the cube helper used for ADOMD members.
                                mChildHierarchy = CType(mPivotRowMember.Level.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)

                                If mChildHierarchy IsNot Nothing Then
                                    mColumnLabel = mChildHierarchy.Caption
                                    SetUserData(lHeaderRows - 1, lCol, mChildHierarchy)
                                End If

                                SetCellStyle(lHeaderRows - 1, lCol, mRowStyle)
                                SetData(HeaderRowCount - 1, lCol, " " & mColumnLabel & " ")

                                Select Case True
                                    Case mChildHierarchy Is Nothing
                                    Case mChildHierarchy.IsMeasureHierarchy
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(56))
                                    Case mChildHierarchy.IsTimeHierarchy
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(46))
                                    Case mChildHierarchy.IsParentChildHierarchy
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(55))
                                    Case Else
                                        SetCellImage(HeaderRowCount - 1, lCol, ImageList.Images(57))
                                End Select

                            End If

                        Next

                        ' Header rows above the labelled row get the row style but no text. For
                        ' example, with 3 header rows, rows 0 and 1 are styled and row 2 holds the
                        ' captions.
                        If lHeaderRows > 1 Then
                            For lRow = 0 To lHeaderRows - 2
                                For lColumn = 0 To lHeaderCols - 1
                                    SetCellStyle(lRow, lColumn, mRowStyle)
                                Next
                            Next
                        End If

                    End If

                End If
            End If

            ' These formatting, sizing and chart steps run whenever the cell set has at least one
            ' axis, including the column-only case.
            FormatDataCells()
            ApplyCellFormats()
            SetGridRowHeights()
            SetTopAreaSize()
            SetGridColWidths()
            RefreshChart()

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
