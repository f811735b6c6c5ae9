' Stand-in for Analysis Services' cube actions and KPIs, declared in the cube file (<Action>, <Kpi>, see
' SampleCube.xml). An action is served through the MDSCHEMA_ACTIONS rowset for each coordinate it applies to
' (Cells: a measure of the cube; LevelMembers: a member of its target level; else its target), its content
' built from its template for that coordinate ({Name}: the member's name, escaped in a URL; {Coordinate}: the
' coordinate). A KPI is read through CubeDef.Kpis; its value, goal, status, trend and weight are MDX
' expressions that KPIValue("name"), KPIGoal, KPIStatus, KPITrend and KPIWeight evaluate over the facts.
Imports System.Globalization

Namespace Microsoft.AnalysisServices.AdomdClient

    Public NotInheritable Class Kpi
        Inherits MetadataObject

        Friend Cube As CubeDef
        Friend Folder As String = ""
        Friend StatusGraphicName As String = ""
        Friend TrendGraphicName As String = ""
        ''' <summary>The MDX expression of each part: Value, Goal, Status, Trend, Weight.</summary>
        Friend ReadOnly Expressions As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property DisplayFolder As String
            Get
                Return Folder
            End Get
        End Property

        ''' <summary>The cube file nests no KPI under another.</summary>
        Public ReadOnly Property ParentKpi As Kpi
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property StatusGraphic As String
            Get
                Return StatusGraphicName
            End Get
        End Property

        Public ReadOnly Property TrendGraphic As String
            Get
                Return TrendGraphicName
            End Get
        End Property

        ''' <summary>A part's measure, as Analysis Services names the hidden measure holding it.</summary>
        Friend Function PartName(part As String) As String
            Return "[Measures]." & CubeStore.Bracket(Name & " " & part)
        End Function

        Friend Overrides Function SchemaRow() As PropertyCollection
            Return [Property].Row("CATALOG_NAME", Cube.Catalog, "CUBE_NAME", Cube.Name, "MEASUREGROUP_NAME", Cube.Name,
                                  "KPI_NAME", Name, "KPI_CAPTION", Caption, "KPI_DESCRIPTION", Description, "KPI_DISPLAY_FOLDER", Folder,
                                  "KPI_VALUE", PartName("Value"), "KPI_GOAL", PartName("Goal"), "KPI_STATUS", PartName("Status"),
                                  "KPI_TREND", PartName("Trend"), "KPI_WEIGHT", PartName("Weight"),
                                  "KPI_STATUS_GRAPHIC", StatusGraphicName, "KPI_TREND_GRAPHIC", TrendGraphicName)
        End Function
    End Class

    ''' <summary>An action of the cube file.</summary>
    Friend NotInheritable Class CubeAction
        Friend Cube As CubeDef
        Friend Name, Caption, Description, Target, Content, Application As String
        Friend ActionType, TargetType As Integer

        ''' <summary>MDACTION_TYPE_* by name.</summary>
        Friend Shared ReadOnly Types As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {
            {"URL", &H1}, {"HTML", &H2}, {"Statement", &H4}, {"Dataset", &H8}, {"Rowset", &H10}, {"CommandLine", &H20},
            {"Proprietary", &H40}, {"Report", &H80}, {"DrillThrough", &H100}}

        ''' <summary>The coordinate types the client asks for, by name.</summary>
        Friend Shared ReadOnly TargetTypes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {
            {"Cube", 1}, {"Cells", 2}, {"Hierarchy", 3}, {"Level", 4}, {"DimensionMembers", 5}, {"HierarchyMembers", 6}, {"LevelMembers", 7}}

        ''' <summary>The action's row for a coordinate it applies to (its target when none is asked); Nothing when it does not apply.</summary>
        Friend Function Row(coordinate As String) As PropertyCollection
            If coordinate Is Nothing Then coordinate = If(Target, Cube.UniqueName)
            Dim memberName As String = Nothing
            Select Case TargetType
                Case TargetTypes("Cells")
                    If Not Cube.MeasureList.Any(Function(m) m.UniqueName.Equals(coordinate, StringComparison.OrdinalIgnoreCase)) AndAlso Not coordinate.StartsWith("(") Then Return Nothing
                Case TargetTypes("LevelMembers")
                    Dim member = Cube.AllHierarchies().SelectMany(Function(h) h.MemberList).FirstOrDefault(Function(m) m.UniqueName.Equals(coordinate, StringComparison.OrdinalIgnoreCase))
                    If member Is Nothing OrElse Not member.Level.UniqueName.Equals(Target, StringComparison.OrdinalIgnoreCase) Then Return Nothing
                    memberName = member.Name
                Case TargetTypes("Cube")
                    If Not coordinate.Equals(Cube.UniqueName, StringComparison.OrdinalIgnoreCase) AndAlso Not coordinate.Equals(Cube.Name, StringComparison.OrdinalIgnoreCase) Then Return Nothing
                Case Else
                    If Not coordinate.Equals(Target, StringComparison.OrdinalIgnoreCase) Then Return Nothing
            End Select
            Dim text = Content.Replace("{Coordinate}", coordinate)
            If memberName IsNot Nothing Then text = text.Replace("{Name}", If(ActionType = Types("URL"), Uri.EscapeDataString(memberName), memberName))
            Return [Property].Row("CATALOG_NAME", Cube.Catalog, "SCHEMA_NAME", "", "CUBE_NAME", Cube.Name, "ACTION_NAME", Name,
                                  "ACTION_TYPE", ActionType, "COORDINATE", coordinate, "COORDINATE_TYPE", TargetType,
                                  "ACTION_CAPTION", If(Caption, Name), "DESCRIPTION", If(Description, ""), "CONTENT", text,
                                  "APPLICATION", If(Application, ""), "INVOCATION", 1)
        End Function
    End Class

    Friend Module CubeObjects

        Private Function Attr(element As XElement, name As String, Optional otherwise As String = Nothing) As String
            Dim a = element.Attribute(name)
            Return If(a Is Nothing, otherwise, a.Value)
        End Function

        ''' <summary>The cube element's actions and KPIs.</summary>
        Friend Sub Read(cube As CubeDef, c As XElement)
            For Each a In c.Elements("Action")
                cube.ActionList.Add(New CubeAction With {.Cube = cube, .Name = Attr(a, "Name"), .Caption = Attr(a, "Caption"),
                    .Description = Attr(a, "Description"), .Target = Attr(a, "Target"), .Content = Attr(a, "Content", ""),
                    .Application = Attr(a, "Application"), .ActionType = CubeAction.Types(Attr(a, "Type")),
                    .TargetType = CubeAction.TargetTypes(Attr(a, "TargetType"))})
            Next
            For Each k In c.Elements("Kpi")
                Dim kpi As New Kpi With {.Cube = cube, .mName = Attr(k, "Name"), .mUniqueName = CubeStore.Bracket(Attr(k, "Name")),
                    .mCaption = Attr(k, "Caption"), .mDescription = Attr(k, "Description", ""), .Folder = Attr(k, "DisplayFolder", ""),
                    .StatusGraphicName = Attr(k, "StatusGraphic", ""), .TrendGraphicName = Attr(k, "TrendGraphic", "")}
                For Each part In {"Value", "Goal", "Status", "Trend", "Weight"}
                    If Attr(k, part) IsNot Nothing Then kpi.Expressions(part) = Attr(k, part)
                Next
                cube.KpiList.Add(kpi)
            Next
        End Sub

        ''' <summary>The MDSCHEMA_ACTIONS rows of a cube for the coordinate asked for.</summary>
        Friend Iterator Function ActionRows(cube As CubeDef, coordinate As String) As IEnumerable(Of PropertyCollection)
            For Each action In cube.ActionList
                Dim row = action.Row(coordinate)
                If row IsNot Nothing Then Yield row
            Next
        End Function

    End Module

    Partial Friend NotInheritable Class MdxQuery

        ''' <summary>KPIValue("name"), KPIGoal, KPIStatus, KPITrend and KPIWeight: a calculated measure whose
        ''' formula is the KPI's expression of that part (empty when the cube file gives none).</summary>
        Private Function KpiMember(part As String, name As String) As Member
            Dim kpi = Cube.KpiList.FirstOrDefault(Function(k) k.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
            If kpi Is Nothing Then Throw New AdomdErrorResponseException("The KPI '" & name & "' does not exist in the cube.")
            part = part.Substring(0, 1) & part.Substring(1).ToLowerInvariant()
            Dim uniqueName = kpi.PartName(part)
            Dim known = Formulas.Keys.FirstOrDefault(Function(m) m.UniqueName = uniqueName)
            If known IsNot Nothing Then Return known
            Dim measures = Cube.DimensionList.First(Function(d) d.IsMeasures).HierarchyList(0)
            Dim member As New Member With {.mName = kpi.Name & " " & part, .mUniqueName = uniqueName, .Key = uniqueName, .IsFormula = True, .Level = measures.LevelList(0)}
            Formulas(member) = Tokenize(If(kpi.Expressions.ContainsKey(part), kpi.Expressions(part), "NULL"))
            Return member
        End Function

    End Class

End Namespace
