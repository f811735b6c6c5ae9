' Left out (README): written for another table design (PivotTable.IsReadOnly/IsRefreshRequired, SetEditMode, RefreshExplorers: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.51.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

  ''' <summary>
  ''' The ribbon and status bar are refreshed even when there is no current pivot table. A
  ''' read-only table forces edit mode off, but nothing here turns it back on.
  ''' </summary>
  Friend Sub OnPanelchanged(ByRef MySender As Cydalio.Win.Controls.SmartPanel) Implements ISmartPanel.OnPanelchanged
    Dim MyPivotTable As PivotTable
    Dim MyFlag As Boolean
    Dim MyTrue As Boolean

    InitialiseRibbon()
    SetStatusBarMenus()

    MyPivotTable = CType(Me.PivotTable, PivotTable)
    MyFlag = Not (MyPivotTable Is Nothing)

    If (MyFlag = False) Then Exit Sub

    MyTrue = MyPivotTable.IsReadOnly
    If (MyTrue = True) Then
      SetEditMode(False)
    End If

    MyTrue = MyPivotTable.IsRefreshRequired
    If (MyTrue = True) Then
      RefreshExplorers()
    End If

  End Sub

End Class
