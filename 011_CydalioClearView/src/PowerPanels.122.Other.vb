' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.122.vb.

Imports System.ComponentModel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions

Partial Public Class PowerPanels

    Private Sub OnRunStartupObjects()
        Try
            If Me.DCStartPage IsNot Nothing Then
                ' A start page that is not a DockStartPage makes this cast throw, and all startup
                ' objects are then skipped.
                Dim MyObjects As List(Of Solutions.SolutionFile) = CType(Me.DCStartPage, DockStartPage).GetStartupObjects
                If Not (MyObjects Is Nothing) AndAlso MyObjects.Count > 0 Then
                    Dim mySolutionFile As Solutions.SolutionFile
                    For Each mySolutionFile In MyObjects
                        Dim MyIsSourceFile As Boolean = mySolutionFile.CanOpen
                        If MyIsSourceFile Then
                            ' Files already open are not executed again, so startup does not
                            ' duplicate a window.
                            If Not IsSolutionFileOpened(mySolutionFile) Then
                                Me.SolutionSource.Execute(mySolutionFile)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As System.Exception
        End Try
    End Sub

End Class
