' Stores rectangular pivot ranges, each given by RowFrom, RowTo, ColumnFrom and ColumnTo plus a
' Caption, and answers position and caption queries over them by scanning the list in order.
' Ranges enter through Add, which drops any range whose four bounds match a stored one. The filter
' properties and methods build new PivotRanges through that same Add, so their results are
' deduplicated too. MinRow, MaxRow, MinCol and MaxCol give the bounding box, which the merging
' methods use to fold same-caption groups into one enclosing range. Clone copies the list without
' one row or column, picked by show mode, and can shift later ranges back by one.
Namespace Olap.Data

    ''' <summary>
    ''' Every lookup here returns the first match in list order, so when stored ranges overlap, the
    ''' order in which they were added decides the answer.
    ''' </summary>
    Public Class PivotRanges
        Inherits List(Of PivotRange)

#Region " Items "

        ''' <summary>
        ''' Appends the range only if no stored range has the same four bounds; Caption is not
        ''' compared, so a range with new text but existing bounds is silently dropped.
        ''' </summary>
        Public Sub Add(ByVal MyCategory As PivotRange)

            If Not CheckingExistingItem(MyCategory) Then

                ' Inserting at Count appends to the end, which keeps insertion order for the
                ' first-match lookups.
                Me.Insert(Me.Count, MyCategory)

            End If

        End Sub

        Public Sub Add(ByVal MyCategory As PivotRange, ByVal MyMerge As Boolean)
            Dim result As Boolean
            If MyMerge Then
                result = Not CheckingExistingItem(MyCategory)
            Else
                ' With MyMerge False this behaves exactly like the single-argument Add.
                result = Not CheckingExistingItem(MyCategory)
                If result Then Me.Insert(Me.Count, MyCategory)
            End If
        End Sub

        ''' <summary>
        ''' Returns True when some stored range has identical RowFrom, RowTo, ColumnFrom and
        ''' ColumnTo; Caption plays no part.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal MyCategory As PivotRange) As Boolean

            Dim result As Boolean = True

            ' An empty list can hold no duplicate, so the loop is skipped.
            If Me.Count <= 0 Then

                result = False

            Else

                For i As Integer = 0 To Me.Count - 1

                    If Me(i).RowFrom = MyCategory.RowFrom Then

                        If Me(i).RowTo = MyCategory.RowTo Then

                            If Me(i).ColumnFrom = MyCategory.ColumnFrom Then

                                If Me(i).ColumnTo = MyCategory.ColumnTo Then

                                    ' result still holds its initial True here, so a full
                                    ' four-bound match reports an existing item.
                                    Return result

                                End If

                            End If

                        End If

                    End If

                Next

                ' Reached only when no stored range matched all four bounds.
                result = False

            End If

            Return result

        End Function

        ''' <summary>
        ''' True when MyCol lies after some range's first column and no later than its last; for a
        ''' range on columns 2..4, MyCol 2 gives False while 3 and 4 give True.
        ''' </summary>
        Public Function CheckingExistingColumn(ByVal MyCol As Integer) As Boolean

            Dim result As Boolean = False

            If Me.Count <= 0 Then

                result = False

            Else

                For i As Integer = 0 To Me.Count - 1

                    If Me(i).ColumnFrom < MyCol AndAlso Me(i).ColumnTo >= MyCol Then

                        Return True

                    End If

                Next

                result = False

            End If

            Return result

        End Function

        ''' <summary>
        ''' Row counterpart of CheckingExistingColumn: for a range on rows 5..7, MyRow 5 gives False
        ''' while 6 and 7 give True.
        ''' </summary>
        Public Function CheckingExistingRow(ByVal MyRow As Integer) As Boolean

            Dim result As Boolean = False

            If Me.Count <= 0 Then

                result = False

            Else

                For i As Integer = 0 To Me.Count - 1

                    If Me(i).RowFrom < MyRow AndAlso Me(i).RowTo >= MyRow Then

                        Return True

                    End If

                Next

                result = False

            End If

            Return result

        End Function

        ''' <summary>
        ''' Matches only on the top-left corner (RowFrom and ColumnFrom); the far bounds are
        ''' ignored.
        ''' </summary>
        Public Function CheckingExistingRowCol(ByVal MyRow As Integer, ByVal MyCol As Integer) As Boolean

            Dim result As Boolean = False

            If Me.Count <= 0 Then Return False

            For i As Integer = 0 To Me.Count - 1

                If Me(i).RowFrom = MyRow AndAlso Me(i).ColumnFrom = MyCol Then

                    Return True

                End If

            Next

            Return result

        End Function

        ''' <summary>
        ''' Finds the first range whose row span covers MyRow and whose first column equals MyCol
        ''' exactly; a MyCol inside the span but past ColumnFrom finds nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then
                    Return Nothing
                End If

                For Each mycat As PivotRange In Me

                    If MyRow >= mycat.RowFrom Then

                        If MyRow <= mycat.RowTo Then

                            If MyCol = mycat.ColumnFrom Then

                                Return mycat

                            End If

                        End If

                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Returns the stored instance whose four bounds equal those of MyRange, letting a caller
        ''' swap a probe range for the stored one that carries the Caption.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyRange As PivotRange) As PivotRange
            Get
                If Me.Count <= 0 Then
                    Return Nothing
                End If

                For Each mycat As PivotRange In Me

                    If MyRange.RowFrom = mycat.RowFrom Then

                        If MyRange.RowTo = mycat.RowTo Then

                            If MyRange.ColumnFrom = mycat.ColumnFrom Then

                                If MyRange.ColumnTo = mycat.ColumnTo Then

                                    Return mycat

                                End If

                            End If

                        End If

                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Same test as Item(MyRow, MyCol) plus an exact, case-sensitive Caption match.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyCaption As String, ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each mycat As PivotRange In Me

                    If MyRow >= mycat.RowFrom Then

                        If MyRow <= mycat.RowTo Then

                            If mycat.ColumnFrom = MyCol AndAlso mycat.Caption.Equals(MyCaption) Then

                                Return mycat

                            End If

                        End If

                    End If

                Next

                Return Nothing

            End Get
        End Property

#End Region

#Region " Inner Range "

        ''' <summary>
        ''' True when each bound of MyRange is no greater than the matching bound of some stored
        ''' range; e.g. MyRange rows 1..2, cols 1..1 against a stored rows 2..3, cols 1..4 passes
        ''' all four tests.
        ''' </summary>
        Public ReadOnly Property IsInnerRange(ByVal MyRange As PivotRange) As Boolean

            Get

                Dim result As Boolean = False

                If Me.Count <= 0 Then

                    result = False
                    Return result

                End If

                For Each myCat As PivotRange In Me

                    If MyRange.RowFrom <= myCat.RowFrom AndAlso MyRange.RowTo <= myCat.RowTo AndAlso MyRange.ColumnFrom <= myCat.ColumnFrom AndAlso MyRange.ColumnTo <= myCat.ColumnTo Then

                        result = True
                        Return result

                    End If

                Next

                Return result

            End Get
        End Property

        ''' <summary>
        ''' Returns the first stored range that fully encloses the given rectangle; e.g. a stored
        ''' rows 1..5, cols 2..4 encloses a query of rows 2..3, cols 3..3.
        ''' </summary>
        Public ReadOnly Property ItemByInnerRange(ByVal MyRowFrom As Integer, ByVal MyRowTo As Integer, ByVal MyColFrom As Integer, ByVal MyColTo As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each myRange As PivotRange In Me

                    If myRange.RowFrom <= MyRowFrom AndAlso myRange.RowTo >= MyRowTo AndAlso myRange.ColumnFrom <= MyColFrom AndAlso myRange.ColumnTo >= MyColTo Then

                        Return myRange

                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Uses the same four comparisons as IsInnerRange but returns the matching stored range
        ''' instead of a flag.
        ''' </summary>
        Public ReadOnly Property ItemByInnerRange(ByVal MyRange As PivotRange) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each mycat As PivotRange In Me

                    If MyRange.RowFrom <= mycat.RowFrom AndAlso MyRange.RowTo <= mycat.RowTo AndAlso MyRange.ColumnFrom <= mycat.ColumnFrom AndAlso MyRange.ColumnTo <= mycat.ColumnTo Then

                        Return mycat

                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Looks only at stored ranges whose Caption equals MyRange's. The axis and the single flag
        ''' decide which bounds must match exactly and which may be contained.
        ''' </summary>
        Public ReadOnly Property IsItemPresent(ByVal MyRange As PivotRange, Optional ByVal MyCheckOnSingleRowCol As Boolean = False, Optional ByVal MyPivotAxis As PivotAxisIndex = PivotAxisIndex.AxisIndexColumn) As Boolean
            Get
                If Me.Count <= 0 Then Return False

                Dim mycheck As Boolean = False

                Select Case MyPivotAxis

                    ' On the column axis with the single flag set, the columns must match exactly
                    ' and MyRange's row span must lie inside the stored one.
                    Case PivotAxisIndex.AxisIndexColumn

                        If MyCheckOnSingleRowCol Then

                            For Each myCat As PivotRange In Me

                                mycheck = myCat.Caption.Equals(MyRange.Caption)
                                If mycheck Then

                                    If MyRange.RowFrom >= myCat.RowFrom AndAlso MyRange.RowTo <= myCat.RowTo AndAlso MyRange.ColumnFrom = myCat.ColumnFrom AndAlso MyRange.ColumnTo = myCat.ColumnTo Then
                                        Return True
                                    End If

                                End If

                            Next

                        Else

                            ' Without the single flag, the row span must lie inside while both
                            ' column bounds of MyRange must be at or beyond the stored ones.
                            For Each myCat As PivotRange In Me

                                mycheck = myCat.Caption.Equals(MyRange.Caption)
                                If mycheck Then

                                    If MyRange.RowFrom >= myCat.RowFrom AndAlso MyRange.RowTo <= myCat.RowTo AndAlso MyRange.ColumnFrom >= myCat.ColumnFrom AndAlso MyRange.ColumnTo >= myCat.ColumnTo Then
                                        Return True
                                    End If

                                End If

                            Next

                        End If

                    Case PivotAxisIndex.AxisIndexRow

                        ' On the row axis with the single flag set, the rows must match exactly
                        ' and MyRange's column span must lie inside the stored one.
                        If MyCheckOnSingleRowCol Then

                            For Each myCat As PivotRange In Me

                                mycheck = myCat.Caption.Equals(MyRange.Caption)
                                If mycheck Then

                                    If MyRange.RowFrom = myCat.RowFrom AndAlso MyRange.RowTo = myCat.RowTo AndAlso MyRange.ColumnFrom >= myCat.ColumnFrom AndAlso MyRange.ColumnTo <= myCat.ColumnTo Then
                                        Return True
                                    End If

                                End If

                            Next

                        Else

                            For Each myCat As PivotRange In Me

                                mycheck = myCat.Caption.Equals(MyRange.Caption)
                                If mycheck Then

                                    If MyRange.RowFrom >= myCat.RowFrom AndAlso MyRange.RowTo <= myCat.RowTo AndAlso MyRange.ColumnFrom >= myCat.ColumnFrom AndAlso MyRange.ColumnTo >= myCat.ColumnTo Then
                                        Return True
                                    End If

                                End If

                            Next

                        End If

                End Select

                ' Also reached for any axis value other than the two handled above.
                Return False

            End Get
        End Property

#End Region

#Region " Row Col "

        ''' <summary>
        ''' Finds the first range that starts on MyRow and whose column span covers MyCol; only
        ''' RowFrom is compared, so a range that starts on an earlier row is not found.
        ''' </summary>
        Public ReadOnly Property ItemByRow(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each myrange As PivotRange In Me

                    If MyCol >= myrange.ColumnFrom AndAlso MyCol <= myrange.ColumnTo AndAlso myrange.RowFrom = MyRow Then

                        Return myrange

                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Boolean form of ItemByRow with the same test.
        ''' </summary>
        Public ReadOnly Property IsItemPresentByRow(ByVal MyRow As Integer, ByVal MyCol As Integer) As Boolean
            Get
                If Me.Count <= 0 Then Return False

                For Each myCat As PivotRange In Me

                    If MyCol >= myCat.ColumnFrom AndAlso MyCol <= myCat.ColumnTo AndAlso myCat.RowFrom = MyRow Then

                        Return True

                    End If

                Next

                Return False

            End Get
        End Property

#End Region

#Region " Col "

        ''' <summary>
        ''' Same test as Item(MyRow, MyCol): the row span must cover MyRow and the first column must
        ''' equal MyCol.
        ''' </summary>
        Public ReadOnly Property ItemByCol(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each myrange As PivotRange In Me

                    If MyRow >= myrange.RowFrom AndAlso MyRow <= myrange.RowTo AndAlso myrange.ColumnFrom = MyCol Then
                        Return myrange
                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Boolean form of ItemByCol with the same test.
        ''' </summary>
        Public ReadOnly Property IsItemPresentByCol(ByVal MyRow As Integer, ByVal MyCol As Integer) As Boolean
            Get

                If Me.Count <= 0 Then Return False

                For Each myCat As PivotRange In Me

                    If MyRow >= myCat.RowFrom AndAlso MyRow <= myCat.RowTo AndAlso myCat.ColumnFrom = MyCol Then
                        Return True
                    End If

                Next

                Return False

            End Get
        End Property

#End Region

#Region " Caption "

        ''' <summary>
        ''' Returns the first range with an exact, case-sensitive Caption match, or Nothing if there
        ''' is none.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyCaption As String) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each mycat As PivotRange In Me

                    If mycat.Caption.Equals(MyCaption) Then

                        Return mycat

                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Always returns a new list, empty when nothing matches, so callers can test Count without
        ''' a Nothing check.
        ''' </summary>
        Public ReadOnly Property ItemsByCaption(ByVal MyCaption As String) As PivotRanges
            Get
                Dim myrange As New PivotRanges

                If Me.Count <= 0 Then Return myrange

                For Each mypivotrange As PivotRange In Me

                    If mypivotrange.Caption.Equals(MyCaption) Then
                        ' Goes through this class's Add, so two stored ranges with the same
                        ' caption and identical bounds yield only one entry.
                        myrange.Add(mypivotrange)
                    End If

                Next

                Return myrange

            End Get
        End Property

        ''' <summary>
        ''' Keeps ranges with the caption that start on MyRow; ranges that only pass through MyRow
        ''' are left out.
        ''' </summary>
        Public ReadOnly Property ItemsByCaptionOnSelectedRow(ByVal MyCaption As String, ByVal MyRow As Integer) As PivotRanges
            Get

                Dim myrange As New PivotRanges

                If Me.Count <= 0 Then Return myrange

                For Each mypivotrange As PivotRange In Me

                    If mypivotrange.Caption.Equals(MyCaption) AndAlso mypivotrange.RowFrom = MyRow Then

                        myrange.Add(mypivotrange)

                    End If

                Next

                Return myrange

            End Get
        End Property

        ''' <summary>
        ''' Keeps ranges with the caption that start on MyCol.
        ''' </summary>
        Public ReadOnly Property ItemsByCaptionOnSelectedCol(ByVal MyCaption As String, ByVal MyCol As Integer) As PivotRanges
            Get
                Dim myrange As New PivotRanges

                If Me.Count <= 0 Then Return myrange

                For Each mypivotrange As PivotRange In Me

                    If mypivotrange.Caption.Equals(MyCaption) AndAlso mypivotrange.ColumnFrom = MyCol Then

                        myrange.Add(mypivotrange)

                    End If

                Next

                Return myrange

            End Get
        End Property

#End Region

#Region " Row Col Col "

        ''' <summary>
        ''' Property form of CheckingExistingRowCol that returns the range instead of a flag.
        ''' </summary>
        Public ReadOnly Property GetItemByRowCol(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each myrange As PivotRange In Me

                    If myrange.RowFrom = MyRow AndAlso myrange.ColumnFrom = MyCol Then

                        Return myrange

                    End If

                Next

                Return Nothing

            End Get
        End Property

#End Region

#Region " Min Max Col Row "

        ''' <summary>
        ''' Smallest RowFrom over all ranges, seeded from the first item.
        ''' </summary>
        Public ReadOnly Property MinRow() As Integer
            Get
                ' -1 marks an empty list; the merge methods test for this value before using the
                ' bounds.
                If Me.Count <= 0 Then Return -1

                Dim _row As Integer = Me(0).RowFrom

                For Each mycat As PivotRange In Me

                    If mycat.RowFrom < _row Then _row = mycat.RowFrom

                Next

                Return _row
            End Get
        End Property

        ''' <summary>
        ''' Largest RowTo over all ranges, or -1 when empty.
        ''' </summary>
        Public ReadOnly Property MaxRow() As Integer
            Get
                If Me.Count <= 0 Then Return -1

                Dim _row As Integer = Me(0).RowTo

                For Each mycat As PivotRange In Me

                    If mycat.RowTo > _row Then _row = mycat.RowTo

                Next

                Return _row
            End Get
        End Property

        ''' <summary>
        ''' Smallest ColumnFrom over all ranges, or -1 when empty.
        ''' </summary>
        Public ReadOnly Property MinCol() As Integer
            Get
                If Me.Count <= 0 Then Return -1

                Dim _col As Integer = Me(0).ColumnFrom

                For Each mycat As PivotRange In Me

                    If mycat.ColumnFrom < _col Then _col = mycat.ColumnFrom

                Next

                Return _col

            End Get
        End Property

        ''' <summary>
        ''' Largest ColumnTo over all ranges, or -1 when empty.
        ''' </summary>
        Public ReadOnly Property MaxCol() As Integer
            Get
                If Me.Count <= 0 Then Return -1

                Dim _col As Integer = Me(0).ColumnTo

                For Each mycat As PivotRange In Me

                    If mycat.ColumnTo > _col Then _col = mycat.ColumnTo

                Next

                Return _col

            End Get
        End Property

#End Region

#Region " Merging "

        ''' <summary>
        ''' Builds one enclosing range for each caption used by more than one stored range. A group
        ''' qualifies only if it spans more than one row and more than one column and holds exactly
        ''' one range per row of its span. The result holds the new bounding ranges, not the stored
        ''' ones.
        ''' </summary>
        Public Function GetMergedRangesFixedRow() As PivotRanges

            Dim myresult As New PivotRanges
            Dim myCaptions As Cydalio.Common.Strings.CPStrings
            Dim myExcludeRowPivotRanges As Cydalio.Common.Strings.CPStrings
            Dim _compResult As Boolean

            If Me.Count <= 0 Then Return myresult

            myCaptions = New Cydalio.Common.Strings.CPStrings

            '1- captions of all ranges
            For Each myCat As PivotRange In Me
                myCaptions.Add(myCat.Caption)
            Next

            ' The loop above adds one caption per range, so this is True whenever the list is
            ' non-empty.
            _compResult = (myCaptions.Count > 0)

            If _compResult Then

                myExcludeRowPivotRanges = New Cydalio.Common.Strings.CPStrings

                Dim exCaption As String
                Dim _count As Integer

                '2- captions used by more than one range
                For Each exCaption In myCaptions

                    _count = 0

                    ' Counts ranges with this caption and stops at the second one, which is enough
                    ' to mark the caption as shared.
                    For Each myCat As PivotRange In Me

                        If myCat.Caption.Equals(exCaption) Then

                            _count += 1

                            If _count > 1 Then

                                myExcludeRowPivotRanges.Add(myCat.Caption)

                                Exit For

                            End If

                        End If

                    Next

                Next

                _compResult = (myExcludeRowPivotRanges.Count > 0)

                If _compResult Then

                    Dim exRow As String
                    Dim mergedcat As PivotRanges
                    Dim _from As Integer, _to As Integer, _minCol As Integer, _maxCol As Integer
                    Dim tmpcat As PivotRange
                    Dim isleft As Boolean

                    'exclude range
                    For Each exRow In myExcludeRowPivotRanges

                        ' ItemsByCaption drops ranges with identical bounds, so a caption repeated
                        ' only on duplicate bounds yields a single range and fails the test below.
                        mergedcat = Me.ItemsByCaption(exRow)

                        If (mergedcat IsNot Nothing AndAlso mergedcat.Count > 1) Then

                            _from = mergedcat.MinRow
                            _to = mergedcat.MaxRow
                            _minCol = mergedcat.MinCol
                            _maxCol = mergedcat.MaxCol

                            If _from = -1 Then Continue For
                            If _to = -1 Then Continue For

                            ' A group that stays within a single row is never merged.
                            If _from >= _to Then Continue For

                            If _minCol = -1 Then Continue For
                            If _maxCol = -1 Then Continue For

                            ' A group that stays within a single column is never merged.
                            If _minCol >= _maxCol Then Continue For

                            ' One range per row is required: ranges on rows 2, 3 and 4 give 4 - 2
                            ' + 1 = 3, which equals Count 3, while a gap at row 3 with Count 2
                            ' fails.
                            If (_to - _from + 1) = mergedcat.Count Then

                                isleft = False

                                For Each tmpcat In mergedcat

                                    If tmpcat.RowFrom >= _from AndAlso tmpcat.RowTo <= _to AndAlso tmpcat.ColumnFrom = _minCol AndAlso tmpcat.ColumnTo = _maxCol Then

                                        isleft = True

                                    Else

                                        isleft = False

                                    End If

                                Next

                                If isleft Then

                                    ' The new range is built from the group's bounding rows and
                                    ' columns; e.g. three ranges on rows 2..4, each on columns
                                    ' 1..3, yield one range with rows 2..4 and columns 1..3.
                                    myresult.Add(New PivotRange(_from, _to, _minCol, _maxCol))

                                Else
                                    Continue For
                                End If

                            Else
                                Continue For
                            End If

                        Else

                            Continue For

                        End If

                    Next

                End If

            End If

            Return myresult

        End Function

        ''' <summary>
        ''' Judges MyInnerRange against the ranges that share its Caption and start on its RowFrom,
        ''' using their bounding box.
        ''' </summary>
        Public Function CheckInnerRangeOnSelectedRow(ByVal MyInnerRange As PivotRange) As Boolean

            Dim result As Boolean = False

            Dim scatPivotRanges As PivotRanges

            Dim _minRow As Integer, _maxRow As Integer, _minCol As Integer, _maxCol As Integer, r As Boolean, c As Boolean

            ' Every candidate starts on MyInnerRange.RowFrom, so _minRow equals that row.
            scatPivotRanges = ItemsByCaptionOnSelectedRow(MyInnerRange.Caption, MyInnerRange.RowFrom)
            If Not (scatPivotRanges IsNot Nothing AndAlso scatPivotRanges.Count > 0) Then Return False

            _minRow = scatPivotRanges.MinRow
            _maxRow = scatPivotRanges.MaxRow
            _minCol = scatPivotRanges.MinCol
            _maxCol = scatPivotRanges.MaxCol

            '1
            r = (_minRow < _maxRow)
            ' True as soon as any candidate reaches past its starting row, whatever MyInnerRange's
            ' own bounds are.
            If r Then Return True

            '2
            r = (MyInnerRange.RowFrom = _minRow AndAlso MyInnerRange.RowTo = _maxRow AndAlso MyInnerRange.ColumnFrom = _minCol AndAlso MyInnerRange.ColumnTo = _maxCol)
            ' True when MyInnerRange equals the candidates' whole bounding box.
            If r Then Return True

            '3
            r = (MyInnerRange.RowFrom = _minRow AndAlso MyInnerRange.RowTo = _maxRow)

            ' Once the rows match the box, the answer depends only on whether the columns lie
            ' inside it; e.g. box columns 1..5 accept 2..3 and reject 4..6.
            If r Then

                c = (MyInnerRange.ColumnFrom >= _minCol AndAlso MyInnerRange.ColumnTo <= _maxCol)
                If c Then

                    Return True

                Else

                    Return False

                End If

            End If
            ' Reached when the rows do not match the box; result is still False here.
            Return result

        End Function

        ''' <summary>
        ''' Builds enclosing ranges for shared captions as GetMergedRangesFixedRow does, but the
        ''' group's column bounds from MinCol and MaxCol are stored in _minRow and _maxRow.
        ''' </summary>
        Public Function GetMergedRangesFixedCol() As PivotRanges

            Dim myresult As New PivotRanges
            Dim myCaptions As Cydalio.Common.Strings.CPStrings
            Dim myExcludeColPivotRanges As Cydalio.Common.Strings.CPStrings
            Dim _compResult As Boolean

            If Me.Count <= 0 Then Return myresult

            myCaptions = New Cydalio.Common.Strings.CPStrings

            '1- captions of all ranges
            For Each myCat As PivotRange In Me
                myCaptions.Add(myCat.Caption)
            Next

            _compResult = (myCaptions.Count > 0)

            If _compResult Then

                myExcludeColPivotRanges = New Cydalio.Common.Strings.CPStrings

                Dim exCaption As String
                Dim _count As Integer

                '2- captions used by more than one range
                For Each exCaption In myCaptions

                    _count = 0

                    For Each myCat As PivotRange In Me

                        If myCat.Caption.Equals(exCaption) Then

                            _count += 1

                            If _count > 1 Then

                                myExcludeColPivotRanges.Add(myCat.Caption)

                                Exit For

                            End If

                        End If

                    Next

                Next

                _compResult = (myExcludeColPivotRanges.Count > 0)

                If _compResult Then

                    Dim exCol As String
                    Dim mergedcat As PivotRanges
                    Dim _from As Integer, _to As Integer, _minRow As Integer, _maxRow As Integer
                    Dim tmpcat As PivotRange
                    Dim isleft As Boolean

                    For Each exCol In myExcludeColPivotRanges

                        mergedcat = Me.ItemsByCaption(exCol)

                        If (mergedcat IsNot Nothing AndAlso mergedcat.Count > 1) Then

                            _from = mergedcat.MinRow
                            _to = mergedcat.MaxRow
                            _minRow = mergedcat.MinCol
                            _maxRow = mergedcat.MaxCol

                            If _from = -1 Then Continue For
                            If _to = -1 Then Continue For

                            If _from >= _to Then Continue For

                            If _minRow = -1 Then Continue For
                            If _maxRow = -1 Then Continue For

                            If _minRow >= _maxRow Then Continue For

                            ' One range per column is required: the column span held in _maxRow
                            ' and _minRow must equal the number of ranges in the group.
                            If (_maxRow - _minRow + 1) = mergedcat.Count Then

                                isleft = False

                                For Each tmpcat In mergedcat

                                    ' Each range must lie within the group's column span and cover
                                    ' the group's full row span.
                                    If tmpcat.ColumnFrom >= _minRow AndAlso tmpcat.ColumnTo <= _maxRow AndAlso tmpcat.RowFrom = _from AndAlso tmpcat.RowTo = _to Then

                                        isleft = True

                                    Else

                                        isleft = False

                                    End If

                                Next

                                If isleft Then

                                    ' The new range takes the group's bounding rows and the column
                                    ' bounds held in _minRow and _maxRow.
                                    myresult.Add(New PivotRange(_from, _to, _minRow, _maxRow))

                                Else
                                    Continue For
                                End If

                            Else
                                Continue For
                            End If

                        Else

                            Continue For

                        End If

                    Next

                End If

            End If

            Return myresult

        End Function

        ''' <summary>
        ''' Judges MyInnerRange against the ranges that share its Caption and start on its
        ''' ColumnFrom, using their bounding box.
        ''' </summary>
        Public Function CheckInnerRangeOnSelectedColumn(ByVal MyInnerRange As PivotRange) As Boolean

            Dim result As Boolean = False

            Dim scatPivotRanges As PivotRanges

            Dim _minRow As Integer, _maxRow As Integer, _minCol As Integer, _maxCol As Integer, r As Boolean, c As Boolean

            scatPivotRanges = ItemsByCaptionOnSelectedCol(MyInnerRange.Caption, MyInnerRange.ColumnFrom)
            If Not (scatPivotRanges IsNot Nothing AndAlso scatPivotRanges.Count > 0) Then Return False

            _minRow = scatPivotRanges.MinRow
            _maxRow = scatPivotRanges.MaxRow
            _minCol = scatPivotRanges.MinCol
            _maxCol = scatPivotRanges.MaxCol

            '1
            r = (MyInnerRange.RowFrom = _minRow AndAlso MyInnerRange.RowTo = _maxRow AndAlso MyInnerRange.ColumnFrom = _minCol AndAlso MyInnerRange.ColumnTo = _maxCol)
            If r Then Return True

            '2
            c = (MyInnerRange.ColumnFrom = _minCol AndAlso MyInnerRange.ColumnTo = _maxCol)

            ' Once the columns match the box, the answer depends only on whether the rows lie
            ' inside it; e.g. box rows 2..8 accept 3..5 and reject 7..9.
            If c Then

                r = (MyInnerRange.RowFrom >= _minRow AndAlso MyInnerRange.RowTo <= _maxRow)
                If r Then

                    Return True

                Else

                    Return False

                End If

            End If
            ' Reached when the columns do not match the box; result is still False here.
            Return result

        End Function

        ''' <summary>
        ''' Keeps ranges whose ColumnCount and RowCount are both 1, i.e. single cells.
        ''' </summary>
        Public ReadOnly Property SingleRanges As PivotRanges
            Get

                Dim myresult As PivotRanges
                Dim myrange As PivotRange

                myresult = New PivotRanges

                If Me.Count <= 0 Then

                    Return myresult

                Else

                    For Each myrange In Me

                        If myrange.ColumnCount = 1 AndAlso myrange.RowCount = 1 Then

                            myresult.Add(myrange)

                        End If

                    Next

                End If

                Return myresult

            End Get
        End Property

#End Region

#Region " Get Range By Row "

        ''' <summary>
        ''' Returns the first range that contains the cell (MyRow, MyCol) on both axes, unlike
        ''' ItemByRow and ItemByCol, which need an exact start.
        ''' </summary>
        Public ReadOnly Property GetFixedRowItem(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotRange
            Get
                If Me.Count <= 0 Then Return Nothing

                For Each _curPivotRange As PivotRange In Me
                    If MyRow >= _curPivotRange.RowFrom AndAlso MyRow <= _curPivotRange.RowTo AndAlso MyCol >= _curPivotRange.ColumnFrom AndAlso MyCol <= _curPivotRange.ColumnTo Then

                        Return _curPivotRange

                    End If
                Next

                Return Nothing

            End Get
        End Property

#End Region

#Region " Get Ranges From "

        ''' <summary>
        ''' Keeps ranges that start strictly after MyRange ends; with MyRange.RowTo 4, only ranges
        ''' with RowFrom 5 or more are kept.
        ''' </summary>
        Public Function GetRangesAboveRow(ByVal MyRange As PivotRange) As PivotRanges

            Dim myresult As PivotRanges = New PivotRanges

            If Me.Count <= 0 Then Return myresult

            For Each myr As PivotRange In Me

                If myr.RowFrom > MyRange.RowTo Then myresult.Add(myr)

            Next

            Return myresult

        End Function

        ''' <summary>
        ''' Keeps ranges whose RowFrom is strictly greater than MyIndex.
        ''' </summary>
        Public Function GetRangesAboveRow(ByVal MyIndex As Integer) As PivotRanges

            Dim myresult As PivotRanges = New PivotRanges

            If Me.Count <= 0 Then Return myresult

            For Each myr As PivotRange In Me
                If myr.RowFrom > MyIndex Then
                    myresult.Add(myr)
                End If
            Next

            Return myresult

        End Function

        ''' <summary>
        ''' Keeps ranges whose RowFrom is MyIndex or greater, so a range starting on MyIndex is
        ''' included.
        ''' </summary>
        Public Function GetRangesBelowRow(ByVal MyIndex As Integer) As PivotRanges

            Dim myresult As PivotRanges = New PivotRanges

            If Me.Count <= 0 Then Return myresult

            For Each myr As PivotRange In Me

                If myr.RowFrom >= MyIndex Then myresult.Add(myr)

            Next

            Return myresult

        End Function

        ''' <summary>
        ''' Keeps ranges whose first column is strictly after MyRange's last column.
        ''' </summary>
        Public Function GetRangesAboveCol(ByVal MyRange As PivotRange) As PivotRanges

            Dim myresult As PivotRanges = New PivotRanges

            If Me.Count <= 0 Then Return myresult

            For Each myr As PivotRange In Me

                If myr.ColumnFrom > MyRange.ColumnTo Then myresult.Add(myr)

            Next

            Return myresult

        End Function

        ''' <summary>
        ''' Keeps ranges whose ColumnFrom is MyIndex or greater.
        ''' </summary>
        Public Function GetRangesAboveCol(ByVal MyIndex As Integer) As PivotRanges

            Dim myresult As PivotRanges = New PivotRanges

            If Me.Count <= 0 Then Return myresult

            For Each myr As PivotRange In Me

                If myr.ColumnFrom >= MyIndex Then
                    myresult.Add(myr)
                End If

            Next

            Return myresult

        End Function

        ''' <summary>
        ''' Keeps ranges whose ColumnFrom is MyIndex or greater.
        ''' </summary>
        Public Function GetRangesBelowCol(ByVal MyIndex As Integer) As PivotRanges

            Dim myresult As PivotRanges = New PivotRanges

            If Me.Count <= 0 Then Return myresult

            For Each myr As PivotRange In Me

                If myr.ColumnFrom >= MyIndex Then myresult.Add(myr)

            Next

            Return myresult

        End Function

        ''' <summary>
        ''' Returns a new list without the ranges that start at MyIndex, on the row or column axis
        ''' chosen by MyPivotShowMode. With MyAdjust, ranges that start after MyIndex move back by
        ''' one to close the gap.
        ''' </summary>
        Public Function Clone(ByVal MyIndex As Integer, ByVal MyPivotShowMode As PivotShowMode, Optional ByVal MyAdjust As Boolean = False) As PivotRanges

            Dim myresult As New PivotRanges

            ' An empty list gives an empty result.
            If Me.Count <= 0 Then

            Else

                ' Each listed group of mode values picks an axis; a mode in neither group falls
                ' through and returns an empty list.
                Select Case CInt(MyPivotShowMode)

                    Case 4, 5, 10, 11, 16, 17, 22, 23, 28, 29, 33, 34, 38, 39, 43, 44, 48, 49, 53, 54

                        Dim exrow As Boolean

                        For Each myr As PivotRange In Me

                            'remove the row at MyIndex
                            exrow = (myr.RowFrom <> MyIndex)

                            If exrow Then

                                ' The shift is applied to the object that Clone returns, not to
                                ' myr.
                                Dim myc As PivotRange = myr.Clone
                                ' Only ranges that start after the removed row move up, e.g. with
                                ' MyIndex 3 a range on rows 5..6 becomes 4..5, while one on rows
                                ' 1..2 stays put.
                                exrow = (myc.RowFrom > MyIndex AndAlso MyAdjust)
                                If exrow Then

                                    myc.RowFrom -= 1
                                    myc.RowTo -= 1

                                End If

                                myresult.Add(myc)

                            End If

                        Next

                    ' Column counterpart: ranges that start on column MyIndex are dropped.
                    Case 2, 3, 8, 9, 14, 15, 20, 21, 26, 27, 31, 32, 36, 37, 41, 42, 46, 47, 51, 52

                        Dim exrow As Boolean

                        For Each myr As PivotRange In Me

                            'remove the column at MyIndex
                            exrow = (myr.ColumnFrom <> MyIndex)

                            If exrow Then

                                Dim myc As PivotRange = myr.Clone
                                ' With MyAdjust and MyIndex 3, a range on columns 5..6 becomes
                                ' 4..5.
                                exrow = (myc.ColumnFrom > MyIndex AndAlso MyAdjust)
                                If exrow Then

                                    myc.ColumnFrom -= 1
                                    myc.ColumnTo -= 1

                                End If

                                myresult.Add(myc)

                            End If

                        Next

                End Select

            End If

            Return myresult

        End Function

#End Region

    End Class

End Namespace
