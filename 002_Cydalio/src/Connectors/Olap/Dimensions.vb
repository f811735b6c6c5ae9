' Keeps a list of OLAP dimensions that also acts as a base collection object with its own
' generated ID, and looks dimensions up by unique name or by ordinal. Add appends a dimension
' unless CheckingExistingItem finds one with the same unique name, ignoring case, in which case
' the existing index is returned; the two-argument Add can skip that check. The ordinal helpers
' scan the list linearly, and GetDimensionsByOrdinal builds a new collection in ordinal order by
' calling Add on it.
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
Public Class Dimensions
    Inherits List(Of Dimension)
    Implements IBaseCollection
    Protected mvarObjectID As String
    Protected mvarShortTooltip As String

    Public Sub New()
        ' Each collection gets its own GUID-based ObjectID at construction, so the sorted copy
        ' built by GetDimensionsByOrdinal has a different ID from its source.
        Me.mvarObjectID = GuidHelper.GetGUID(False, True)

        Me.mvarShortTooltip = String.Empty

    End Sub

    Public ReadOnly Property ObjectID() As String Implements Cydalio.Common.IObject.ObjectID
        Get
            Return Me.mvarObjectID
        End Get
    End Property

    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements Cydalio.Common.IObject.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements Cydalio.Common.IObject.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements Cydalio.Common.IObject.ShortTooltip
        Get
            Return Me.mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements Cydalio.Common.IObject.SetToolTip

    End Sub

    Public Function Add(ByVal MyCategory As Dimension) As Int32
        Dim IndexAdd As Int32
        Dim CheckingFirst As Boolean
        ' The duplicate check compares UniqueName without regard to case, so adding "Time" when
        ' "TIME" is already present inserts nothing and returns the index of the item already
        ' there.
        CheckingFirst = Not Me.CheckingExistingItem(MyCategory.UniqueName)
        If (CheckingFirst) Then
            ' Inserting at Count appends to the end, so Count - 1 afterwards is the index of the
            ' new item.
            Me.Insert(Count, MyCategory)
            IndexAdd = Count - 1
        Else

            IndexAdd = Me.IndexOf(Me.Item(MyCategory.UniqueName))
        End If

        Add = IndexAdd

    End Function
    Public Function Add(ByVal MyCategory As Dimension, ByVal MyCheck As Boolean) As Int32
        Dim IndexAdd As Int32
        Dim CheckingFirst As Boolean
        Dim CheckLastItem As Boolean
        CheckLastItem = MyCheck
        ' When MyCheck is False the dimension is appended even if its unique name is already
        ' present; Item and CheckingExistingItem then resolve that name only to the first match.
        If CheckLastItem Then
            CheckingFirst = Not Me.CheckingExistingItem(MyCategory.UniqueName)
            If CheckingFirst Then
                Me.Insert(Count, MyCategory)
                IndexAdd = Count - 1
            Else
                IndexAdd = Me.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
        Else
            Me.Insert(Count, MyCategory)
            IndexAdd = Count - 1
        End If

        Add = IndexAdd

    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        ' Starts as False, so an empty collection reports no match; the loop stops at the first
        ' equal name.
        Dim mvarExist As Boolean = Nothing
        For Each itemdmCpt As Dimension In Me
            mvarExist = (itemdmCpt.UniqueName.ToUpper.Equals(Key.ToUpper))

            If (mvarExist) Then
                Exit For
            End If

        Next
        CheckingExistingItem = mvarExist

    End Function

    Default Public Overloads ReadOnly Property Item(Mykey As String) As Dimension
        Get
            Dim _flagNotFound As Boolean
            Dim item1 As Dimension

            ' Here _flagNotFound becomes True when a match is found; with no match, or on an empty
            ' collection, the property returns Nothing.
            _flagNotFound = (Me.Count <= 0)
            If (_flagNotFound) Then
                Item = Nothing
            Else
                For Each item1 In Me
                    _flagNotFound = item1.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                    If _flagNotFound Then
                        Item = item1
                        Exit For

                    End If

                Next

            End If

        End Get
    End Property

