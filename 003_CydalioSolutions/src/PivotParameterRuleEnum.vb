''' <summary>
''' Which attribute supplies a value: the unique name or caption of a dimension, hierarchy, level,
''' member or measure, a member property, or a cell value.
''' </summary>
Public Enum PivotParameterRuleEnum
    ParamRuleDimensionUniqueName
    ParamRuleDimensionCaption
    ParamRuleHierarchyUniqueName
    ParamRuleHierarchyCaption
    ParamRuleLevelUniqueName
    ParamRuleLevelCaption
    ParamRuleMemberUniqueName
    ParamRuleMemberCaption
    ParamRuleMeasureUniqueName
    ParamRuleMeasureCaption
    ParamRuleMemberPropertyUniqueName
    ParamRuleMemberPropertyValue
    ParamRuleCellValue
End Enum
