Imports Cydalio.Common
Partial Public Class AdomdPivotTable
  Inherits PivotTable

#Region " MemberSelect "
  ''' <summary>
  ''' Returns the whole Level when all members are chosen, a CVMember carrying the search
  ''' conditions for Contains, BeginsWith or EndsWith, or Nothing when there is no level, no
  ''' option applies, or no conditions were entered.
  ''' </summary>
  Private Function GetSelectMembers(ByVal MyParserLevel As OlapParser.ParserLevel)
    Dim MyLevel As Connectors.Olap.Level, MyMember As Connectors.Olap.CVMember
    Dim MyFilterOption As Connectors.Olap.FilterOptionEnum
    Dim DialogSearchMembersComplex As Source.DialogSearchMembersComplex, SearchCondition As Connectors.Olap.SearchConditions

    If MyParserLevel Is Nothing Then Return Nothing
    If MyParserLevel.Level Is Nothing Then Return Nothing
    MyLevel = MyParserLevel.Level

    DialogSearchMembersComplex = New Source.DialogSearchMembersComplex(MyLevel, ColorSchema, False)
    Try
      With DialogSearchMembersComplex
        .Source = Me
        ' If Execute returns False, MyFilterOption keeps its default value.
        If .Execute() Then MyFilterOption = .FilterOption
        Select Case MyFilterOption
          Case Connectors.Olap.FilterOptionEnum.AllMembers
            Return MyLevel
          Case Connectors.Olap.FilterOptionEnum.Contains, Connectors.Olap.FilterOptionEnum.BeginsWith, Connectors.Olap.FilterOptionEnum.EndsWith
            SearchCondition = .SearchConditions
            ' A search option with no conditions yields Nothing rather than an unfiltered
            ' member.
            If SearchCondition IsNot Nothing AndAlso SearchCondition.Count > 0 Then
              MyMember = New Connectors.Olap.CVMember(MyLevel)
              MyMember.SearchConditions = SearchCondition
              Return MyMember
            End If
        End Select
      End With
    Finally
      ' Runs even after a Return inside the Try, so the dialog is disposed on every path.
      If DialogSearchMembersComplex IsNot Nothing Then DialogSearchMembersComplex.Dispose()
    End Try
    Return Nothing
  End Function

  Private Function GetAddRemoveMembers(ByVal MyHierarchy As Connectors.Olap.Hierarchy, Optional ByVal MyAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.NotVisible) As OlapParser.ParserObjects
    Dim MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
    Dim ParserObjects As OlapParser.ParserObjects, HierarchyObjects As OlapParser.ParserObjects
    Dim DialogDesignHierarchy As Source.DialogDesignHierarchy

    ' Returned unchanged when the dialog is not accepted, so callers get an empty collection,
    ' never Nothing.
    ParserObjects = New OlapParser.ParserObjects
    MyPivotAxisIndex = GetTableAxisIndex(MyHierarchy)
    ' An explicit axis overrides the axis the hierarchy currently sits on.
    If MyAxisIndex <> Cydalio.Olap.Data.PivotAxisIndex.NotVisible Then MyPivotAxisIndex = MyAxisIndex
    ' Stays empty for any other axis, so the dialog opens with nothing preloaded.
    HierarchyObjects = New OlapParser.ParserObjects
    Select Case MyPivotAxisIndex
      Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
        HierarchyObjects = CType(Parser.ColumnAxis.ParserObjects.FindByHierarchy(MyHierarchy.UniqueName), OlapParser.ParserObjects)
      Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
        HierarchyObjects = CType(Parser.RowAxis.ParserObjects.FindByHierarchy(MyHierarchy.UniqueName), OlapParser.ParserObjects)
      Case Cydalio.Olap.Data.PivotAxisIndex.FilterAxis
        HierarchyObjects = CType(Parser.FilterAxis.ParserObjects.FindByHierarchy(MyHierarchy.UniqueName), OlapParser.ParserObjects)
    End Select

    DialogDesignHierarchy = New Source.DialogDesignHierarchy(Me, MyHierarchy, PivotData, Images, ColorSchema, Me)
    Try
      With DialogDesignHierarchy
        ' Parent-child hierarchies are shown as a tree, others as a flat list.
        If MyHierarchy.IsParentChild Then
          .LoadTreeMembers(HierarchyObjects)
        Else
          .LoadListMembers(HierarchyObjects)
        End If
        .ShowDialog()
        If .IsAccepted Then ParserObjects = CType(.SelectedObjects, OlapParser.ParserObjects)
      End With
    Finally
      If DialogDesignHierarchy IsNot Nothing Then DialogDesignHierarchy.Dispose()
    End Try
    Return ParserObjects
  End Function
#End Region

End Class