#Region " Table Calculations and Analytic Functions "
    ''' <summary>
    ''' Return the dimension with the smallest ordinal in this collection.
    ''' </summary>
    Public ReadOnly Property LeastOrdinalDimension() As Dimension
        Get
            Dim rValue As Dimension
            Dim _Ordinal As Integer
            Dim _Ordinal2 As Integer
            Dim _flagNotFound As Boolean
            Dim item1 As Dimension

            _flagNotFound = (Me.Count <= 0)
            If _flagNotFound Then
                LeastOrdinalDimension = Nothing
            Else
                ' The first item is the starting candidate, and it is replaced only on a strictly
                ' smaller ordinal, so ties keep the earliest item: ordinals 3, 1, 1 give the item
                ' at index 1.
                rValue = Me(0)
                _Ordinal = rValue.Ordinal
                For Each item1 In Me
                    _Ordinal2 = item1.Ordinal
                    _flagNotFound = _Ordinal2 < _Ordinal
                    If _flagNotFound Then
                        rValue = item1
                        _Ordinal = _Ordinal2

                    End If

                Next
                Return rValue

            End If

            Return rValue
        End Get
    End Property
    ''' <summary>
    ''' GIven an ordinal, find the dimension associated with the ordinal. 
    ''' </summary>
    ''' <param name="MyOrdinal"></param>
    ''' <returns>Nothing if not found, 
    ''' dimension if found.</returns>
    Public Function GetDimensionByOrdinal(ByVal MyOrdinal As Int32) As Dimension
        Dim _flagNotFound As Boolean
        Dim item1 As Dimension
        Dim _Ordinal As Int32


        _flagNotFound = (Me.Count <= 0)
        If _flagNotFound Then
            GetDimensionByOrdinal = Nothing
        Else
            ' Returns the first dimension in list order whose Ordinal equals MyOrdinal, or Nothing
            ' once the scan ends without a match.
            For Each item1 In Me
                _Ordinal = item1.Ordinal
                _flagNotFound = _Ordinal.Equals(MyOrdinal)
                If _flagNotFound Then
                    Return item1

                End If

            Next

            Return Nothing

        End If

    End Function
    ''' <summary>
    ''' Reorder the Dimension to the correct order based on the ordinal. 
    ''' </summary>
    Public Function GetDimensionsByOrdinal() As Dimensions
        Dim _flagNotFound As Boolean
        Dim RetVal As Dimensions
        _flagNotFound = (Me.Count <= 0)
        If (_flagNotFound) Then
            Return Nothing
        Else
            ' A single dimension is returned as this same collection rather than a copy, while
            ' longer lists produce a new Dimensions.
            _flagNotFound = (Me.Count <= 1)
            If _flagNotFound Then
                Return Me
            End If
            Dim SortIndex() As Int32 = New Int32(Me.Count - 1) {}
            Dim TempValue As Int32
            Dim i As Int32
            Dim j As Int32
            For i = 0 To Me.Count - 1
                SortIndex(i) = Me(i).Ordinal
            Next
            Dim rst As Dimension

            ' Exchange sort of the ordinal values alone, in ascending order; the dimensions are
            ' matched to these values in the next loop. For ordinals 2, 0, 2 the array becomes 0,
            ' 2, 2.
            For i = SortIndex.GetLowerBound(0) To SortIndex.GetUpperBound(0) - 1
                For j = i + 1 To SortIndex.GetUpperBound(0)

                    If SortIndex(i) > SortIndex(j) Then
                        TempValue = SortIndex(i)
                        SortIndex(i) = SortIndex(j)
                        SortIndex(j) = TempValue


                    End If

                Next j
            Next i

            RetVal = New Dimensions

            ' When two dimensions share an ordinal, each lookup takes the first of them not yet
            ' added, so every dimension is placed once.
            For i = SortIndex.GetLowerBound(0) To SortIndex.GetUpperBound(0)

                rst = Nothing
                For Each item1 As Dimension In Me
                    ' Continuing that example, the lookups pick the item at index 1, then the one
                    ' at index 0, then the one at index 2, because the Contains test skips the
                    ' item already placed with ordinal 2.
                    If item1.Ordinal = SortIndex(i) AndAlso Not RetVal.Contains(item1) Then
                        rst = item1
                        Exit For
                    End If
                Next
                _flagNotFound = Not (rst Is Nothing)
                If _flagNotFound Then
                    RetVal.Add(rst)
                End If
            Next


            ' Both the sort and the matching loop grow with the square of Count.
            Return RetVal

        End If

    End Function

#End Region

End Class
End Namespace
