' Writes spreadsheet-style labels into the grid's fixed header row and column: each data row gets
' its row number, and each data column gets a letter label. DisplayGridNumbers walks the headers
' and calls GetGridNumerPrefix for the first letter of two-letter column labels.
Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports System.Drawing.Text

Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls

Partial Public Class SegmentationTableSource : Inherits C1.Win.C1FlexGrid.C1FlexGrid : Implements IColorSchema

    Private Sub DisplayGridNumbers()

        Dim bFlag As Boolean
        Dim sPrefix As String

        ' Labels are written only when there is at least one data row and one data column beyond
        ' the header row and column.
        bFlag = Rows.Count > 1 AndAlso Cols.Count > 1
        If Not bFlag Then
            Exit Sub
        End If

        Dim m_FixedRowHeaderStyleLine As CellStyle = CType(Styles("FixedRowHeaderStyleLine"), CellStyle)
        Dim m_FixedColumnHeaderStyleLine As CellStyle = CType(Styles("FixedColumnHeaderStyleLine"), CellStyle)
        ' The corner cell (0,0) gets the row-header style but no text.
        SetCellStyle(0, 0, m_FixedRowHeaderStyleLine)

        ' the rows get their index
        For Idx As Integer = 1 To Rows.Count - 1
            SetData(Idx, 0, Idx)
            SetCellStyle(Idx, 0, m_FixedRowHeaderStyleLine)
        Next

        ' Fewer than 27 columns means at most 26 data columns, so each fits a single letter from A
        ' to Z.
        bFlag = Cols.Count < 27

        ' for the rest of the columns
        If bFlag Then
            For nCols As Integer = 1 To Cols.Count - 1
                SetData(0, nCols, String.Format("{0}", Chr(65 + nCols - 1)))
                SetCellStyle(0, nCols, m_FixedColumnHeaderStyleLine)
            Next
        Else
            Dim nMod As Integer = 1
            For nCols As Integer = 1 To Cols.Count - 1
                ' nMod selects the second letter; 0 stands for Z. For example, column 27 gives
                ' nMod 1, so the label is "AA".
                nMod = nCols Mod 26
                bFlag = nCols <= 26
                If bFlag Then
                    SetData(0, nCols, String.Format("{0}", Chr(65 + nCols - 1)))
                    SetCellStyle(0, nCols, m_FixedColumnHeaderStyleLine)
                Else
                    sPrefix = GetGridNumerPrefix(nCols)
                    bFlag = String.IsNullOrEmpty(sPrefix)
                    If bFlag Then
                        ' An empty prefix past column 26 happens from index 702 onward, which is
                        ' labelled "C702".
                        SetData(0, nCols, "C" & nCols.ToString())
                    Else
                        bFlag = nMod = 0
                        If bFlag Then
                            SetData(0, nCols, String.Format("{0}", sPrefix & "Z"))
                        Else
                            SetData(0, nCols, String.Format("{0}", sPrefix & Chr(65 + nMod - 1)))
                        End If
                    End If
                    SetCellStyle(0, nCols, m_FixedColumnHeaderStyleLine)
                End If
            Next
        End If
    End Sub

    Private Function GetGridNumerPrefix(MyIndex As Integer) As String

        Dim sPrefix As String

        If MyIndex <= 26 Then
            sPrefix = String.Empty
        Else

            Dim I As Integer = CInt(System.Math.Floor(MyIndex / 26))

            If I <= 26 Then
                Dim z As Integer = MyIndex Mod 26

                If (z = 0) Then
                    sPrefix = CStr(Chr(65 + I - 2))
                Else
                    sPrefix = CStr(Chr(65 + I - 1))
                End If
            Else
                sPrefix = String.Empty
            End If

        End If

        Return sPrefix

    End Function

End Class
