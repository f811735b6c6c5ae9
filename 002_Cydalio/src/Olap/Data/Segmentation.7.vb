' Holds the list types for segmentations, segmentation cells and pivot axes, each adding lookups
' or add rules on top of a generic List. Segmentations are keyed by measure name together with
' segment name, compared case-insensitively, and Add returns the index of the existing entry
' instead of inserting a duplicate. Cells are found by their row and column, and a comparer orders
' them by Value, largest first. Pivot axes built from an MDX string are numbered by their position
' at the time they are added.
Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Chart

Namespace Olap.Data

    Partial Public Class Segmentation
        Implements ISegmentation

    End Class

    Public Class Segmentations
        Inherits List(Of Segmentation)
        Public Sub New()
            MyBase.New()
        End Sub
        Public Overloads Function Add(ByVal MyCategory As Segmentation) As Integer
            Dim index As Integer, Found As Boolean
            ' Found is True when no segment with this measure and name exists yet, so the True
            ' branch is the one that appends.
            Found = Not CheckingExistingItem(MyCategory.MeasureName, MyCategory.Name)
            If Found = True Then
                ' Inserting at Count appends, so with three segments listed the new one lands at
                ' index 3, which is the index returned.
                Me.Insert(Me.Count, MyCategory)
                index = (Me.Count - 1)
            Else
                ' A duplicate is not added; the index returned is that of the listed segment with
                ' this measure and name.
                index = Me.IndexOf(Me(MyCategory.MeasureName, MyCategory.Name))
            End If
            Return index
        End Function
        ''' <summary>
        ''' A match needs both the measure name and the name to agree after upper-casing, so
        ''' "sales"/"north" matches "Sales"/"North" but not "Costs"/"North".
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal MyMeasureName As String, ByVal MyKey As String) As Boolean
            Dim MyCategory As Segmentation
            If Me.Count <= 0 Then
                Return False
            End If
            For Each MyCategory In Me
                If MyCategory.MeasureName.ToUpper.Equals(MyMeasureName.ToUpper) Then
                    If MyCategory.Name.ToUpper.Equals(MyKey.ToUpper) Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Uses the same case-insensitive two-part match as CheckingExistingItem and returns the
        ''' first match, or Nothing when the list is empty or nothing matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyMeasureName As String, ByVal Mykey As String) As Segmentation
            Get
                Dim MyCategory As Segmentation
                If Me.Count <= 0 Then
                    Return Nothing
                End If
                For Each MyCategory In Me
                    If MyCategory.MeasureName.ToUpper.Equals(MyMeasureName.ToUpper) Then
                        If MyCategory.Name.ToUpper.Equals(Mykey.ToUpper) Then
                            Return MyCategory
                        End If
                    End If
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Only Name is compared, so a name already used under any measure counts as taken; an
        ''' empty or null name is always rejected.
        ''' </summary>
        Public ReadOnly Property IsValidName(ByVal MyName As String) As Boolean
            Get
                'Checking Duplications.

                Dim MyCategory As Segmentation
                If String.IsNullOrEmpty(MyName) = True Then
                    Return False
                End If
                If Me.Count <= 0 Then
                    Return True
                Else
                    For Each MyCategory In Me
                        If MyCategory.Name.ToUpper.Equals(MyName.ToUpper) = True Then
                            Return False
                        End If
                    Next
                End If
                Return True
            End Get
        End Property
    End Class

    Public Class SegmentationCells
        Inherits List(Of Data.ISegmentationCell)
        Public Property ParentSum As Double
        Public Property FoundSensitivity As Double

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Scans the list in order and returns the first cell whose row and column both match, or
        ''' Nothing if there is none.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Data.ISegmentationCell
            Get
                Dim MyCell As Data.ISegmentationCell
                If Me.Count <= 0 Then
                    Return Nothing
                End If
                For Each MyCell In Me
                    If MyCell.Row = MyRow Then
                        If MyCell.Column = MyColumn Then
                            Return MyCell
                        End If
                    End If
                Next
                Return Nothing
            End Get
        End Property

    End Class

    Public Class SegmentationCellComparer
        Implements IComparer(Of Data.ISegmentationCell)

        <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        End Sub

        ''' <summary>
        ''' With x.Value = 5 and y.Value = 2, 2.CompareTo(5) is negative, so x sorts ahead of y.
        ''' </summary>
        Public Function Compare(ByVal x As Data.ISegmentationCell, ByVal y As Data.ISegmentationCell) As Integer Implements System.Collections.Generic.IComparer(Of Data.ISegmentationCell).Compare
            'Sorted in descending order of Value.
            Return y.Value.CompareTo(x.Value)
        End Function
    End Class

    Public Class PivotAxes
        Inherits List(Of Data.PivotAxis)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overloads Sub Add(ByVal MyMdx As String)
            Dim MyAxis As New Data.PivotAxis
            ' Count is read before the axis is added, so successive calls number the axes 0, 1, 2
            ' and so on, matching their list positions.
            MyAxis.Number = Me.Count
            MyAxis.IsMeasuresDefined = False
            MyAxis.MDX = MyMdx
            Me.Add(MyAxis)
        End Sub

        ''' <summary>
        ''' Appends without any duplicate check and returns the new index; the axis's Number is left
        ''' as the caller set it.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As Data.PivotAxis) As Integer
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End Function
    End Class

End Namespace
