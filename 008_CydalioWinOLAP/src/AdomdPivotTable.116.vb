' Picks a sign-based image index for pivot table snapshot values, using the icon set and return
' type held in the class field mvarSnapShotSetter.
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
    ''' Returns the image index for the sign of Value, or -1 when no setter is set, when it does not
    ''' return symbols, or when the icon set is not listed. Each set uses three consecutive indices
    ''' in the order positive, negative, zero. For example, Arrows gives 85, 86 and 87.
    ''' </summary>
    Private Function GetSnapshotImage(ByVal Value As Integer) As Integer
        Dim Index As Integer

        ' -1 is the result for every early exit and for an icon set that no case below matches.
        Index = -1

        ' This check has to come before ReturnType is read, or a missing setter would throw a
        ' NullReferenceException.
        If mvarSnapShotSetter Is Nothing Then
            Return Index
        End If

        ' Setters that return anything other than symbols get no image, so callers receive -1 and
        ' show nothing.
        If mvarSnapShotSetter.ReturnType <> SnapShotSetterType.Symbol Then
            Return Index
        End If

        ' Each case tests the sign of Value in the same way, but the blocks of three are not laid
        ' out in the order of these cases: Stars uses 67 to 69, Signs uses 70 to 72 and Flags uses
        ' 73 to 75.
        Select Case mvarSnapShotSetter.TypeOfSnapShot
            Case SnapshotSimpleIcons.Arrows
                ' Only the sign counts, not the size, so both -500 and -1 map to 86.
                If Value < 0 Then
                    Index = 86
                ElseIf Value = 0 Then
                    Index = 87
                Else
                    Index = 85
                End If
            ' ColoredArrows takes the block that follows Arrows, so Value = 3 gives 88.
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
            ' TrafficLights has the highest block, 91 to 93, so Value = 0 gives 92 + 1 = 93.
            Case SnapshotSimpleIcons.TrafficLights
                If Value < 0 Then
                    Index = 92
                ElseIf Value = 0 Then
                    Index = 93
                Else
                    Index = 91
                End If
        End Select

        ' Index is still -1 here when TypeOfSnapShot matched none of the listed sets.
        Return Index

    End Function

End Class

#End Region
