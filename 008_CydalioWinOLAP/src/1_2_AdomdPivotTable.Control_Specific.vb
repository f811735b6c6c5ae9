' When Control is released after several cells were picked, converts the first picked member to a
' cube member and keeps every pick whose converted member sits on the same level. If more than one
' qualifies, it raises a MultiCellSelected property change carrying them. The pick list is then
' cleared.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Events Implementation"

    Protected Overrides Sub OnKeyUp(e As System.Windows.Forms.KeyEventArgs)
        Dim cell As Object
        Dim member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim parent As Connectors.Olap.Member
        Dim parents As Connectors.Olap.Members
        Dim sequence As Object
        Dim sibling As Connectors.Olap.Member
        Dim cube As Connectors.Olap.Cube
        Dim isControl As Boolean

        MyBase.OnKeyUp(e)

        ' Reset on every key release, not only Control.
        mvarKeyControl = False

        isControl = (Keys.ControlKey = e.KeyCode)

        If isControl Then
            ' A single pick raises nothing.
            If Me.ControlKeySelections.Count > 1 Then
                cell = Me.ControlKeySelections(0)

                If cell.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                    member = CType(cell, Microsoft.AnalysisServices.AdomdClient.Member)

                    cube = Me.Cube
                    parent = AdomdHelper.GetMember(cube, member)

                    parents = New Connectors.Olap.Members

                    If Not Me.ControlKeySelections Is Nothing AndAlso Me.ControlKeySelections.Count > 1 Then

                        For Each sequence In Me.ControlKeySelections
                            Select Case True
                                Case sequence.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                                    cube = Me.Cube
                                    sibling = AdomdHelper.GetMember(cube, CType(sequence, Microsoft.AnalysisServices.AdomdClient.Member))

                                    ' Level is compared by reference, so the first pick passes
                                    ' too. Picks that cannot be converted are dropped.
                                    If Not sibling Is Nothing AndAlso sibling.Level Is parent.Level Then
                                        parents.Add(sibling)
                                    End If
                                ' PivotMember picks match here but add nothing.
                                Case sequence.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)

                            End Select
                        Next

                        ' Example: picks on levels A, A, B give two entries, so the event fires.
                        If parents.Count > 1 Then
                            OnPropertyChanged(Me, PivotTableEvents.MultiCellSelected, parents)
                        End If
                    End If
                End If
            End If
        End If

        ' Runs whatever key was released.
        Me.ControlKeySelections.Clear()

    End Sub
#End Region



End Class 'eof AdomdPivotTable
