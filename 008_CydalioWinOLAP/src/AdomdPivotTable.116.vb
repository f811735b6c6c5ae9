Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

#Region "AdomdPivotTable class"
''' -----------------------------------------------------------------------------
''' <summary>
''' Class for pivot table
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Scans rows MyStartRow to MyRows - 1 and columns MyStartCol to MyCols - 1. Every matching
    ''' cell is copied into MySourceCell, so when values repeat, the last match in row-major order
    ''' wins. A source that is Nothing, or has no value or an empty value, is left unchanged.
    ''' </summary>
    Private Sub SetStaticCellFromStaticCell2(ByVal MyRows As Integer, ByVal MyCols As Integer, ByVal MyStartRow As Integer, ByVal MyStartCol As Integer, ByRef MySourceCell As StaticCell, ByVal MySmartTable As SmartTable)

        Dim I As Integer
        Dim O As Object
        Dim J As Integer
        Dim SC As StaticCell

        If MySourceCell Is Nothing Then
            Return
        End If

        If MySourceCell.Value Is Nothing Then
            Return
        End If

        If Len(MySourceCell.Value) <= 0 Then
            Return
        End If

        For I = MyStartRow To MyRows - 1
            For J = MyStartCol To MyCols - 1
                'does cell at row i, col j exist
                O = MySmartTable.Rows(I).Cell(J)
                ' GetType() Is GetType(StaticCell) needs the exact type, so cells of derived types
                ' are skipped.
                If O IsNot Nothing AndAlso O.GetType() Is GetType(StaticCell) Then
                    'cell does exist
                    SC = CType(O, StaticCell)

                    ' Comparing lengths first is a cheap filter before Equals. Cells with no value
                    ' or an empty value never match.
                    If SC.Value IsNot Nothing AndAlso Len(SC.Value) > 0 AndAlso Len(SC.Value) = Len(MySourceCell.Value) Then
                        If MySourceCell.Value.Equals(SC.Value) Then
                            MySourceCell.SetFromStaticCell(SC)
                        End If
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Collects the column headers above MyStartRow in column MyColumn, top to bottom, and then the
    ''' row headers left of MyStartColumn in row MyRow, left to right. Only cells whose type is
    ''' exactly StaticMember are added. If both starts are 0, the collection is returned empty.
    ''' </summary>
    Private Function GetStaticMembersFromStaticCell(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyStartRow As Integer, ByVal MyStartColumn As Integer, ByVal MySmartTable As SmartTable) As StaticMembers
        Dim SMs As StaticMembers
        Dim I As Integer
        Dim J As Integer
        Dim SM As StaticMember
        Dim SC As StaticMember

        SMs = New StaticMembers

        If MyStartRow > 0 Then
            For I = 0 To MyStartRow - 1
                'get static member in column "MyColumn"
                If MySmartTable.Rows(I).Cell(MyColumn) IsNot Nothing AndAlso MySmartTable.Rows(I).Cell(MyColumn).GetType() Is GetType(StaticMember) Then
                    SM = CType(MySmartTable.Rows(I).Cell(MyColumn), StaticMember)
                    SMs.Add(SM)
                End If
            Next
        End If

        If MyStartColumn > 0 Then
            For J = 0 To MyStartColumn - 1
                'get static member in row "MyRow"
                If MySmartTable.Rows(MyRow).Cell(J) IsNot Nothing AndAlso MySmartTable.Rows(MyRow).Cell(J).GetType() Is GetType(StaticMember) Then
                    SC = CType(MySmartTable.Rows(MyRow).Cell(J), StaticMember)
                    SMs.Add(SC)
                End If
            Next
        End If

        Return SMs

    End Function

    ''' <summary>
    ''' Returns the image index for the sign of Value, or -1 when no setter is set, when it does not
    ''' return symbols, or when the icon set is not listed. Each set uses three consecutive indices
    ''' in the order positive, negative, zero. For example, Arrows gives 85, 86 and 87.
    ''' </summary>
    Private Function GetSnapshotImage(ByVal Value As Integer) As Integer
        Dim Index As Integer

        Index = -1

        If mvarSnapShotSetter Is Nothing Then
            Return Index
        End If

        If mvarSnapShotSetter.ReturnType <> SnapShotSetterType.Symbol Then
            Return Index
        End If

        Select Case mvarSnapShotSetter.TypeOfSnapShot
            Case SnapshotSimpleIcons.Arrows
                If Value < 0 Then
                    Index = 86
                ElseIf Value = 0 Then
                    Index = 87
                Else
                    Index = 85
                End If
            Case SnapshotSimpleIcons.ColoredArrows
                If Value < 0 Then
                    Index = 89
                ElseIf Value = 0 Then
                    Index = 90
                Else
                    Index = 88
                End If
            Case SnapshotSimpleIcons.Triangles
                If Value < 0 Then
                    Index = 77
                ElseIf Value = 0 Then
                    Index = 78
                Else
                    Index = 76
                End If
            Case SnapshotSimpleIcons.Circles
                If Value < 0 Then
                    Index = 80
                ElseIf Value = 0 Then
                    Index = 81
                Else
                    Index = 79
                End If
            Case SnapshotSimpleIcons.Flags
                If Value < 0 Then
                    Index = 74
                ElseIf Value = 0 Then
                    Index = 75
                Else
                    Index = 73
                End If
            Case SnapshotSimpleIcons.Stars
                If Value < 0 Then
                    Index = 68
                ElseIf Value = 0 Then
                    Index = 69
                Else
                    Index = 67
                End If
            Case SnapshotSimpleIcons.Symbols
                If Value < 0 Then
                    Index = 83
                ElseIf Value = 0 Then
                    Index = 84
                Else
                    Index = 82
                End If
            Case SnapshotSimpleIcons.Signs
                If Value < 0 Then
                    Index = 71
                ElseIf Value = 0 Then
                    Index = 72
                Else
                    Index = 70
                End If
            Case SnapshotSimpleIcons.TrafficLights
                If Value < 0 Then
                    Index = 92
                ElseIf Value = 0 Then
                    Index = 93
                Else
                    Index = 91
                End If
        End Select

        Return Index

    End Function

End Class

#End Region
