Imports Cydalio.OlapEnums
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient


Public Class AdomdPivotTable
	Inherits PivotTable

	''' <summary>
	''' Get ToolStrip member property string
	''' </summary>
	Protected Overloads Function GetToolStripString(ByRef MyMember As MemberProperty) As String
		Dim FullString As String
		Dim SectionString As String
		' When guide info is off, every overload returns String.Empty.
		If ShowToolTipGuideInfo Then
			FullString = String.Empty
			FullString &= "<table><tr><td><parm><img src='res://MemberDefinition'></parm></td>"
			FullString &= "<td><parm></parm></td>"
			FullString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
			' @Title is replaced before the property rows are appended, so a name containing
			' "@PropertyName" or "@PropertyValue" is not replaced again below.
			FullString = Replace(FullString, "@Title", MyMember.Name)
			FullString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

			SectionString = String.Empty
			FullString &= "<table>"

			SectionString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
			SectionString = Replace(SectionString, "@PropertyName", "Value")
			' CStr turns a Nothing value into an empty string, so the row is still written.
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

			If MyMember.LevelName = "[Measures].[MeasuresLevel]" Then
				' Assignment, not append, so a measure gets only the Measure icon in place of
				' the Member icon; it must stay before the title cells are appended.
				BaseString = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
			End If

			BaseString &= "<td><parm></parm></td>"
			BaseString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
			BaseString = Replace(BaseString, "@Title", MyMember.Caption)
			BaseString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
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

	''' <summary>
	''' Overloads method GetStaticMeasure to get static measure from static cell
	''' </summary>
	''' <param name="MyMember">Static Cell</param>
	''' <returns>Member LN string</returns>
	Private Function GetStaticMeasure(ByRef MyMember As StaticCell) As String
		Dim mem As StaticMember
		Dim retstr As String

		retstr = ""

		If MyMember Is Nothing Then Return String.Empty
		If MyMember.mps Is Nothing Then Return String.Empty

		If OlapData Is Nothing Then Return String.Empty
		If OlapData.Measures Is Nothing Then Return String.Empty
		' This guard must stay before the Measures(0) access on the next line.
		If OlapData.Measures.Count <= 0 Then Return String.Empty
		' With exactly one measure, every static cell belongs to it, so the cell's members are
		' not checked.
		If OlapData.Measures.Count = 1 Then Return OlapData.Measures(0).LN

		' The first member in mps whose UN is a key in Measures decides the result; later
		' matches are ignored.
		For Each mem In MyMember.mps
			If OlapData.Measures.Item(mem.UN) IsNot Nothing Then
				retstr = OlapData.Measures.Item(mem.UN).LN
				Exit For
			End If
		Next

		' No match and a match with an empty LN both return String.Empty.
		If retstr = "" Then
			Return String.Empty
		Else
			Return retstr
		End If
	End Function

	''' <summary>
	''' Get static pivot measure from static cell object
	''' </summary>
	Private Function GetStaticPivotMeasure(ByRef MyMember As StaticCell) As PivotMeasure
		Dim mem As StaticMember
		Dim retmea As PivotMeasure = Nothing

		If MyMember Is Nothing Then Return Nothing
		If MyMember.mps Is Nothing Then Return Nothing

		If OlapData Is Nothing Then Return Nothing
		If OlapData.Measures Is Nothing Then Return Nothing
		If OlapData.Measures.Count <= 0 Then Return Nothing
		' Mirrors GetStaticMeasure but returns the measure itself; Nothing means no member of
		' the cell matched.
		If OlapData.Measures.Count = 1 Then Return OlapData.Measures(0)

		For Each mem In MyMember.mps
			If OlapData.Measures.Item(mem.UN) IsNot Nothing Then
				retmea = OlapData.Measures.Item(mem.UN)
				Exit For
			End If
		Next

		If retmea Is Nothing Then
			Return Nothing
		End If
		Return retmea
	End Function

#End Region

End Class
