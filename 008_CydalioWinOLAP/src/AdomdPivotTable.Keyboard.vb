' Adds Ctrl-key shortcuts to the ADOMD pivot grid. The base key handling runs first, then the Ctrl
' state is recorded. Ctrl+F opens the filter dialog for the hierarchy behind the current cell.
' Ctrl+Y toggles a null setting when null suppression is on, Ctrl+Z drills up when drilling is
' allowed, and Ctrl+C and Ctrl+P do nothing here.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim CurrentObject As Object
        Dim CurrentHierarchy As Connectors.Olap.Hierarchy
        Dim bFound As Boolean
        Dim MeasureCube As Connectors.Olap.Cube

        MyBase.OnKeyDown(e)
        ' Recorded for every key before the early exit, so it becomes False after any plain key
        ' press.
        mvarKeyControl = e.Control

        If Not e.Control Then Exit Sub

        Select Case e.KeyCode
            Case Keys.C

            Case Keys.F
                ' Filtering is offered only in normal query usage mode.
                If Me.QueryUsageMode <> QueryUsageMode.Normal Then Exit Sub

                CurrentObject = Me.GetUserData(Me.Row, Me.Col)
                If CurrentObject Is Nothing Then Exit Sub

                CurrentHierarchy = Nothing
                bFound = True

                ' The first Case whose test is True runs. Each test compares the exact runtime
                ' type, so a subclass of these types matches nothing and leaves CurrentHierarchy
                ' as Nothing.
                Select Case bFound
                    Case CurrentObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                        MeasureCube = Me.Cube
                        ' A raw ADOMD member is resolved to its hierarchy through the helper,
                        ' using this pivot's cube.
                        CurrentHierarchy = AdomdHelper.GetParentHeirarchy(MeasureCube, CType(CurrentObject, Microsoft.AnalysisServices.AdomdClient.Member))

                    Case CurrentObject.GetType Is GetType(PivotMember)
                        CurrentHierarchy = CType(CurrentObject, PivotMember).Hierarchy

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Hierarchy)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Hierarchy)

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Level)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Level).Hierarchy

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Member)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Member).Hierarchy

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Measure)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Measure).Hierarchy

                End Select

                ' Reached even when no Case matched, so the dialog can receive Nothing.
                Me.FilterDialog(CurrentHierarchy)

            Case Keys.P

            Case Keys.Y
                If Me.NullSuppression Then
                    Me.ToggleNullAlways()
                End If

            Case Keys.Z
                If Me.CanDrill Then
                    ' Drill up
                    Me.DrillUp()
                End If

        End Select

    End Sub



End Class
