' Lets the user edit the member selection of one hierarchy in a design dialog and returns what was
' confirmed. The hierarchy's existing parser objects are isolated from the column, row or filter
' parser, chosen by its axis, and passed in as the dialog's starting state.
Imports Cydalio.Common
Partial Public Class AdomdPivotTable
  Inherits PivotTable

#Region " MemberSelect "

  Private Function GetAddRemoveMembers(ByVal MyHierarchy As Connectors.Olap.Hierarchy, Optional ByVal MyAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.NotVisible) As OlapParser.ParserObjects
    Dim MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
    Dim ParserObjects As OlapParser.ParserObjects, HierarchyObjects As OlapParser.ParserObjects
    Dim DialogDesignHierarchy As Source.DialogDesignHierarchy

    ParserObjects = New OlapParser.ParserObjects
    MyPivotAxisIndex = GetTableAxisIndex(MyHierarchy)
    ' An explicit axis from the caller overrides the detected one; the NotVisible default keeps
    ' GetTableAxisIndex's result.
    If MyAxisIndex <> Cydalio.Olap.Data.PivotAxisIndex.NotVisible Then MyPivotAxisIndex = MyAxisIndex
    ' For any axis other than the three cases, the dialog starts from this empty set.
    HierarchyObjects = New OlapParser.ParserObjects
    Select Case MyPivotAxisIndex
      Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
        HierarchyObjects = Me.ParserBuilder.ColumnParser.ParserObjects.Isolate(MyHierarchy.UniqueName)
      Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
        HierarchyObjects = Me.ParserBuilder.RowParser.ParserObjects.Isolate(MyHierarchy.UniqueName)
      Case Cydalio.Olap.Data.PivotAxisIndex.FilterAxis
        HierarchyObjects = Me.ParserBuilder.FilterParser.ParserObjects.Isolate(MyHierarchy.UniqueName)
    End Select

    DialogDesignHierarchy = New Source.DialogDesignHierarchy(Me, MyHierarchy, PivotData, ImageList16, ColorSchema, Me)
    Try
      With DialogDesignHierarchy
        If MyHierarchy.IsParentChildHierarchy Then
          .Initialize(HierarchyObjects)
        Else
          .Initialize(HierarchyObjects)
        End If
        .ShowDialog()
        ' On cancel, the empty set created above is returned.
        If .DialogOk Then ParserObjects = .ParserObjects
      End With
    Finally
      ' Runs even if ShowDialog throws, so the dialog is always disposed.
      If DialogDesignHierarchy IsNot Nothing Then DialogDesignHierarchy.Dispose()
    End Try
    Return ParserObjects
  End Function
#End Region

End Class
