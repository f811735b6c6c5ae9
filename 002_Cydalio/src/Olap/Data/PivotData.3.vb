' Works out the row and column layout of a pivot over a cube. Axis 0 of PivotAxes holds the row
' hierarchies and axis 1 the column hierarchies, each with ordered PivotLevels. The index lookups
' count a flat zero-based position across levels in hierarchy order and write it into the matching
' level's Index, which GetFixedRowCount later reads. Every member except IsRowPivotEnabled returns
' 0 or Nothing while mvarCube is unset.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Imports Cydalio.Common
Imports Cydalio.Common.Internals
Imports Cydalio.Connectors
Imports Cydalio.Common.Exceptions
Imports Cydalio.Connectors.Olap

Namespace Olap.Data
    Partial Public Class PivotData
        Implements IPivotData

        ''' <summary>
        ''' Returns the plain total of row-axis levels, unless MyCheckHierarchyDisplayMode is set
        ''' and row hierarchies exist. In that case the result is the Index of the last row level
        ''' plus one, so it depends on earlier GetRowIndex calls having set those indexes.
        ''' </summary>
        Public Function GetFixedRowCount(Optional ByVal MyCheckHierarchyDisplayMode As Boolean = True) As Integer
            Dim rowCount As Integer = 0

            If mvarCube Is Nothing Then
                Return rowCount
            End If

            If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                For Each hierarchy As PivotHierarchy In PivotAxes(0).PivotHierarchies
                    rowCount += hierarchy.PivotLevels.Count
                Next
            End If

            ' The sum computed above is discarded here. For example, with hierarchies of 2 and 1
            ' levels the sum is 3, but if the last level's Index is 4 the result is 5.
            If MyCheckHierarchyDisplayMode Then
                If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                    For Each hierarchy As PivotHierarchy In PivotAxes(0).PivotHierarchies
                        For Each level As PivotLevel In hierarchy.PivotLevels
                            rowCount = level.Index
                        Next
                    Next
                    ' A negative Index is returned unchanged rather than incremented.
                    If rowCount >= 0 Then
                        rowCount += 1
                    End If
                End If
            End If

            Return rowCount
        End Function

        ''' <summary>
        ''' Counts column-axis levels until UniqueName matches, stores that count in the level's
        ''' Index and returns it. With no match the result is the total column level count. With no
        ''' column hierarchies it is 0, the same value as a match at the first position.
        ''' </summary>
        Public Function GetColumnIndex(ByVal MyUniqueName As String) As Integer
            Dim index As Integer = 0

            If mvarCube Is Nothing Then
                Return index
            End If

            If PivotAxes.Count > 1 AndAlso PivotAxes(1).PivotHierarchies.Count > 0 Then
                Dim hierarchy As PivotHierarchy = Nothing
                For Each hierarchy In PivotAxes(1).PivotHierarchies
                    If hierarchy.PivotLevels.Count > 0 Then
                        For Each level As PivotLevel In hierarchy.PivotLevels
                            ' Equals is an exact, case-sensitive comparison, and only the first
                            ' matching level is used.
                            If level.Level.UniqueName.Equals(MyUniqueName) Then
                                level.Index = index
                                Return index
                            End If
                            index += 1
                        Next
                    End If
                Next
            End If

            Return index
        End Function

        ''' <summary>
        ''' Does the same as GetColumnIndex for the row axis, including writing Index on a match and
        ''' returning the total row level count when nothing matches.
        ''' </summary>
        Public Function GetRowIndex(ByVal MyUniqueName As String) As Integer
            Dim index As Integer = 0

            If mvarCube Is Nothing Then
                Return index
            End If

            If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                Dim hierarchy As PivotHierarchy = Nothing
                For Each hierarchy In PivotAxes(0).PivotHierarchies
                    For Each level As PivotLevel In hierarchy.PivotLevels
                        If level.Level.UniqueName.Equals(MyUniqueName) Then
                            level.Index = index
                            Return index
                        End If
                        index += 1
                    Next
                Next
            End If

            Return index
        End Function

        ''' <summary>
        ''' Returns the first row level whose UniqueName matches, or Nothing. Unlike GetRowIndex, it
        ''' leaves Index untouched.
        ''' </summary>
        Public Function GetRowPivotLevel(ByVal MyUniqueName As String) As PivotLevel
            If mvarCube Is Nothing Then
                Return Nothing
            End If

            If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                Dim hierarchy As PivotHierarchy = Nothing
                For Each hierarchy In PivotAxes(0).PivotHierarchies
                    For Each level As PivotLevel In hierarchy.PivotLevels
                        If level.Level.UniqueName.Equals(MyUniqueName) Then
                            Return level
                        End If
                    Next
                Next
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' This is the column-axis counterpart of GetRowPivotLevel.
        ''' </summary>
        Public Function GetColumnPivotLevel(ByVal MyUniqueName As String) As PivotLevel
            If mvarCube Is Nothing Then
                Return Nothing
            End If

            If PivotAxes.Count > 1 AndAlso PivotAxes(1).PivotHierarchies.Count > 0 Then
                Dim hierarchy As PivotHierarchy = Nothing
                For Each hierarchy In PivotAxes(1).PivotHierarchies
                    For Each level As PivotLevel In hierarchy.PivotLevels
                        If level.Level.UniqueName.Equals(MyUniqueName) Then
                            Return level
                        End If
                    Next
                Next
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Is True as soon as any row hierarchy has IsPivotEnabled set. It reads PivotAxes without
        ''' the mvarCube guard used by the other members.
        ''' </summary>
        Public ReadOnly Property IsRowPivotEnabled() As Boolean
            Get
                If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                    For Each hierarchy As PivotHierarchy In PivotAxes(0).PivotHierarchies
                        If hierarchy.IsPivotEnabled Then
                            Return True
                        End If
                    Next
                End If

                Return False
            End Get
        End Property

    End Class
End Namespace
