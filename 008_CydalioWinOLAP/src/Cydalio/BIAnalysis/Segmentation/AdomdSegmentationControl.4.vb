' Restores the newest pivot history snapshot and re-runs it. RefreshQuery returns early while
' IsExecuting is true, and turns history mode off when the history is empty. A snapshot whose
' query is exactly an SAData sets the data source, clones the query into mvarSAData and calls
' ExecuteHistory, while any other outcome sets mvarHistoryOn and clears mvarCheckSnapshot.
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis
Imports Microsoft.VisualBasic
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

#Region "Querying"

         Public Overrides Sub RefreshQuery()
            If (Me.IsExecuting) Then Return

            ' With no entries there is nothing to restore, so history mode is turned off.
            If (Me.History.Count <= 0) Then
                Me.mvarHistoryOn = False : Exit Sub
            End If

            If Not Me.IsExecuting Then

                Me.mvarCheckSnapshot = True

                '###### Restore the last Snaphost including the DataSource and Query
                Dim idx As Integer = Me.History.Count - 1
                Dim ph As Olap.Data.PivotHistory = Me.History(idx)


                If (ph Is Nothing) Then Me.mvarHistoryOn = True : Exit Sub
                If (ph.OLAPQuery Is Nothing) Then Me.mvarHistoryOn = True : Exit Sub
                Me.mvarCurrentHistoryIndex = ph.Index

                Try

                    ' This is an exact type test, so a type derived from SAData takes the Else
                    ' branch.
                    If (GetType(SAData) Is ph.OLAPQuery.GetType) Then
                        If (Not ph.DataSource Is Nothing) Then
                            Me.mvarDataSource = ph.DataSource
                        End If

                        Me.mvarSAData = DirectCast(ph.OLAPQuery, SAData).Clone(True)

                        ' A DataSource of Nothing leaves the current data source in place for this
                        ' run.
                        Me.ExecuteHistory()

                    Else
                        Me.mvarHistoryOn = True
                        Me.mvarCheckSnapshot = False
                    End If

                Catch ex As Exception
                    Me.mvarHistoryOn = True
                    Me.mvarCheckSnapshot = False
                    ' An error leaves the flags as they are for a snapshot that cannot be run.
                    Me.ShowError(ex)                        'EACH CONTROL SHOULD DISPLAY THEIR OWN ERROR MESSAGE            
                Finally

                End Try

            End If
        End Sub

#End Region

#Region "Properties"

        Public Overrides ReadOnly Property IsExecuting() As Boolean
            Get
                Try
                    ' Without a command object the property falls through to False.
                    Dim isRunning As Boolean = Not Me.cmdRun Is Nothing

                    If (isRunning) Then
                        Return MyBase.IsCommandRunning(Me.cmdRun)
                    End If
                Catch ex As Exception
                End Try

                Return False
            End Get
        End Property

        

#End Region
    End Class
End Namespace
