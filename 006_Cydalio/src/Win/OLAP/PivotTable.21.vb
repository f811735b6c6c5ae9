' Turns a style key selected in the pivot table into the name shown for it. The key may be a
' PivotTableStyles value, a PivotMeasure or a plain string. Each kind is tested in that order
' against the key's exact runtime type. Enum values map to fixed labels. Measures and strings are
' checked against the grid's Styles collection, and strings also against PivotMeasures, before a
' measure caption is returned. A key that matches none of these ends in String.Empty.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle, Cydalio.Olap.Data.IPivotProperty, Cydalio.Olap.Data.IOlapInfo, Cydalio.Common.ILocalization, Cydalio.Solutions.IQueryHistory, Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, Cydalio.Solutions.IQueryPivot, IPivotTableStyle, ISparklineInfo, Cydalio.Common.ILicense, INewWindow, Cydalio.Common.ISuperToolTip, IPivotTable, Cydalio.Common.IImageList, Cydalio.Solutions.IQueryStatistics

        ''' <summary>
        ''' The parameter is typed Object so that one entry point serves all three key kinds. The
        ''' result is a fixed label, a measure caption, "Data Cells" or String.Empty.
        ''' </summary>
        Public Function GetSelectedStyleName(ByVal MyStyle As Object) As String Implements IPivotTableStyle.GetSelectedStyleName
            ' strMeasureStyleName belongs to the PivotMeasure branch and strCurrentStyleName to
            ' the string branch. The two CellStyle variables below hold the matching Styles
            ' lookups, which are used only for their Nothing checks.
            Dim strCurrentStyleName, strMeasureStyleName As String
            Dim MyCellStyle, MyCurrentStyle As CellStyle

            ' A Nothing key is answered here, before any GetType call, because calling GetType on
            ' a null reference would throw.
            If MyStyle Is Nothing Then
                Return String.Empty
            End If

            ' Comparing Type objects with Is admits only an exact PivotTableStyles value here. The
            ' PivotMeasure and String tests below work the same way, so a type derived from
            ' PivotMeasure matches none of them.
            If MyStyle.GetType Is GetType(PivotTableStyles) Then
                ' CInt turns the boxed enum into its underlying number. A value with no Case, such
                ' as 8, 9, 10 or anything above 73, leaves the Select. It then fails both later
                ' type tests and ends at the final String.Empty. Values 0 to 3 and 5 to 7 return
                ' an empty label directly, which callers receive the same as an unmapped value.
                Select Case CInt(MyStyle)
                    Case 0
                        Return ""
                    Case 1
                        Return ""
                    Case 2
                        Return ""
                    Case 3
                        Return ""
                    Case 4
                        Return "Row and Column Axis"
                    Case 5
                        Return ""
                    Case 6
                        Return ""
                    Case 7
                        Return ""
                    ' Numbers 11 to 20 map to the segment letters in order, so 11 is "A Segment"
                    ' and 20 is "J Segment".
                    Case 11
                        Return "A Segment"
                    Case 12
                        Return "B Segment"
                    Case 13
                        Return "C Segment"
                    Case 14
                        Return "D Segment"
                    Case 15
                        Return "E Segment"
                    Case 16
                        Return "F Segment"
                    Case 17
                        Return "G Segment"
                    Case 18
                        Return "H Segment"
                    Case 19
                        Return "I Segment"
                    Case 20
                        Return "J Segment"
                    Case 21
                        ' From 21 to 36 each summary kind takes four consecutive numbers in the
                        ' order Left, Right, Bottom, Top. For example, 25 to 28 are the four
                        ' Average labels.
                        Return "Sums Left"
                    Case 22
                        Return "Sums Right"
                    Case 23
                        Return "Sums Bottom"
                    Case 24
                        Return "Sums Top"
                    Case 25
                        Return "Average Left"
                    Case 26
                        Return "Average Right"
                    Case 27
                        Return "Average Bottom"
                    Case 28
                        Return "Average Top"
                    Case 29
                        Return "% Set Left"
                    Case 30
                        Return "% Set Right"
                    Case 31
                        Return "% Set Bottom"
                    Case 32
                        Return "% Set Top"
                    Case 33
                        Return "% Series Left"
                    Case 34
                        Return "% Series Right"
                    Case 35
                        Return "% Series Bottom"
                    Case 36
                        Return "% Series Top"
                    Case 37
                        ' From 37 to 64 the order within each kind becomes Right, Left, Top,
                        ' Bottom, so 37 is "Max Right" and 38 is "Max Left". Any label added here
                        ' has to follow the order used by its own range.
                        Return "Max Right"
                    Case 38
                        Return "Max Left"
                    Case 39
                        Return "Max Top"
                    Case 40
                        Return "Max Bottom"
                    Case 41
                        Return "Min Right"
                    Case 42
                        Return "Min Left"
                    Case 43
                        Return "Min Top"
                    Case 44
                        Return "Min Bottom"
                    Case 45
                        Return "Rank Right"
                    Case 46
                        Return "Rank Left"
                    Case 47
                        Return "Rank Top"
                    Case 48
                        Return "Rank Bottom"
                    Case 49
                        Return "Difference Right"
                    Case 50
                        Return "Difference Left"
                    Case 51
                        Return "Difference Top"
                    Case 52
                        Return "Difference Bottom"
                    Case 53
                        Return "STDDev Right"
                    Case 54
                        Return "STDDev Left"
                    Case 55
                        Return "STDDev Top"
                    Case 56
                        Return "STDDev Bottom"
                    Case 57
                        Return "Occurences Right"
                    Case 58
                        Return "Occurences Left"
                    Case 59
                        Return "Occurences Top"
                    Case 60
                        Return "Occurences Bottom"
                    Case 61
                        Return "SparkLines Right"
                    Case 62
                        Return "SparkLines Left"
                    Case 63
                        Return "SparkLines Top"
                    Case 64
                        Return "SparkLines Bottom"
                    Case 65
                        ' Numbers 65 to 70 are rank labels and 71 to 73 are data labels, none of
                        ' them with a position suffix.
                        Return "Rank Absolute"
                    Case 66
                        Return "Rank Relative"
                    Case 67
                        Return "Rank Graph"
                    Case 68
                        Return "Rank Min"
                    Case 69
                        Return "Rank Max"
                    Case 70
                        Return "Rank out"
                    Case 71
                        Return "Data Actual"
                    Case 72
                        Return "Data Trend"
                    Case 73
                        Return "Data Graph"
                End Select
            End If

            ' Only the measure's Name serves as the style key, so measures that share a Name
            ' resolve against the same grid style.
            If MyStyle.GetType Is GetType(PivotMeasure) Then
                strMeasureStyleName = CType(MyStyle, PivotMeasure).Name
                ' The grid style is looked up under the measure's Name, but the caption is
                ' returned. When no style is registered under that name, the result is the general
                ' "Data Cells" name.
                MyCurrentStyle = Me.Styles(strMeasureStyleName)
                If MyCurrentStyle IsNot Nothing Then
                    Return CType(MyStyle, PivotMeasure).Caption
                Else
                    Return "Data Cells"
                End If
            End If

            ' A string key is only resolved while PivotMeasures is set. Otherwise the method returns
            ' String.Empty rather than "Data Cells".
            If MyStyle.GetType Is GetType(String) AndAlso Me.PivotMeasures IsNot Nothing Then
                strCurrentStyleName = CStr(MyStyle)
                MyCellStyle = Me.Styles(strCurrentStyleName)
                ' The style and the measure must both exist under the same string. For example, a
                ' key found in Styles but not in PivotMeasures yields "Data Cells". PivotMeasures
                ' is indexed twice: once for the test and once to read the caption.
                If MyCellStyle IsNot Nothing AndAlso Me.PivotMeasures(strCurrentStyleName) IsNot Nothing Then
                    Return Me.PivotMeasures(strCurrentStyleName).Caption
                Else
                    Return "Data Cells"
                End If
            End If

            ' This is reached by a key of any other type, by an enum value without a Case, and by
            ' a string while PivotMeasures is Nothing.
            Return String.Empty
        End Function 'GetSelectedStyleName

    End Class 'PivotTable
End Namespace
