' Replays the latest pivot history entry as a query, and reports on or cancels the query held by
' mvarAdomdMDXResult. RefreshQuery restores the data source and query builder from the last
' history entry, then passes the builder's text to ExecuteQuery. IsExecuting and CancelQuery both
' act on the same result object. Each of the three members calls ResetPivotTable when it catches
' an exception.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Conditions
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer.Adomd
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
Inherits PivotTable

#Region " Refresh Query "

    Public Overrides Sub RefreshQuery()

        If IsHistoryOn Then

            If PivotHistories.Count <= 0 Then Exit Sub

            ' The history flag is cleared before replay. Every early exit and the Catch set it
            ' back to True, but after ExecuteQuery runs it is left False here.
            mvarHistoryOn = False

            Try
                'Goto end of list
                Dim h As PivotHistory = PivotHistories(PivotHistories.Count - 1)
                If h Is Nothing Then
                    '---------------------------------------------------------
                    'Something has gone wrong 
                    '(refresh query has been called from elsewhere,
                    'maybe by the customizing of the formatting of   a series
                    '(bars etc.)
                    '-------------------------------------------------------
                    mvarHistoryOn = True 'Turn history off
                    Exit Sub
                Else
                    If h.Tag Is Nothing Then
                        mvarHistoryOn = True 'Turn history off
                        Exit Sub
                    Else
                        mvarCurrentHistoryIndex = h.Index
                        Dim blnPerformQuery As Boolean = True
                        ' Because blnPerformQuery is always True, this branch runs only when the
                        ' Tag's exact runtime type is ParserBuilder. A subclass does not match the
                        ' Is test.
                        If blnPerformQuery = (h.Tag.GetType Is GetType(ParserBuilder)) Then
                            Dim p As ParserBuilder = h.Tag
                            ' The current data source is kept when the entry stored none.
                            If Not h.DataSource Is Nothing Then mvarDataSource = h.DataSource
                            mvarParserBuilder = p.Clone(True)
                            Dim str As String = CStr(mvarParserBuilder)
                            ' A blank or whitespace-only query text skips execution and only
                            ' restores the history flag.
                            If Not String.IsNullOrWhiteSpace(str) Then
                                ExecuteQuery(str, False)
                            Else
                                mvarHistoryOn = True
                            End If
                        Else
                            mvarHistoryOn = True 'Turn history off
                            Exit Sub
                        End If
                    End If
                End If
            Catch ex As Exception
                'Bad state 
                mvarHistoryOn = True 'Turn history off
                Me.ResetPivotTable()
            End Try

        End If

    End Sub

#End Region

#Region " Is Executing "

    Public Overrides ReadOnly Property IsExecuting() As Boolean
        Get
            Try
                ' Returns True only when a result object exists and reports busy. A missing
                ' object, or a caught exception after the reset, yields False.
                If Not mvarAdomdMDXResult Is Nothing Then
                    If mvarAdomdMDXResult.IsBusy Then
                        Return True
                    Else
                        Exit Try
                    End If
                Else
                    Exit Try
                End If
            Catch ex As Exception
                Me.ResetPivotTable()
            End Try
            Return False
        End Get
    End Property

#End Region

#Region " Cancel Query "

    Public Overrides Sub CancelQuery()
        Try
            ' With no result object there is nothing to cancel.
            If Not mvarAdomdMDXResult Is Nothing Then
                mvarAdomdMDXResult.CancelQuery()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Me.ResetPivotTable()
        End Try
    End Sub

#End Region

End Class
'End of file
