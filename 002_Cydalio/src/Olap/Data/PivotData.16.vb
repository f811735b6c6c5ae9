' Gives position indexes to the levels and hierarchies on the first two pivot axes, records where
' the measure hierarchy sits, and exposes a caller-defined tag and a cell-notes collection that is
' created on first use. SetLevelIndex numbers axis 0 from a start row and axis 1 from a start
' column, and lets eligible hierarchies arrange their levels. It then numbers both axes again. It
' writes mvarMeasurePosition and the Index and PivotHierarchy of every level and hierarchy it
' visits.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports System.Data.Common

Namespace Olap.Data

    Partial Public Class PivotData

#Region "Private Variables"


#End Region


#Region "Define axes"

        ''' <summary>
        ''' Levels on axis 0 are numbered upward from MyStartRow and levels on axis 1 upward from
        ''' MyStartColumn. Each hierarchy gets its zero-based position on its own axis. Each level
        ''' is also linked back to the hierarchy that owns it.
        ''' </summary>
        Public Sub SetLevelIndex(ByVal MyStartRow As Integer,
                                 ByVal MyStartColumn As Integer)
            Dim MyLevelIndex As Integer
            Dim MyFirstAxisHierarchyIndex As Integer
            Dim MySecondAxisHierarchyIndex As Integer
            Dim MyPivotLevel As PivotLevel
            Dim MyHierarchy As PivotHierarchy

            MyLevelIndex = MyStartRow
            ' The measure position is reset before the cube check, so when there is no cube the
            ' method exits with the position still Undefined and no indexes changed.
            mvarMeasurePosition = MeasurePositionEnum.Undefined
            If mvarCube Is Nothing Then Exit Sub

            If Me.PivotAxes.Count > 0 AndAlso Me.PivotAxes(0).PivotHierarchies.Count > 0 Then
                MyFirstAxisHierarchyIndex = 0
                For Each MyHierarchy In Me.PivotAxes(0).PivotHierarchies
                    ' In Simple mode every level of the hierarchy shares one index and the counter
                    ' moves by one. In any other mode each level gets its own index. Example: with
                    ' MyStartRow 2, hierarchy A (Simple, 3 levels) gives all its levels 2, and
                    ' hierarchy B (expanded, 2 levels) then gives 3 and 4.
                    If MyHierarchy.DisplayMode = PivotDisplayMode.Simple Then
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                        Next
                        MyLevelIndex += 1
                    Else
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                            MyLevelIndex += 1
                        Next
                    End If
                    ' Measure hierarchies and hierarchies whose structure is RaggedBalanced keep
                    ' their levels as they are. All others are asked to arrange them.
                    If Not MyHierarchy.Hierarchy.IsMeasureHierarchy Then
                        If MyHierarchy.Hierarchy.Structure <> HierarchyStructureEnum.RaggedBalanced Then
                            MyHierarchy.ArrangeLevels()
                        End If
                    End If
                    MyHierarchy.Index = MyFirstAxisHierarchyIndex
                    MyFirstAxisHierarchyIndex += 1
                    ' Only the first measure hierarchy found sets the position. Index 0 is tested
                    ' before the last index, so a measure hierarchy that is alone on its axis
                    ' counts as First. For example, a measure hierarchy at index 1 of 2 gives
                    ' Last, and one at index 1 of 3 gives Intermediate.
                    If mvarMeasurePosition = MeasurePositionEnum.Undefined AndAlso MyHierarchy.Hierarchy.IsMeasureHierarchy Then
                        If MyHierarchy.Index = 0 Then
                            mvarMeasurePosition = MeasurePositionEnum.First
                        ElseIf MyHierarchy.Index = Me.PivotAxes(0).PivotHierarchies.Count - 1 Then
                            mvarMeasurePosition = MeasurePositionEnum.Last
                        Else
                            mvarMeasurePosition = MeasurePositionEnum.Intermediate
                        End If
                    End If
                Next
            End If

            ' The counter restarts from MyStartColumn, so numbering on the second axis does not
            ' depend on how many indexes the first axis used.
            MyLevelIndex = MyStartColumn
            If Me.PivotAxes.Count > 1 AndAlso Me.PivotAxes(1).PivotHierarchies.Count > 0 Then
                MySecondAxisHierarchyIndex = 0
                For Each MyHierarchy In Me.PivotAxes(1).PivotHierarchies
                    If MyHierarchy.DisplayMode = PivotDisplayMode.Simple Then
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                        Next
                        MyLevelIndex += 1
                    Else
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                            MyLevelIndex += 1
                        Next
                    End If
                    If Not MyHierarchy.Hierarchy.IsMeasureHierarchy Then
                        If MyHierarchy.Hierarchy.Structure <> HierarchyStructureEnum.RaggedBalanced Then
                            MyHierarchy.ArrangeLevels()
                        End If
                    End If
                    MyHierarchy.Index = MySecondAxisHierarchyIndex
                    MySecondAxisHierarchyIndex += 1
                    ' Because of the Undefined test, a measure hierarchy on this axis is only
                    ' considered when none was found on axis 0.
                    If mvarMeasurePosition = MeasurePositionEnum.Undefined AndAlso MyHierarchy.Hierarchy.IsMeasureHierarchy Then
                        If MyHierarchy.Index = 0 Then
                            mvarMeasurePosition = MeasurePositionEnum.First
                        ElseIf MyHierarchy.Index = Me.PivotAxes(1).PivotHierarchies.Count - 1 Then
                            mvarMeasurePosition = MeasurePositionEnum.Last
                        Else
                            mvarMeasurePosition = MeasurePositionEnum.Intermediate
                        End If
                    End If
                Next
            End If

            ' Both axes are numbered again without arranging anything. This way each level's index
            ' and owner match the level collections as they stand after ArrangeLevels has run.
            MyLevelIndex = MyStartRow
            If Me.PivotAxes.Count > 0 AndAlso Me.PivotAxes(0).PivotHierarchies.Count > 0 Then
                For Each MyHierarchy In Me.PivotAxes(0).PivotHierarchies
                    If MyHierarchy.DisplayMode = PivotDisplayMode.Simple Then
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                        Next
                        MyLevelIndex += 1
                    Else
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                            MyLevelIndex += 1
                        Next
                    End If
                Next
            End If

            MyLevelIndex = MyStartColumn
            If Me.PivotAxes.Count > 1 AndAlso Me.PivotAxes(1).PivotHierarchies.Count > 0 Then
                For Each MyHierarchy In Me.PivotAxes(1).PivotHierarchies
                    If MyHierarchy.DisplayMode = PivotDisplayMode.Simple Then
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                        Next
                        MyLevelIndex += 1
                    Else
                        For Each MyPivotLevel In MyHierarchy.PivotLevels
                            MyPivotLevel.PivotHierarchy = MyHierarchy
                            MyPivotLevel.Index = MyLevelIndex
                            MyLevelIndex += 1
                        Next
                    End If
                Next
            End If
        End Sub

#End Region


        ''' <summary>
        ''' Holds any object the caller chooses to attach. The class does not read it itself.
        ''' </summary>
        Public Property Tag() As Object
            Get
                Return mvarTag
            End Get
            Set(ByVal value As Object)
                mvarTag = value
            End Set
        End Property
        ''' <summary>
        ''' The notes collection is created on the first read and reused afterwards, so this
        ''' property returns an object rather than Nothing.
        ''' </summary>
        Public ReadOnly Property PivotCellNotes As PivotCellNotes
            Get
                If mvarPivotCellNotes Is Nothing Then
                    mvarPivotCellNotes = New PivotCellNotes
                End If
                Return mvarPivotCellNotes
            End Get
        End Property

    End Class

End Namespace
