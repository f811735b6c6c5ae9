' Builds the markup for a member's tooltip in the pivot table, and returns an empty string when
' tooltips are switched off. The markup opens with an icon and the escaped caption. A table naming
' the member's cube level follows. For measure members that have a matching pivot measure, the
' markup then adds its total, minimum and maximum. Last, it lists the member properties that the
' member's pivot level on the default axis is set to show, with each section set off by a grey
' rule and each row filled from the same name/value template by text replacement.
Imports Cydalio.Win.OLAP.ColumnHelper
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Protected Overloads Function GetToolStripString(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member) As String

        Dim RetString As String
        Dim Title As String
        Dim HtmlRepeaterRow As String
        Dim Xhtml As String
        Dim CurrentLevel As Cydalio.Connectors.Olap.Level
        Dim CurrentPivotMeasure As PivotMeasure
        Dim CurrentPivotLevel As PivotLevel
        Dim CurrentProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim ie As MemberPropertyCollection.Enumerator

        If Not Me.ShowToolTips Then
            RetString = String.Empty
            Return RetString
        End If

        Xhtml = String.Empty
        Xhtml &= "<table><tr><td><parm><img src='res://Member'></parm></td>"

        ' Measure members use a different opening. Plain assignment, not append, throws away the
        ' member-icon opening built just above.
        If String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
            Xhtml = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        End If

        Title = MyMember.Caption
        ' Angle brackets in the caption are escaped before the caption replaces @Title, so they
        ' appear as text rather than as tags.
        Title = Replace(Title, "<", "&lt;")
        Title = Replace(Title, ">", "&gt;")

        Xhtml &= "<td><parm></parm></td>"
        Xhtml &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        Xhtml = Replace(Xhtml, "@Title", Title)

        Xhtml &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

        HtmlRepeaterRow = String.Empty

        Xhtml &= "<table>"

        ' The level row appears only when the member has a level name that the cube resolves;
        ' otherwise the table below stays empty but is still emitted.
        If Not String.IsNullOrEmpty(MyMember.LevelName) Then
            CurrentLevel = Me.Cube.GetLevel(MyMember.LevelName)

            If Not CurrentLevel Is Nothing Then
                HtmlRepeaterRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyName", ANY_LEVEL)
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyValue", CurrentLevel.Caption)
                Xhtml &= HtmlRepeaterRow
            End If
        End If

        Xhtml &= "</table>"

        ' The statistics section needs both a member on the measures level and a loaded
        ' PivotMeasures collection, and the measure is looked up by the member's unique name.
        If String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") AndAlso Not Me.PivotMeasures Is Nothing Then

            CurrentPivotMeasure = Me.PivotMeasures.GetPivotMeasure(MyMember.UniqueName)

            If Not CurrentPivotMeasure Is Nothing Then
                Xhtml &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                Xhtml &= "<table>"

                HtmlRepeaterRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyName", ANY_TOTAL)
                ' Four decimals, a leading zero, a minus sign instead of parentheses, and digit
                ' grouping, so 1234.5 shows as "1,234.5000" and -0.5 as "-0.5000", with separators
                ' following the current culture.
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyValue", FormatNumber(CurrentPivotMeasure.Total, 4, TriState.True, TriState.False, TriState.True))
                Xhtml &= HtmlRepeaterRow

                HtmlRepeaterRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyName", ANY_MINIMUM)
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyValue", FormatNumber(CurrentPivotMeasure.Minimum, 4, TriState.True, TriState.False, TriState.True))
                Xhtml &= HtmlRepeaterRow

                HtmlRepeaterRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyName", ANY_MAXIMUM)
                HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyValue", FormatNumber(CurrentPivotMeasure.Maximum, 4, TriState.True, TriState.False, TriState.True))
                Xhtml &= HtmlRepeaterRow

                Xhtml &= "</table>"
            End If
        End If

        If Not Me.PivotLevels Is Nothing Then

            ' Each of the four checks below returns the markup built so far, so the property rule
            ' and table are only added when the pivot level has at least one chosen property.
            CurrentPivotLevel = Me.PivotLevels.GetPivotLevel(MyMember.LevelName, PivotAxisIndex.DefaultAxis, True)

            If CurrentPivotLevel Is Nothing Then
                RetString = Xhtml
                Return RetString
            End If

            If CurrentPivotLevel.Level Is Nothing Then
                RetString = Xhtml
                Return RetString
            End If

            If CurrentPivotLevel.Level.LevelProperties Is Nothing Then
                RetString = Xhtml
                Return RetString
            End If

            If CurrentPivotLevel.Level.LevelProperties.Count <= 0 Then
                RetString = Xhtml
                Return RetString
            End If

            ' A member without a property collection gets no property section at all, not even the
            ' separating rule.
            If Not MyMember.MemberProperties Is Nothing Then

                Xhtml &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                Xhtml &= "<table>"

                ie = MyMember.MemberProperties.GetEnumerator

                Do While ie.MoveNext

                    CurrentProperty = ie.Current

                    ' A property is shown only if its unique name is among the level's chosen
                    ' properties. All others are skipped, so the table can end up empty.
                    If Not CurrentPivotLevel.Level.LevelProperties.Find(CurrentProperty.UniqueName) Is Nothing Then
                        HtmlRepeaterRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                        HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyName", Replace(Replace(CurrentProperty.Name, "<", "&lt;"), ">", "&gt;"))
                        ' A missing value becomes an empty string before escaping, so the row
                        ' still appears with a blank value cell; the property name is escaped the
                        ' same way.
                        HtmlRepeaterRow = Replace(HtmlRepeaterRow, "@PropertyValue", Replace(Replace(CStr(If(CurrentProperty.Value Is Nothing, String.Empty, CurrentProperty.Value.ToString)), "<", "&lt;"), ">", "&gt;"))
                        Xhtml &= HtmlRepeaterRow
                    End If

                Loop

                Xhtml &= "</table>"
            End If
        End If

        ' Reached when PivotLevels is not loaded or when the property loop finishes.
        RetString = Xhtml

        Return RetString

    End Function


End Class
