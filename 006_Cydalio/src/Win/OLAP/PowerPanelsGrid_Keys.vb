' Adjusts the grid's named cell styles for column headers, row headers and data cells, based on a
' RankTrendTable's pivot styles. Each step looks up a grid style by name and changes it only when
' that style exists. Header styles get centered text, and the data style gets left-aligned,
' wrapped text with a flat 1-pixel border. Later steps also read the matching PivotStyles entry
' and skip their change when that entry's value text contains #FFEFF7.
Imports System.Drawing

Imports C1.Win.C1FlexGrid

Imports Cydalio.Olap.Data


Namespace Win.OLAP
    Partial Public MustInherit Class PowerPanelsGrid

        Inherits C1FlexGrid

        ''' <summary>
        ''' Changes CellStyle objects held in Me.Styles rather than single cells, so the settings
        ''' reach every cell that uses those styles.
        ''' </summary>
        Protected Sub PrepareTableStyles(ByVal MyTable As RankTrendTable)

            Dim tableStyle As PivotStyle

            Dim gridStyle As CellStyle
            Dim defineStyles As Boolean

            ' Each block tests the named style for Nothing before casting it to CellStyle.
            defineStyles = Not Me.Styles("FixedColumnHeaderStyleLine") Is Nothing


            If defineStyles Then

                tableStyle = MyTable.PivotStyles("FixedColumnHeaderStyleLine")
                gridStyle = CType(Me.Styles("FixedColumnHeaderStyleLine"), CellStyle)
                gridStyle.TextAlign = TextAlignEnum.CenterCenter
            End If

            defineStyles = Not Me.Styles("FixedColumnHeaderStyle") Is Nothing

            If defineStyles Then

                tableStyle = MyTable.PivotStyles("FixedColumnHeaderStyle")
                gridStyle = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
                gridStyle.TextAlign = TextAlignEnum.CenterCenter
            End If

            ' This single-line If sets gridStyle to Nothing when DataStyle is absent, so the next
            ' block is skipped instead of reusing the header style still held in gridStyle.
            If Me.Styles("DataStyle") Is Nothing Then gridStyle = Nothing Else gridStyle = CType(Me.Styles("DataStyle"), CellStyle)
            If gridStyle IsNot Nothing Then
                gridStyle.TextAlign = TextAlignEnum.LeftCenter

                gridStyle.WordWrap = True
                gridStyle.Border.Width = 1
                gridStyle.Border.Style = BorderStyleEnum.Flat
            End If


            defineStyles = Not Me.Styles("FixedRowHeaderStyleLine") Is Nothing

            If defineStyles Then


                gridStyle = CType(Me.Styles("FixedColumnHeaderStyleLine"), CellStyle)
                gridStyle.TextAlign = TextAlignEnum.CenterCenter


            End If

            defineStyles = Not Me.Styles("DataStyle") Is Nothing

            If defineStyles Then

                tableStyle = MyTable.PivotStyles("FixedColumnHeaderStyleLine")

            End If

            defineStyles = Not Me.Styles("FixedColumnHeaderStyle") Is Nothing

            If defineStyles Then

                tableStyle = MyTable.PivotStyles("FixedColumnHeaderStyle")

                gridStyle = Nothing
                ' AndAlso short-circuits, so CStr runs only when the pivot style exists; a value
                ' containing #FFEFF7 leaves the header style unchanged.
                If Not tableStyle Is Nothing AndAlso Not CStr(tableStyle.Value).Contains("#FFEFF7") Then
                    gridStyle = CType(Me.Styles("FixedColumnHeaderStyleLine"), CellStyle)
                    gridStyle.TextAlign = TextAlignEnum.CenterCenter

                End If

            End If


            defineStyles = Not Me.Styles("FixedRowHeaderStyle") Is Nothing

            If defineStyles Then

                tableStyle = MyTable.PivotStyles("FixedColumnHeaderStyle")

                gridStyle = Nothing
                ' The decision comes from the column header pivot style, while the change is made
                ' to the row header grid style.
                If Not tableStyle Is Nothing AndAlso Not CStr(tableStyle.Value).Contains("#FFEFF7") Then
                    gridStyle = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
                    gridStyle.TextAlign = TextAlignEnum.CenterCenter

                End If

            End If

            defineStyles = Not Me.Styles("FixedRowHeaderStyleLine") Is Nothing

            If defineStyles Then

                tableStyle = MyTable.PivotStyles("FixedRowHeaderStyleLine")

                gridStyle = Nothing
                ' Only the presence of the pivot style matters here; its value is not tested.
                If Not tableStyle Is Nothing Then
                    gridStyle = CType(Me.Styles("FixedRowHeaderStyleLine"), CellStyle)
                    ' Builds a regular-weight font from the grid control's own Font, dropping bold
                    ' or italic for row header lines.
                    gridStyle.Font = New Font(Font, FontStyle.Regular)
                End If

            End If

            defineStyles = Not Me.Styles("DataStyle") Is Nothing

            If defineStyles Then

                tableStyle = MyTable.PivotStyles("DataStyle")

                gridStyle = Nothing
                ' With the same #FFEFF7 test, the data background is set to the color that
                ' ColorTranslator.FromHtml parses from #EAEFF7.
                If Not tableStyle Is Nothing AndAlso Not CStr(tableStyle.Value).Contains("#FFEFF7") Then
                    gridStyle = CType(Me.Styles("DataStyle"), CellStyle)
                    gridStyle.BackColor = System.Drawing.ColorTranslator.FromHtml("#EAEFF7")
                End If

            End If

        End Sub

    End Class


End Namespace
