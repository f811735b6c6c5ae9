Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Win.Reporting
Imports Cydalio.Common.Reporting
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


#Region " Tooltip "
    ''' <summary>
    ''' Builds the HTML-like tooltip for a data cell: measure title, default value, optional current
    ''' and server values, then row and column member captions.
    ''' </summary>
    Protected Overloads Function GetToolStripString(ByRef MyMember As StaticCell) As String
        Dim MyRow As String
        Dim MyMeasure As PivotMeasure
        Dim MyHtml As String
        Dim MyRowMember As StaticMember
        Dim MyColMember As StaticMember

        ' When tooltips are off, an empty string means no tooltip is shown.
        If Not Me.ShowTooltips Then
            Return String.Empty
        End If

        MyHtml = String.Empty
        MyMeasure = GetStaticPivotMeasure(MyMember)

        MyHtml &= "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        MyHtml &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        If MyMeasure IsNot Nothing Then
            MyHtml = Replace(MyHtml, "@Title", MyMeasure.Title)
        Else
            MyHtml = Replace(MyHtml, "@Title", String.Empty)
        End If

        MyHtml &= "<table>"

        MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        MyRow = Replace(MyRow, "@PropertyName", "Default value")
        MyRow = Replace(MyRow, "@PropertyValue", MyMember.FV)
        MyHtml &= MyRow

        If MyMember.CV IsNot Nothing Then
            MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            MyRow = Replace(MyRow, "@PropertyName", "Current value")
            If MyMeasure IsNot Nothing Then
                ' With a known measure the current value is formatted by that measure; otherwise
                ' the cell's DV text is shown instead.
                MyRow = Replace(MyRow, "@PropertyValue", Me.PivotValueToString(MyMeasure, MyMember.CV))
            Else
                MyRow = Replace(MyRow, "@PropertyValue", MyMember.DV)
            End If
            MyHtml &= MyRow
        End If

        If MyMember.SV IsNot Nothing Then
            MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            MyRow = Replace(MyRow, "@PropertyName", "Server value")
            ' SV must hold a StaticCell; any other type makes this cast throw.
            MyRow = Replace(MyRow, "@PropertyValue", CType(MyMember.SV, StaticCell).FV)
            MyHtml &= MyRow
        End If

        MyHtml &= "</table>"

        ' Members.Count is checked first so an empty member set adds no separator or heading.
        If MyMember.Members.Count > 0 AndAlso MyMember.Members.RowMembers.Count > 0 Then
            MyHtml &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            MyHtml &= "<li>Row Members"
            MyHtml &= "<ul>"
            For Each MyRowMember In MyMember.Members.RowMembers
                MyHtml &= "<li><b>" & MyRowMember.CP & "</b></li>"
            Next
            MyHtml &= "</ul>"
            MyHtml &= "</li>"
        End If

        If MyMember.Members.Count > 0 AndAlso MyMember.Members.ColumnMembers.Count > 0 Then
            MyHtml &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            MyHtml &= "<li>Column Members"
            MyHtml &= "<ul>"
            For Each MyColMember In MyMember.Members.ColumnMembers
                MyHtml &= "<li><b>" & MyColMember.CP & "</b></li>"
            Next
            MyHtml &= "</ul>"
            MyHtml &= "</li>"
        End If

        Return MyHtml
    End Function


    ''' <summary>
    ''' Builds the tooltip for an axis member: caption, level name, measure statistics for measure
    ''' members, and the level's member properties.
    ''' </summary>
    Protected Overloads Function GetToolStripString(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member) As String
        Dim MyCaption As String
        Dim MyRow As String
        Dim MyToolString As String
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim MyMeasure As PivotMeasure
        Dim MyPivotLevel As PivotLevel
        Dim MyProperty As MemberProperty

        If Not Me.ShowTooltips Then
            Return String.Empty
        End If

        MyToolString = String.Empty
        MyToolString &= "<table><tr><td><parm><img src='res://Member'></parm></td>"
        ' The header is reassigned here, not appended, so a measure member gets the measure icon
        ' in place of the member icon; this must run before the title cell is appended.
        If MyMember.LevelName = "[Measures].[MeasuresLevel]" Then
            MyToolString = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        End If

        MyCaption = MyMember.Caption
        ' The caption is escaped before it goes into the markup, so angle brackets in a member
        ' name show as text and are not read as tags.
        MyCaption = Replace(MyCaption, "<", "&lt;")
        MyCaption = Replace(MyCaption, ">", "&gt;")

        MyToolString &= "<td><parm></parm></td>"
        MyToolString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        MyToolString = Replace(MyToolString, "@Title", MyCaption)
        MyToolString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

        MyRow = String.Empty
        MyToolString &= "<table>"
        If Not String.IsNullOrEmpty(MyMember.LevelName) Then
            MyLevel = Me.OlapConnection.GetLevel(MyMember.LevelName)
            If MyLevel IsNot Nothing Then
                MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                MyRow = Replace(MyRow, "@PropertyName", "Level")
                MyRow = Replace(MyRow, "@PropertyValue", MyLevel.Name)
                MyToolString &= MyRow
            End If
        End If
        MyToolString &= "</table>"

        If MyMember.LevelName = "[Measures].[MeasuresLevel]" AndAlso Me.PivotMeasures IsNot Nothing Then
            MyMeasure = CType(Me.PivotMeasures.Find(MyMember.Name), PivotMeasure)
            If MyMeasure IsNot Nothing Then
                MyToolString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                MyToolString &= "<table>"

                MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                MyRow = Replace(MyRow, "@PropertyName", "Maximum")
                ' Four decimals with a leading zero, a minus sign rather than parentheses, and
                ' digit grouping, so 1234.5 shows as "1,234.5000" under an English culture.
                MyRow = Replace(MyRow, "@PropertyValue", FormatNumber(MyMeasure.Maximum, 4, TriState.True, TriState.False, TriState.True))
                MyToolString &= MyRow

                MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                MyRow = Replace(MyRow, "@PropertyName", "Minimum")
                MyRow = Replace(MyRow, "@PropertyValue", FormatNumber(MyMeasure.Minimum, 4, TriState.True, TriState.False, TriState.True))
                MyToolString &= MyRow

                MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                MyRow = Replace(MyRow, "@PropertyName", "Average")
                MyRow = Replace(MyRow, "@PropertyValue", FormatNumber(MyMeasure.Average, 4, TriState.True, TriState.False, TriState.True))
                MyToolString &= MyRow

                MyToolString &= "</table>"
            End If
        End If

        ' Each guard returns the tooltip built so far, so the property table appears only when the
        ' level defines properties and the member carries some.
        If Me.PivotLevels Is Nothing Then
            Return MyToolString
        End If

        MyPivotLevel = CType(Me.PivotLevels.Find(MyMember.LevelName, PivotAxisIndex.Any, True), PivotLevel)
        If MyPivotLevel Is Nothing Then
            Return MyToolString
        End If
        If MyPivotLevel.OlapLevel Is Nothing Then
            Return MyToolString
        End If
        If MyPivotLevel.OlapLevel.Properties Is Nothing Then
            Return MyToolString
        End If
        If MyPivotLevel.OlapLevel.Properties.Count <= 0 Then
            Return MyToolString
        End If
        If MyMember.MemberProperties Is Nothing Then
            Return MyToolString
        End If

        MyToolString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        MyToolString &= "<table>"
        For Each MyProperty In MyMember.MemberProperties
            ' Only properties that the pivot level defines are listed; the member's other
            ' properties are skipped.
            If MyPivotLevel.OlapLevel.Properties.Find(MyProperty.UniqueName) IsNot Nothing Then
                MyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                MyRow = Replace(MyRow, "@PropertyName", MyProperty.Name)
                MyRow = Replace(MyRow, "@PropertyValue", CStr(IIf(MyProperty.Value Is Nothing, String.Empty, MyProperty.Value.ToString())))
                MyToolString &= MyRow
            End If
        Next
        MyToolString &= "</table>"

        Return MyToolString

    End Function

    ''' <summary>
    ''' Builds a plain-text summary of the drill-down row members for the given grid row. The column
    ''' index is not used. Returns an empty string when the row has no members.
    ''' </summary>
    Friend Overloads Function GetToolStripString(ByVal MyRowIndex As Integer, ByVal MyColIndex As Integer) As String
        Dim MyResult As String
        Dim MyToolString As String
        Dim MyRowsMember As AdomdMembers
        Dim MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member

        MyResult = ""
        MyToolString = ""

        'Label Member
        MyRowsMember = GetDrillDownElements_Row(MyRowIndex, False)

        ' This single-pass Do block lets each guard leave with Exit Do. The loop always ends at
        ' the final Exit Do, so it never repeats.
        Do
            If MyRowsMember Is Nothing Then
                Exit Do
            End If

            If MyRowsMember.Count <= 0 Then
                Exit Do
            End If

            For Each MyAdomdMember In MyRowsMember
                MyToolString = MyToolString & MyAdomdMember.Caption & "|"
            Next

            If String.IsNullOrEmpty(MyToolString) Then
                Exit Do
            End If

            ' This drops the trailing separator. The string is known to be non-empty here, so the
            ' length is at least one. For captions "A" and "B", "A|B|" becomes "A|B", and the
            ' lines below render it as "Rows  : A", then the next line indented with "B".
            MyToolString = Strings.Left(MyToolString, Len(MyToolString) - 1)
            MyToolString = "Rows  : " & MyToolString
            MyToolString = Replace(MyToolString, "|", vbCrLf & "            ")

            MyResult = MyResult & MyToolString & vbCrLf
            Exit Do
        Loop

        Return MyResult
    End Function


#End Region

End Class
