' Turns a style request into a C1FlexGrid CellStyle for the pivot grid, using the grid's own
' Styles collection or its GetAddedStyle helper. The request can be a PivotTableStyles value, a
' PivotMeasure or a style name string, and each is handled differently. Enum values for header,
' data and segment cells map straight to fixed style names. Enum values for summary, rank and
' trend cells go to GetAddedStyle with the same value. Measures and strings look up a style by
' name and fall back to "DataStyle". Nothing, or any other type, gives Nothing.
Option Strict Off
Option Explicit On
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data


Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Solutions.IQueryHistory, Cydalio.Olap.Data.IPivotProperty, ISparklineInfo, Cydalio.Solutions.IQuery, Cydalio.Olap.Data.IPivotStyle, Cydalio.Common.IColorSchema, Cydalio.Olap.Data.IOlapInfo, INewWindow, Cydalio.Common.ILicense, Cydalio.Common.ISuperToolTip, IPivotTableStyle, Cydalio.Common.ILocalization

#Region " Querying "


    ''' <summary>
    ''' Takes Object so one entry point can serve enum, measure and name requests. Each branch sets
    ''' objstyle and jumps to Exithere, so only one lookup runs per call. For example, passing
    ''' PivotTableStyles.Style_SegmentC returns Me.Styles("SegmentStyleC"). Passing the string
    ''' "Totals" returns the style of that name if the lookup yields one, and "DataStyle" if it does
    ''' not. Passing an Integer returns Nothing, because the type checks below never match it.
    ''' </summary>
    Public Function GetSelectedStyle(ByVal MyStyle As Object) As C1.Win.C1FlexGrid.CellStyle Implements IPivotTableStyle.GetSelectedStyle

        Dim objstyle As C1.Win.C1FlexGrid.CellStyle
        Dim strParentStyle As String
        Dim objDefaultStyle As C1.Win.C1FlexGrid.CellStyle
        Dim strStyle As String
        Dim objParentStyle As C1.Win.C1FlexGrid.CellStyle
        Dim blnIsMeasureStyle As Boolean

        Dim intSelectedIndex As Integer

        ' Starts as Nothing so every path that sets no style returns Nothing. This includes an
        ' enum value that no Case below handles.
        objstyle = Nothing

        ' A Nothing request returns at once, before MyStyle.GetType is called, since that call
        ' needs an instance.
        If MyStyle Is Nothing Then
            objstyle = Nothing
            GoTo Exithere
        End If

        ' Compares the exact runtime type of the boxed value. Only a real PivotTableStyles value
        ' enters the Select. A plain Integer with the same number skips it and ends in the final
        ' Else.
        If MyStyle.GetType Is GetType(PivotTableStyles) Then

            ' Unboxes the enum to its underlying number so it can be matched against the enum
            ' constants in the Select Case.
            intSelectedIndex = CInt(MyStyle)

            Select Case intSelectedIndex

                ' Style_FixedColumnHeader and Style_FixedColumn, further down, both resolve to the
                ' same "FixedColumnHeaderStyle" entry. Changing that one style therefore affects
                ' both kinds of request.
                Case PivotTableStyles.Style_FixedColumnHeader
                    objstyle = Me.Styles("FixedColumnHeaderStyle")
                    GoTo Exithere

                ' The "Parent" variants are kept as styles separate from the plain header styles,
                ' so parent headers can be formatted apart from the others.
                Case PivotTableStyles.Style_FixedColumnHeaderParent
                    objstyle = Me.Styles("FixedColumnHeaderStyleParent")
                    GoTo Exithere

                ' Row headers use "FixedRowHeaderStyle", which has no matching column form without
                ' "Header" in the enum name.
                Case PivotTableStyles.Style_FixedRow
                    objstyle = Me.Styles("FixedRowHeaderStyle")
                    GoTo Exithere

                Case PivotTableStyles.Style_FixedRowParent
                    objstyle = Me.Styles("FixedRowHeaderStyleParent")
                    GoTo Exithere

                Case PivotTableStyles.Style_FixedColumn
                    objstyle = Me.Styles("FixedColumnHeaderStyle")
                    GoTo Exithere

                ' Ordinary data cells and their parent row and parent column variants each use
                ' their own named style. They must exist in Styles under exactly these names.
                Case PivotTableStyles.Style_Data
                    objstyle = Me.Styles("DataStyle")
                    GoTo Exithere

                Case PivotTableStyles.Style_DataParentRow
                    objstyle = Me.Styles("DataStyleParentRow")
                    GoTo Exithere

                Case PivotTableStyles.Style_DataParentColumn
                    objstyle = Me.Styles("DataStyleParentColumn")
                    GoTo Exithere

                ' Segment styles A through J are named lookups in a fixed pattern: Style_SegmentX
                ' maps to "SegmentStyleX". A new segment letter needs both a Case here and a style
                ' registered under the matching name.
                Case PivotTableStyles.Style_SegmentA
                    objstyle = Me.Styles("SegmentStyleA")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentB
                    objstyle = Me.Styles("SegmentStyleB")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentC
                    objstyle = Me.Styles("SegmentStyleC")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentD
                    objstyle = Me.Styles("SegmentStyleD")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentE
                    objstyle = Me.Styles("SegmentStyleE")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentF
                    objstyle = Me.Styles("SegmentStyleF")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentG
                    objstyle = Me.Styles("SegmentStyleG")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentH
                    objstyle = Me.Styles("SegmentStyleH")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentI
                    objstyle = Me.Styles("SegmentStyleI")
                    GoTo Exithere

                Case PivotTableStyles.Style_SegmentJ
                    objstyle = Me.Styles("SegmentStyleJ")
                    GoTo Exithere

                ' From here on the enum values are not looked up by name. Each is passed unchanged
                ' to GetAddedStyle, so the style for that summary, rank or trend cell comes from
                ' that method rather than from a fixed name.
                Case PivotTableStyles.Style_SumsLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SumsLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_SumsRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SumsRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_SumsBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SumsBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_SumsTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SumsTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_AverageLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_AverageLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_AverageRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_AverageRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_AverageBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_AverageBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_AverageTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_AverageTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSetLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSetLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSetRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSetRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSetBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSetBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSetTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSetTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSeriesLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSeriesLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSeriesRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSeriesRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSeriesBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSeriesBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_PercentInSeriesTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_PercentInSeriesTop)
                    GoTo Exithere

                ' The Max, Min, Rank, Difference, STDDev, Occurences and SparkLines groups each
                ' cover all four sides: Right, Left, Top and Bottom. Each side is a separate enum
                ' value handed to GetAddedStyle on its own.
                Case PivotTableStyles.Style_MaxRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MaxRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_MaxLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MaxLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_MaxTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MaxTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_MaxBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MaxBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_MinRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MinRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_MinLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MinLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_MinTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MinTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_MinBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_MinBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_DifferenceRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DifferenceRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_DifferenceLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DifferenceLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_DifferenceTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DifferenceTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_DifferenceBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DifferenceBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_STDDevRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_STDDevRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_STDDevLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_STDDevLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_STDDevTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_STDDevTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_STDDevBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_STDDevBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_OccurencesRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_OccurencesRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_OccurencesLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_OccurencesLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_OccurencesTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_OccurencesTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_OccurencesBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_OccurencesBottom)
                    GoTo Exithere

                Case PivotTableStyles.Style_SparkLinesRight
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SparkLinesRight)
                    GoTo Exithere

                Case PivotTableStyles.Style_SparkLinesLeft
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SparkLinesLeft)
                    GoTo Exithere

                Case PivotTableStyles.Style_SparkLinesTop
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SparkLinesTop)
                    GoTo Exithere

                Case PivotTableStyles.Style_SparkLinesBottom
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_SparkLinesBottom)
                    GoTo Exithere

                ' The rank display modes (absolute, relative, graph) and the rank colour variants
                ' also go through GetAddedStyle, with the enum value as the only key.
                Case PivotTableStyles.Style_RankAbsolute
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankAbsolute)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankRelative
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankRelative)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankGraph
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankGraph)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankSkyBlue
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankSkyBlue)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankCoral
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankCoral)
                    GoTo Exithere

                Case PivotTableStyles.Style_RankGoldenRod
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_RankGoldenRod)
                    GoTo Exithere

                ' The actual, trend and graph data styles are the last enum cases. An enum value
                ' outside every Case leaves the Select with objstyle still Nothing. It then fails
                ' both type checks below, reaches the final Else and returns Nothing.
                Case PivotTableStyles.Style_DataActual
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DataActual)
                    GoTo Exithere

                Case PivotTableStyles.Style_DataTrend
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DataTrend)
                    GoTo Exithere

                Case PivotTableStyles.Style_DataGraph
                    objstyle = Me.GetAddedStyle(PivotTableStyles.Style_DataGraph)
                    GoTo Exithere

            End Select

        End If

        ' This is also an exact type test. Only an instance whose runtime type is PivotMeasure
        ' itself takes the measure branch.
        blnIsMeasureStyle = MyStyle.GetType Is GetType(PivotMeasure)

        If blnIsMeasureStyle = True Then

            ' The measure's Name is the style key. A per-measure style must be registered in
            ' Styles under exactly that name to be used.
            strParentStyle = CType(MyStyle, PivotMeasure).Name
            objDefaultStyle = Me.Styles(strParentStyle)

            ' If the name lookup yields Nothing, the measure falls back to the general data style
            ' instead of returning Nothing. A measure request therefore yields "DataStyle"
            ' whenever no style carries the measure's name.
            If Not objDefaultStyle Is Nothing Then
                objstyle = objDefaultStyle
            Else
                objstyle = Me.Styles("DataStyle")
            End If

        ElseIf MyStyle.GetType Is GetType(String) Then

            ' A string request is treated as a style name and follows the same
            ' lookup-then-fallback rule as a measure. For example, a name with no matching style
            ' yields "DataStyle".
            strStyle = CStr(MyStyle)
            objParentStyle = Me.Styles(strStyle)

            If Not objParentStyle Is Nothing Then
                objstyle = objParentStyle
            Else
                objstyle = Me.Styles("DataStyle")
            End If

        Else
            ' Any other request type yields Nothing, the same result as a Nothing request.
            objstyle = Nothing

        End If

' All the early exits meet at this label, so the single Return gives back whatever objstyle holds
' at that point.
Exithere:
        Return objstyle

    End Function


#End Region


End Class

End Namespace
