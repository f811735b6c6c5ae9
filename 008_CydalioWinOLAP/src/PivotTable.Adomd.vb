Imports Cydalio.Olap.Data


Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Pre-Formatting Methods"

    ''' <summary>
    ''' Check for occurence levels in the fast-formatting queries
    ''' </summary>
    Private Sub OnRemoveOccurences(MyMode As PivotShowMode)

        Dim clmTemp As List(Of Integer)
        Dim intField As Integer
        Dim plngFieldIndex As Integer
        Dim intFirstColUseableKey As Integer
        Dim rowTemp As List(Of Integer)
        Dim intI As Integer
        Dim intFirstRowKey As Integer
        Dim intSecondColKey As Integer
        Dim blnOccurence As Boolean

        'First, let's get any repeted values in a collection

        'In this version, instead of doing all of this for each range
        'Shove all of the rows/cols that repeat onto a collection
        clmTemp = New List(Of Integer)()
        rowTemp = New List(Of Integer)()


        For intFirstColUseableKey = 0 To mvarFixedColPivotRanges.Count - 1

            For plngFieldIndex = 0 To Me.FixedColPivotRanges(intFirstColUseableKey).Lookups.Count - 1
                ' Lookups after the first Nothing entry in a range are not examined.
                If Me.FixedColPivotRanges(intFirstColUseableKey).Lookups(plngFieldIndex) Is Nothing Then
                    Exit For
                End If
                blnOccurence = Me.FixedColPivotRanges(intFirstColUseableKey).Lookups(plngFieldIndex).IsOccurence

                ' A range with a single lookup qualifies even when that lookup is not flagged as
                ' an occurrence.
                If blnOccurence = True OrElse Me.FixedColPivotRanges(intFirstColUseableKey).Lookups.Count = 1 Then
                    ' A key is added once for each column field with a RemoveOccurences level of 0
                    ' or more, and once for each qualifying lookup. So clmTemp can hold
                    ' duplicates, and each duplicate runs another Add pass below.
                    For intField = 0 To Me.ColFields.Count - 1

                        If Not Me.ColFields(intField).RemoveOccurences Is Nothing Then

                            If Me.ColFields(intField).RemoveOccurences.Level >= 0 Then
                                'shove this col onto the collection
                                'Key is the first col in the range
                                If Me.FixedColPivotRanges.Count = 1 OrElse Me.FixedColPivotRanges.Count = 3 Then
                                    clmTemp.Add(Me.FixedColPivotRanges(intFirstColUseableKey).FirstCol.Col)
                                Else
                                    clmTemp.Add(Me.FixedColPivotRanges(intFirstColUseableKey).CategoryStartCol)
                                End If
                            End If
                        End If


                    Next
                End If

            Next
        Next

        Dim arrAllowedModesForRows = {PivotShowMode.BOTH, PivotShowMode.ROWS, PivotShowMode.RIGHTROWS, PivotShowMode.LEFTROWS}

        For intFirstRowKey = 0 To mvarFixedRowPivotRanges.Count - 1

            For plngFieldIndex = 0 To Me.FixedRowPivotRanges(intFirstRowKey).Lookups.Count - 1

                blnOccurence = Me.FixedRowPivotRanges(intFirstRowKey).Lookups(plngFieldIndex).IsOccurence
                ' In the modes listed above, or with NullRowOccurence set, every row lookup is
                ' treated as an occurrence, whatever its own flag says.
                If Me.NullRowOccurence OrElse arrAllowedModesForRows.Contains(MyMode) Then
                    blnOccurence = True
                End If

                If blnOccurence = True OrElse Me.FixedRowPivotRanges(intFirstRowKey).Lookups.Count = 1 Then
                    For intField = 0 To Me.RowFields.Count - 1

                        If Not Me.RowFields(intField).RemoveOccurences Is Nothing Then

                            If Me.RowFields(intField).RemoveOccurences.Level >= 0 Then
                                'shove this col onto the collection
                                rowTemp.Add(Me.FixedRowPivotRanges(intFirstRowKey).FirstRow.Row)
                            End If
                        End If

                    Next
                End If

            Next

        Next


        ' When nothing was collected, all ranges are left unchanged.
        If clmTemp.Count = 0 And rowTemp.Count = 0 Then
            Exit Sub
        End If


        If Me.ColFields.Count > 0 Then
            'Now go back and sort out the ranges that we need to resize, which will be the ones that are csncerned
            'with this occurence

            For intFirstColUseableKey = 0 To clmTemp.Count - 1

                Debug.Assert(Me.FixedColPivotRanges.UBound >= intFirstColUseableKey)


                ' The loop end is read once when the loop starts, so ranges added by the Add calls
                ' inside it are not visited in this pass.
                For intSecondColKey = 0 To mvarFixedColPivotRanges.Count - 1

                    blnOccurence = False
                    If Me.FixedColPivotRanges(intSecondColKey).Lookups.Count > 0 Then
                        blnOccurence = Me.FixedColPivotRanges(intSecondColKey).Lookups(0).IsOccurence
                    End If

                    ' Only ranges whose first lookup is an occurrence and which hold more than one
                    ' lookup are left alone. Ranges with no lookups count as non-occurrences and
                    ' also get the key.
                    If blnOccurence = True AndAlso Me.FixedColPivotRanges(intSecondColKey).Lookups.Count > 1 Then

                    Else

                        'Note you can remove an occurence of a subset of a non-occuring range!
                        mvarFixedColPivotRanges = Me.FixedColPivotRanges.Add(clmTemp(intFirstColUseableKey), MyMode, True)

                    End If
                Next


                If Me.FixedRowPivotRanges.Count = 0 OrElse Me.FixedColPivotRanges.Exists(Me.FixedRowPivotRanges(0).FirstRow.Col & "," & clmTemp(intFirstColUseableKey)) = False Then
                    Me.FixedColPivotRanges.Add(clmTemp(intFirstColUseableKey), MyMode)  'add to control data only
                End If
            Next

        End If


        'Now for the rows
        For intFirstRowKey = 0 To rowTemp.Count - 1

            ' The range count is read once, so ranges added here do not lengthen the loop.
            For intI = 0 To Me.FixedRowPivotRanges.Count - 1
                mvarFixedRowPivotRanges = Me.FixedRowPivotRanges.Add(rowTemp(intFirstRowKey), MyMode, True)
            Next

            ' Each row key is also added to the calculated row ranges.
            mvarCalculatedRowCols = Me.CalculatedRowCols.Add(rowTemp(intFirstRowKey), MyMode)

        Next


        'Side effect - update the existing row/col ranges - check to see if
        'they need either a COL or ROW navigator
        'BUT when we remove an occurence at a POINT then we CAN allow a sub-total??
        'In either, we don't do it in this method

    End Sub

#End Region

End Class
