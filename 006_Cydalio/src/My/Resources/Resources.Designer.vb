Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 1 0 0 310 200 50 52 
        ''[Data]
        ''ChartType=ebcsLine
        ''Stacked=0
        ''Databound=True
        ''MultiReportData=False
        ''Stat=0
        ''SoftData=False
        ''DefShowEmpty=False
        ''DataOrientation=ebcBottom
        ''DateTimeMode=ebcBaseCountAuto
        ''[nChartStyle]
        ''V=-1
        ''[ContourToolV2Data]
        ''V=260,260,0,0,2000,-2000,10,1000,-1000,4,4,0,0,0,0,0,0,0,0,7,777215,14,0,1,0,7,127,7,16711680,9,16777215
        ''[ColorMapToolV2]
        ''V=0,0,4,1000,-1000,0,16777215
        ''[LabelTool:Labels.Axis.Name]
        ''Living=1
        ''[LabelTool:Labels]
        ''Evaluate=9
        ''DataFields=16
        ''KeyFields=16
        ''DateFor [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property Chart3DPropBag() As String
            Get
                Return ResourceManager.GetString("Chart3DPropBag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PivotTableStyle_Black() As String
            Get
                Return ResourceManager.GetString("PivotTableStyle_Black", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PivotTableStyle_Blue() As String
            Get
                Return ResourceManager.GetString("PivotTableStyle_Blue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PivotTableStyle_Silver() As String
            Get
                Return ResourceManager.GetString("PivotTableStyle_Silver", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property CalculatedMember() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CalculatedMember", resourceCulture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CalculatedMemberIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CalculatedMemberIcon", resourceCulture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CalculatedMember16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CalculatedMember16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckSyntax16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckSyntax16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Clear() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Clear", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Clear16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Clear16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dimension16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Dimension16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Editor16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Editor16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Function16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Function16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Measure16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Measure16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Member16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Member16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NamedSet16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NamedSet16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OK", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PeriodToDate() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PeriodToDate", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property c1frictn0217() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("c1frictn0217", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property c1frictn0218() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("c1frictn0218", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditorProperties() As String
            Get
                Return ResourceManager.GetString("EditorProperties", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditorPropertiesMeasures() As String
            Get
                Return ResourceManager.GetString("EditorPropertiesMeasures", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditorPropertiesNamedSets() As String
            Get
                Return ResourceManager.GetString("EditorPropertiesNamedSets", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AddFile() As String
            Get
                Return ResourceManager.GetString("AddFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdvancedOptions() As String
            Get
                Return ResourceManager.GetString("AdvancedOptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Common_Set() As String
            Get
                Return ResourceManager.GetString("Common_Set", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Comparison() As String
            Get
                Return ResourceManager.GetString("Comparison", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Condition() As String
            Get
                Return ResourceManager.GetString("Condition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dimension() As String
            Get
                Return ResourceManager.GetString("Dimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExactMatch() As String
            Get
                Return ResourceManager.GetString("ExactMatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter() As String
            Get
                Return ResourceManager.GetString("Filter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterByHierarchy() As String
            Get
                Return ResourceManager.GetString("FilterByHierarchy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterByProperty() As String
            Get
                Return ResourceManager.GetString("FilterByProperty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterByType() As String
            Get
                Return ResourceManager.GetString("FilterByType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterByValue() As String
            Get
                Return ResourceManager.GetString("FilterByValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FindOptions() As String
            Get
                Return ResourceManager.GetString("FindOptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatString() As String
            Get
                Return ResourceManager.GetString("FormatString", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formula() As String
            Get
                Return ResourceManager.GetString("Formula", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GeneralOptions() As String
            Get
                Return ResourceManager.GetString("GeneralOptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MatchCase() As String
            Get
                Return ResourceManager.GetString("MatchCase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MemberName() As String
            Get
                Return ResourceManager.GetString("MemberName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParentHierarchy() As String
            Get
                Return ResourceManager.GetString("ParentHierarchy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Results() As String
            Get
                Return ResourceManager.GetString("Results", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STR_Custom() As String
            Get
                Return ResourceManager.GetString("STR_Custom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STR_Drill_down_next_level() As String
            Get
                Return ResourceManager.GetString("STR_Drill_down_next_level", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SearchText() As String
            Get
                Return ResourceManager.GetString("SearchText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sentence_Search() As String
            Get
                Return ResourceManager.GetString("Sentence_Search", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Value() As String
            Get
                Return ResourceManager.GetString("Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Working() As String
            Get
                Return ResourceManager.GetString("Working", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable0() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable1() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable2() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable3() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable4() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable5() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterAvailable6() As String
            Get
                Return ResourceManager.GetString("ParameterAvailable6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem0() As String
            Get
                Return ResourceManager.GetString("ParameterItem0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem1() As String
            Get
                Return ResourceManager.GetString("ParameterItem1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem2() As String
            Get
                Return ResourceManager.GetString("ParameterItem2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem3() As String
            Get
                Return ResourceManager.GetString("ParameterItem3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem4() As String
            Get
                Return ResourceManager.GetString("ParameterItem4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem5() As String
            Get
                Return ResourceManager.GetString("ParameterItem5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem6() As String
            Get
                Return ResourceManager.GetString("ParameterItem6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem7() As String
            Get
                Return ResourceManager.GetString("ParameterItem7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem8() As String
            Get
                Return ResourceManager.GetString("ParameterItem8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem9() As String
            Get
                Return ResourceManager.GetString("ParameterItem9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem10() As String
            Get
                Return ResourceManager.GetString("ParameterItem10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem11() As String
            Get
                Return ResourceManager.GetString("ParameterItem11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem12() As String
            Get
                Return ResourceManager.GetString("ParameterItem12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem13() As String
            Get
                Return ResourceManager.GetString("ParameterItem13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem14() As String
            Get
                Return ResourceManager.GetString("ParameterItem14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParameterItem15() As String
            Get
                Return ResourceManager.GetString("ParameterItem15", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
