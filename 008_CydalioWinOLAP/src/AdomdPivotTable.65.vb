' Labels the grid's fixed header row and column in spreadsheet style. Data rows are numbered 1, 2,
' 3 down column 0, and data columns are lettered A to Z, then with two letters such as AA.
' DisplayGridNumbers writes and styles each label, and calls GetGridNumerPrefix for the first
' letter of each column past 26.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable : Inherits PivotTable


#Region "Method Hooks"

    ''' <summary>
    ''' Returns the first letter of a two-letter column label. It returns empty for indexes up to 26
    ''' and past the two-letter range. For example, 27 gives quotient 1 and remainder 1, so A (label
    ''' AA). 52 gives quotient 2 and remainder 0, so the letter steps back one to A (label AZ).
    ''' </summary>
    Private Function GetGridNumerPrefix(ByVal MyIndex As Integer) As String

        Dim ReturnVal As String
        Dim ModCount1, ModCount2 As Integer
        Dim blnReturn As Boolean

        Dim intGridLayer As Integer = 1

        blnReturn = MyIndex <= 26

        If blnReturn Then

            ReturnVal = String.Empty

        Else

            ' Int floors the floating division. From index 702 upward the quotient exceeds 26, so
            ' the result is empty.
            ModCount1 = CInt(Int(MyIndex / 26))

            blnReturn = ModCount1 <= 26

            If blnReturn Then

                ModCount2 = MyIndex Mod 26

                blnReturn = ModCount2 = 0

                If blnReturn Then

                    ReturnVal = ChrW(65 + ModCount1 - 2)

                Else

                    ReturnVal = ChrW(65 + ModCount1 - 1)

                End If

            Else

                ReturnVal = String.Empty

            End If

        End If

        Return ReturnVal

    End Function

    Private Sub DisplayGridNumbers()

        Dim ColumnHeaderStyle, RowHeaderStyle As CellStyle
        Dim DividerInt As Integer
        Dim ModCount As Integer
        Dim MapCount As Integer
        Dim ReturnVal As String
        Dim blnReturn As Boolean
        Const MagicRowFactor As Integer = 0

        ' A grid with only a header row or column has nothing to label.
        blnReturn = Me.Rows.Count > 1 AndAlso Me.Cols.Count > 1

        If Not blnReturn Then

            Return

        End If

        RowHeaderStyle = Me.Styles("FixedRowHeaderStyleLine")

        ColumnHeaderStyle = Me.Styles("FixedColumnHeaderStyleLine")

        Me.AssignCellStyle(0, 0, RowHeaderStyle)

        ' '// Build rows

        For DividerInt = 1 To Me.Rows.Count - 1

            ' MagicRowFactor is 0 and serves as the column index here, so each row number lands in
            ' the fixed first column.
            Me.SetCellValue(DividerInt, MagicRowFactor, DividerInt)

            Me.AssignCellStyle(DividerInt, 0, RowHeaderStyle)

        Next

        '// Build columns

        blnReturn = Me.Cols.Count < 27

        If blnReturn Then

            For DividerInt = 1 To Me.Cols.Count - 1

                Me.SetCellValue(MagicRowFactor, DividerInt, String.Format("{0}", ChrW(65 + DividerInt - 1)))

                Me.AssignCellStyle(MagicRowFactor, DividerInt, ColumnHeaderStyle)

            Next

        Else

            ModCount = 1

            MapCount = 1

            For DividerInt = 1 To Me.Cols.Count - 1

                ' The remainder gives the second letter, and 0 marks the last column of a run of
                ' 26, written as Z.
                ModCount = DividerInt Mod 26

                blnReturn = DividerInt <= 26

                If blnReturn Then

                    Me.SetCellValue(MagicRowFactor, DividerInt, String.Format("{0}", ChrW(65 + DividerInt - 1)))

                Else

                    ReturnVal = GetGridNumerPrefix(DividerInt)

                    blnReturn = String.IsNullOrEmpty(ReturnVal)

                    If blnReturn Then

                        ' Columns beyond the two-letter range get C plus the column number, for
                        ' example C702.
                        Me.SetCellValue(MagicRowFactor, DividerInt, "C" & DividerInt.ToString())

                    Else

                        blnReturn = ModCount = 0

                        If blnReturn Then

                            Me.SetCellValue(MagicRowFactor, DividerInt, String.Format("{0}", ReturnVal & "Z"))

                        Else

                            Me.SetCellValue(MagicRowFactor, DividerInt, String.Format("{0}", ReturnVal & ChrW(65 + ModCount - 1)))

                        End If

                    End If

                End If

                Me.AssignCellStyle(MagicRowFactor, DividerInt, ColumnHeaderStyle)

            Next

        End If

    End Sub

#End Region


End Class
