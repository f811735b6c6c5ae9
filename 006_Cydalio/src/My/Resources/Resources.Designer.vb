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
    End Module
End Namespace
