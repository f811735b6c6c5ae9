' Rebuilds the Linked Parameters ribbon group from the current document's linked parameters. Each
' linked parameter whose ID resolves to a document parameter gets a toolbar, built with its linked
' parameters passed along. A View Report button is then appended, wired to
' OnMenuParameterExecuteLinked.
Imports Cydalio.BIAnalysis
Imports Cydalio.DB
Imports Cydalio.DB.DBSchema
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports Cydalio.DB.OlapServer

Partial Public Class PowerPanels

  Private Sub InitialiseLinkedParametersMenus()
    Dim myDoc As IBaseDocument = CurrentDocument
    Dim myLinkedParameter As Solutions.LinkedParameter
    Dim MyParam As Solutions.PivotParameter
    Dim myNew As CVRibbonButton
    Dim myCreate As Boolean = False

    ' The group is emptied on every call, so with no document or no linked parameters it stays
    ' empty.
    RGLinkedParameters.Items.Clear()

    If myDoc IsNot Nothing AndAlso myDoc.LinkedParameters.Count > 0 Then
      myCreate = True
    End If

    If myCreate Then
      For Each myLinkedParameter In myDoc.LinkedParameters
        MyParam = myDoc.GetParameter(myLinkedParameter.ID)
        ' A linked ID with no matching parameter is skipped and gets no toolbar.
        If MyParam IsNot Nothing Then
          RGLinkedParameters.Items.Add(GetParameterToolBar(MyParam, True, myLinkedParameter.LinkedParameters))
        End If
      Next

      ' This tests the other group, RGParametersList, not this one, so the separator and button
      ' can appear even when no toolbar was added.
      If RGParametersList.Items.Count > 0 Then
        RGLinkedParameters.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        myNew = New CVRibbonButton("View Report")
        myNew.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        AddHandler myNew.Click, AddressOf OnMenuParameterExecuteLinked
        RGLinkedParameters.Items.Add(myNew)
      End If
    End If
  End Sub

End Class
