' Lets the pivot grid step through its query history and trim it. MoveNext and MoveLast restore a
' stored entry: they switch to the entry's data source, replace the parser with a clone of the
' stored one and rerun its MDX. UpdateHistory cuts the entries from the current index onward.
' mvarHistoryOn is set False while an entry is being restored.
Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region " Private Variables "
#End Region

#Region " History "

    ''' <summary>
    ''' Loads the entry at mvarCurrentHistoryIndex, not the one after it. Nothing happens unless the
    ''' history holds at least two entries.
    ''' </summary>
    Public Sub MoveNext() Implements Cydalio.Solutions.IQueryHistory.MoveNext
        Dim wNoNext As Boolean
        Dim wParser As Cydalio.OlapParser.ParserBuilder
        Dim wMdX As String
        Dim wToExecute As Boolean

        wNoNext = PivotHistories.Count <= 1
        If wNoNext Then Exit Sub
        ' mvarHistoryOn is set back to True only on the early exits and on the unmatched-tag
        ' branch.
        mvarHistoryOn = False
        Try
            Dim wHistory As Cydalio.Olap.Data.PivotHistory = PivotHistories.Item(mvarCurrentHistoryIndex)

            wNoNext = wHistory Is Nothing
            If wNoNext Then
                mvarHistoryOn = True
                Exit Sub
            End If

            wNoNext = wHistory.Tag Is Nothing
            If wNoNext Then
                mvarHistoryOn = True
                Exit Sub
            End If

            ' The entry's own Index becomes the current position, so later trimming starts from
            ' it.
            mvarCurrentHistoryIndex = wHistory.Index

            Select Case True
                ' Only an entry whose Tag is exactly a ParserBuilder is replayed; a subclass would
                ' not match this type test.
                Case wHistory.Tag.GetType Is GetType(Cydalio.OlapParser.ParserBuilder)
                    wToExecute = Not wHistory.DataSource Is Nothing
                    If wToExecute Then
                        mvarDataSource = CType(wHistory.DataSource, Cydalio.Solutions.DataSource)
                        ' The PivotData is rebuilt from mvarParserBuilder before that field is
                        ' replaced below, so it uses the MDX of the query that was showing before.
                        Me.KeepPivotMeasures()
                        wToExecute = Not mvarPivotData Is Nothing
                        If wToExecute Then
                            mvarPivotData = New Cydalio.Olap.Data.PivotData(Cube, mvarParserBuilder.DefaultMdx, True)
                        Else
                            mvarPivotData = New Cydalio.Olap.Data.PivotData(Cube, mvarParserBuilder.DefaultMdx, True)
                        End If
                    End If
                    wParser = CType(wHistory.Tag, Cydalio.OlapParser.ParserBuilder)
                    ' The clone becomes the live parser, so later edits go to the copy rather than
                    ' to the parser stored in the history entry.
                    mvarParserBuilder = wParser.Clone(True)
                    wMdX = mvarParserBuilder.DefaultMdx
                    ' A null or empty MDX restores the parser without running any query.
                    wToExecute = Not String.IsNullOrEmpty(wMdX)
                    If wToExecute Then
                        ExecuteQuery(wMdX, False)
                    End If
                Case Else
                    mvarHistoryOn = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works like MoveNext but always restores the final entry, Count - 1, and makes it current.
    ''' </summary>
    Public Sub MoveLast() Implements Cydalio.Solutions.IQueryHistory.MoveLast
        Dim wNoBack As Boolean
        Dim wParser As Cydalio.OlapParser.ParserBuilder
        Dim wMdX As String
        Dim wToExecute As Boolean

        wNoBack = PivotHistories.Count <= 1
        If wNoBack Then Exit Sub
        mvarHistoryOn = False
        Try
            Dim wHistory As Cydalio.Olap.Data.PivotHistory = PivotHistories.Item(PivotHistories.Count - 1)

            wNoBack = wHistory Is Nothing
            If wNoBack Then
                mvarHistoryOn = True
                Exit Sub
            End If

            wNoBack = wHistory.Tag Is Nothing
            If wNoBack Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = wHistory.Index

            Select Case True
                Case wHistory.Tag.GetType Is GetType(Cydalio.OlapParser.ParserBuilder)
                    wToExecute = Not wHistory.DataSource Is Nothing
                    If wToExecute Then
                        mvarDataSource = CType(wHistory.DataSource, Cydalio.Solutions.DataSource)
                        Me.KeepPivotMeasures()
                        wToExecute = Not mvarPivotData Is Nothing
                        If wToExecute Then
                            mvarPivotData = New Cydalio.Olap.Data.PivotData(Cube, mvarParserBuilder.DefaultMdx, True)
                        Else
                            mvarPivotData = New Cydalio.Olap.Data.PivotData(Cube, mvarParserBuilder.DefaultMdx, True)
                        End If
                    End If
                    wParser = CType(wHistory.Tag, Cydalio.OlapParser.ParserBuilder)
                    mvarParserBuilder = wParser.Clone(True)
                    wMdX = mvarParserBuilder.DefaultMdx
                    wToExecute = Not String.IsNullOrEmpty(wMdX)
                    If wToExecute Then
                        ExecuteQuery(wMdX, False)
                    End If
                Case Else
                    mvarHistoryOn = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current entry and every entry after it. For example, with Count 5 and a current
    ''' index of 2, entries 2, 3 and 4 are removed and entries 0 and 1 remain. It needs at least two
    ''' entries and an index below Count.
    ''' </summary>
    Private Sub UpdateHistory()
        Dim wIndex As Int32
        Dim wArr As ArrayList
        Dim [wEnd] As Int32
        Dim wProceed As Boolean

        wProceed = mvarCurrentHistoryIndex < PivotHistories.Count AndAlso PivotHistories.Count > 1
        If Not wProceed Then Exit Sub

        ' The entries are copied into a separate list first so that removing them does not shift
        ' the positions still being read.
        wArr = New ArrayList
        [wEnd] = PivotHistories.Count - 1
        For wIndex = mvarCurrentHistoryIndex To [wEnd]
            wArr.Add(PivotHistories.Item(wIndex))
        Next

        wProceed = wArr.Count > 0
        If Not wProceed Then Exit Sub

        ' An exception stops any further removals and is not raised to the caller.
        Try
            For wIndex = 0 To wArr.Count - 1
                PivotHistories.Remove(CType(wArr.Item(wIndex), Cydalio.Olap.Data.PivotHistory))
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RunHistory()
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Menus "
    ''' <summary>
    ''' The base class adds no items to ParentNode; derived classes may override this method.
    ''' </summary>
    Protected Overridable Sub AddLevels(ByVal ParentNode As ToolStripMenuItem)

    End Sub
#End Region

End Class

End Namespace
