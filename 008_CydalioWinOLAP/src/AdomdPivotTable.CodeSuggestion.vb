' Builds HTML-like tooltip markup for four kinds of pivot items: member properties, parser member
' properties, pivot members and static members. Each overload returns an empty string unless
' ShowToolTipGuideInfo is set. When it is set, each overload emits a header table with an icon
' cell, an empty spacer cell and a bold title, then a grey horizontal rule. The two property
' overloads also add a one-row table holding the value, and all four fill their templates by
' replacing @ placeholders.
Imports Cydalio.OlapEnums
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdPivotTable
	Inherits PivotTable

	''' <summary>
	''' Get ToolStrip member property string
	''' </summary>
	Protected Overloads Function GetToolStripString(ByRef MyMember As MemberProperty) As String
		Dim FullString As String
		Dim SectionString As String
		If ShowToolTipGuideInfo Then
			FullString = String.Empty
			FullString &= "<table><tr><td><parm><img src='res://MemberDefinition'></parm></td>"
			FullString &= "<td><parm></parm></td>"
			FullString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
			' The title is substituted once the header is complete but before the rule is
			' appended, so the later text is never scanned for the placeholder.
			FullString = Replace(FullString, "@Title", MyMember.Name)
			FullString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

			SectionString = String.Empty
			FullString &= "<table>"

			' The name is filled in before the value, so placeholder-like text inside the value is
			' left unchanged.
			SectionString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
			SectionString = Replace(SectionString, "@PropertyName", "Value")
			' The value is converted with CStr because this overload's value is not used directly
			' as text, unlike the parser overload below.
			SectionString = Replace(SectionString, "@PropertyValue", CStr(MyMember.Value))
			FullString &= SectionString

			FullString &= "</table>"
			Return FullString
		End If
		Return String.Empty
	End Function

	''' <summary>
	''' Get ToolStrip member property string
	''' </summary>
	Protected Overloads Function GetToolStripString(ByRef MyMember As ParserMemberProperty) As String
		Dim FullString As String
		Dim SectionString As String
		If ShowToolTipGuideInfo Then
			FullString = String.Empty
			' This matches the MemberProperty overload except for the Properties icon and the
			' value being passed to Replace without conversion.
			FullString &= "<table><tr><td><parm><img src='res://Properties'></parm></td>"
			FullString &= "<td><parm></parm></td>"
			FullString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
			FullString = Replace(FullString, "@Title", MyMember.Name)
			FullString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

			SectionString = String.Empty
			FullString &= "<table>"

			SectionString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
			SectionString = Replace(SectionString, "@PropertyName", "Value")
			SectionString = Replace(SectionString, "@PropertyValue", MyMember.Value)
			FullString &= SectionString

			FullString &= "</table>"
			Return FullString
		End If
		Return String.Empty
	End Function

	''' <summary>
	''' Get ToolStrip pivot member string
	''' </summary>
	Protected Overloads Function GetToolStripString(ByRef MyMember As PivotMember) As String
		Dim BaseString As String
		If ShowToolTipGuideInfo Then
			BaseString = String.Empty
			BaseString &= "<table><tr><td><parm><img src='res://Member'></parm></td>"

			' The comparison is exact and case-sensitive. Assigning here rather than appending
			' swaps the Member icon cell for the Measure icon.
			If MyMember.LevelName = "[Measures].[MeasuresLevel]" Then
				BaseString = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
			End If

			BaseString &= "<td><parm></parm></td>"
			BaseString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
			BaseString = Replace(BaseString, "@Title", MyMember.Caption)
			BaseString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
			' Member tooltips end at the rule, with no property table after it.
			Return BaseString
		End If
		Return String.Empty
	End Function

	''' <summary>
	''' Get ToolStrip static member string
	''' </summary>
	Protected Overloads Function GetToolStripString(ByRef MyMember As StaticMember) As String
		Dim BaseString As String
		If ShowToolTipGuideInfo Then
			BaseString = String.Empty
			BaseString &= "<table><tr><td><parm><img src='res://Member'></parm></td>"

			' LN and CP play the roles of the level name and caption in the PivotMember overload.
			If MyMember.LN = "[Measures].[MeasuresLevel]" Then
				BaseString = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
			End If

			BaseString &= "<td><parm></parm></td>"
			BaseString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
			BaseString = Replace(BaseString, "@Title", MyMember.CP)
			BaseString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
			Return BaseString
		End If
		Return String.Empty
	End Function

#Region " Get Static Measure "



#End Region

End Class
