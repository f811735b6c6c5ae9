' Keeps the ribbon's parameter tab in step with the active pivot table's parameters. When a panel
' changes, the status bar and explorers are reset, and the parameter tab is rebuilt without being
' selected if the pivot table has parameters. The create-parameter dialog rebuilds the same menus
' only after the user confirms it. Rebuilding clears the edit, remove and list items, then re-adds
' one entry per parameter, with each button carrying its parameter for the click handlers. A
' separate lookup tests whether an ID belongs to the current document's linked parameters.
Imports Cydalio.BIAnalysis

Imports Cydalio.DB
Imports Cydalio.DB.DBSchema


Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid


Imports Cydalio.DB.OlapServer

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Parameter Handling"

  Friend Sub OnPanelchanged(ByRef MySender As Cydalio.Win.Controls.SmartPanel) Implements ISmartPanel.OnPanelchanged
    Dim myPivotTable As PivotTable

    SetStatusBarMenus()
    InitialiseExplorers()
    myPivotTable = Me.PivotTable
    If myPivotTable IsNot Nothing Then
      ' The strip is shown only when at least one parameter exists; passing False leaves the
      ' currently selected ribbon tab unchanged.
      If myPivotTable.PivotParameters.Count > 0 Then
        ShowParametersStrip(False)
      End If
      ' The ribbon is rebuilt only when the pivot table reports that a display is available.
      If myPivotTable.IsDisplayAvailable Then
        InitialiseRibbon()
      End If
    End If
  End Sub

  Private Sub OnMenuCreateParameter(ByVal MySender As Object, ByVal e As System.EventArgs)
    Dim myPivotTable As PivotTable = Me.PivotTable
    Dim MyCurrentReport As Solutions.IQuery = Nothing
    Dim Ok As Boolean = False

    ' Without a pivot table the report stays Nothing, so no dialog opens.
    If Not (myPivotTable Is Nothing) Then
      MyCurrentReport = myPivotTable
    End If

    If MyCurrentReport IsNot Nothing Then
      Using myParam As New DialogParameter(MyCurrentReport, Me.ColorSchema)
        AddHandler myParam.OnNewDataSource, AddressOf OnParameterNewDataSource
        myParam.ShowDialog(Me)
        ' DialogOk is read inside the Using block, before the dialog is disposed, and the menus
        ' are refreshed only on confirmation.
        Ok = myParam.DialogOk
      End Using
      If Ok Then
        InitialiseActivePanelParametersMenus(MyCurrentReport)
      End If
    End If
  End Sub


#Region "Parameters In Panels"
  Private Sub InitialiseActivePanelParametersMenus(ByVal MyPivotTable As Solutions.IQuery)
    Dim myParam As Solutions.PivotParameter
    Dim myExec As CVRibbonButton
    Dim myEdit As CVRibbonButton
    Dim myRemove As CVRibbonButton

    RTParameters.Visible = True
    ' Clearing first stops repeated rebuilds from duplicating entries.
    RMParameterEdit.Items.Clear()
    RMParameterRemove.Items.Clear()
    RGParametersList.Items.Clear()
    RMParameterEdit.Text = "Edit"
    RMParameterRemove.Text = "Remove"

    If MyPivotTable.PivotParameters.Count > 0 Then
      For Each myParam In MyPivotTable.PivotParameters
        myEdit = New CVRibbonButton
        myRemove = New CVRibbonButton
        myEdit.Text = myParam.Name
        myRemove.Text = myParam.Name
        ' The Tag carries the parameter, so the shared click handlers can tell which one was
        ' chosen.
        myEdit.Tag = myParam
        myRemove.Tag = myParam

        RMParameterEdit.Items.Add(myEdit)

        RMParameterRemove.Items.Add(myRemove)

        AddHandler myEdit.Click, AddressOf OnMenuParameterEdit
        AddHandler myRemove.Click, AddressOf OnMenuParameterRemove
      Next

      For Each myPanelParam As Solutions.PivotParameter In MyPivotTable.PivotParameters
        RGParametersList.Items.Add(GetParameterToolBar(myPanelParam, False, Nothing))
      Next
    End If

    ' The separator and View Report button follow the toolbars only when at least one exists; for
    ' example, two parameters give two toolbars, a separator and the button.
    If RGParametersList.Items.Count > 0 Then
      RGParametersList.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
      myExec = New CVRibbonButton("View Report")
      myExec.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
      AddHandler myExec.Click, AddressOf OnMenuParameterExecute

      RGParametersList.Items.Add(myExec)
    End If

    ' Empty Edit and Remove menus are hidden.
    RMParameterEdit.Visible = RMParameterEdit.Items.Count > 0
    RMParameterRemove.Visible = RMParameterRemove.Items.Count > 0
    RGParameters.Visible = RTParameters.Visible
  End Sub

  ''' <summary>
  ''' Returns True at the first linked parameter whose ID equals MyID, and False when there is no
  ''' document, no linked parameters or no match.
  ''' </summary>
  Private Function IsParameterInLinkedList(ByVal MyID As String) As Boolean
    Dim MyDoc As IBaseDocument = CurrentDocument
    Dim MyCountParams As Boolean = False
    Dim myLinkedParameter As Solutions.LinkedParameter
    Dim MyResult As Boolean = False
    Dim MyResultFound As Boolean = False
    If MyDoc IsNot Nothing Then
      If MyDoc.LinkedParameters.Count > 0 Then
        MyCountParams = True
      End If
    End If
    If MyCountParams Then
      For Each myLinkedParameter In MyDoc.LinkedParameters
        MyResultFound = myLinkedParameter.ID = MyID
        If MyResultFound Then
          MyResult = True
          Exit For
        End If
      Next
    End If
    Return MyResult
  End Function


#End Region

#End Region

  ''' <summary>
  ''' Shows the parameters tab with the active pivot table's parameter menus; MySelect also brings
  ''' the tab to the front.
  ''' </summary>
  Private Sub ShowParametersStrip(ByVal MySelect As Boolean)
    ' Nothing is shown without an active pivot table.
    If Me.PivotTable Is Nothing Then Return
    InitialiseActivePanelParametersMenus(Me.PivotTable)
    InitialiseLinkedParametersMenus()
    If MySelect Then RTParameters.Selected = True
  End Sub

End Class
