' Reports whether a grid position carries a cell note by looking it up in the note collection that
' matches the table's query usage mode.
Imports Cydalio.Olap.Data
Imports Cydalio.Win
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Drawing


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Rows mode looks the note up in the pivot data, Columns mode in the structure. Any other
    ''' mode, or a missing or empty note collection, gives False.
    ''' </summary>
    Private Function IsCellNoteDefined(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        Dim objCellNote As PivotCellNote
        Dim blnIsFirstTime, blnIsMDTable As Boolean

        objCellNote = Nothing
        ' The two Boolean flags are reused as scratch results for each test below, so their values
        ' do not match their names.
        blnIsFirstTime = (Me.QueryUsageMode = Solutions.QueryUsageMode.Rows)

        If blnIsFirstTime Then
            ' The checks run in this order so that each member access below is on an object known
            ' to be non-null and the collection is indexed only when it has at least one note.
            blnIsMDTable = (mvarPivotData Is Nothing)
            If blnIsMDTable Then
                Return False
            End If
            blnIsMDTable = (mvarPivotData.PivotCellNotes Is Nothing)
            If blnIsMDTable Then
                Return False
            End If
            blnIsMDTable = (mvarPivotData.PivotCellNotes.Count <= 0)
            If blnIsMDTable Then
                Return False
            End If
            ' A position with no note leaves objCellNote as Nothing, which gives False at the end.
            objCellNote = mvarPivotData.PivotCellNotes(MyRow, MyColumn)
        Else
            blnIsMDTable = (Me.QueryUsageMode = Solutions.QueryUsageMode.Columns)
            If blnIsMDTable Then
                ' In this branch the flags swap roles, and blnIsFirstTime holds the Structure null
                ' test.
                blnIsFirstTime = (Me.Structure Is Nothing)
                If blnIsFirstTime Then
                    Return False
                End If
                blnIsMDTable = (Me.Structure.CellNotes Is Nothing)
                If blnIsMDTable Then
                    Return False
                End If
                blnIsMDTable = (Me.Structure.CellNotes.Count <= 0)
                If blnIsMDTable Then
                    Return False
                End If
                objCellNote = Me.Structure.CellNotes(MyRow, MyColumn)
            End If
        End If

        ' Only whether a note exists counts, and its content is never read.
        Return (objCellNote IsNot Nothing)

    End Function

End Class
