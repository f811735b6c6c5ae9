Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source


Partial Public Class PowerWindow
  Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Context Menu Preparation"

#Region "IPowerWindow"


  Private Sub OnMenuCopy(ByVal MySender As Object, ByVal e As System.EventArgs)

    Me.OnPanelCopy(Nothing, System.EventArgs.Empty)

  End Sub

  Private Sub OnMenuPaste(ByVal MySender As Object, ByVal e As System.EventArgs)

    Me.OnPanelPaste(Nothing, System.EventArgs.Empty)

  End Sub

#End Region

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
#End Region

End Class
