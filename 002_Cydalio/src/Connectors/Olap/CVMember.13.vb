' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Option Strict Off
Option Explicit On

Imports System.Text
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
Partial Public Class CVMember
    Inherits BaseObject

    ''' <summary>
    ''' Builds an XML description of this CVMember as one string, wrapped in a CVMember element. It
    ''' works in three stages, in a fixed order. First come the owner fields, chosen by the exact
    ''' runtime type of mvarOwner. Next comes the detail that fits mvarMemberOption, and last a
    ''' Child block for each entry in Children. Text values go into CDATA sections by putting the
    ''' value in place of the XXX placeholder in a fixed tag template, while expression and
    ''' search-condition parts append the XML those objects produce themselves. mvarOwner must be
    ''' set, because its GetType is called before any check.
    ''' </summary>
    Private Function GetMdxXML() As String
        Dim xml As StringBuilder
        xml = New StringBuilder("<CVMember>")
        Dim hier As Hierarchy
        Dim mbr As Member
        Dim lvl As Level
        Dim rangeMember As CVRangeMember
        Dim period As CVParallelPeriod
        Dim expressionXml As String
        Dim conditions As SearchConditions
        Dim condition As SearchCondition
        Dim conditionXml As String
        Dim childCondition As SearchCondition
        Dim childConditionXml As String

        ' Select Case True takes the first Case whose test is True. GetType Is compares exact
        ' runtime types, so an owner of a class derived from one of these four matches none and
        ' falls to Case Else, adding no owner fields; the later stages still run.
        Select Case True
            Case mvarOwner.GetType Is GetType(Hierarchy)
                hier = CType(mvarOwner, Hierarchy)
                ' Owner holds the namespace-qualified type name from GetType.ToString, which tells
                ' the four owner shapes apart in the output.
                xml.Append(Replace("<Owner><![CDATA[XXX]]></Owner>", "XXX", hier.GetType.ToString))
                xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", hier.Name))
                xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", hier.Caption))
                xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", hier.UniqueName))
                xml.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", hier.Dimension.UniqueName))
            Case mvarOwner.GetType Is GetType(Member)
                mbr = CType(mvarOwner, Member)
                xml.Append(Replace("<Owner><![CDATA[XXX]]></Owner>", "XXX", mbr.GetType.ToString))
                xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", mbr.Name))
                xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", mbr.Caption))
                xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", mbr.UniqueName))
                xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", mbr.Level.UniqueName))
                xml.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", mbr.Dimension.UniqueName))
                xml.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", mbr.Hierarchy.UniqueName))
                ' Member, Level and range owners all record the option here, but only the Member
                ' branch also writes Lag.
                xml.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))
                xml.Append(Replace("<Lag><![CDATA[XXX]]></Lag>", "XXX", CStr(Me.Lag)))
            Case mvarOwner.GetType Is GetType(Level)
                lvl = CType(mvarOwner, Level)
                xml.Append(Replace("<Owner><![CDATA[XXX]]></Owner>", "XXX", lvl.GetType.ToString))
                xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", lvl.Name))
                xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", lvl.Caption))
                xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", lvl.UniqueName))
                xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", lvl.UniqueName))
                xml.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", lvl.Dimension.UniqueName))
                xml.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", lvl.Hierarchy.UniqueName))
                xml.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))
            ' A range owner is written as Start and End pairs instead of one Name. StartLevel is
            ' read from the range's own Level, while EndLevel is read from the End member's Level.
            Case mvarOwner.GetType Is GetType(CVRangeMember)
                rangeMember = CType(mvarOwner, CVRangeMember)
                xml.Append(Replace("<Owner><![CDATA[XXX]]></Owner>", "XXX", rangeMember.GetType.ToString))
                xml.Append(Replace("<StartName><![CDATA[XXX]]></StartName>", "XXX", rangeMember.Start.Name))
                xml.Append(Replace("<StartCaption><![CDATA[XXX]]></StartCaption>", "XXX", rangeMember.Start.Caption))
                xml.Append(Replace("<StartUniqueName><![CDATA[XXX]]></StartUniqueName>", "XXX", rangeMember.Start.UniqueName))
                xml.Append(Replace("<StartLevel><![CDATA[XXX]]></StartLevel>", "XXX", rangeMember.Level.UniqueName))
                xml.Append(Replace("<EndName><![CDATA[XXX]]></EndName>", "XXX", rangeMember.[End].Name))
                xml.Append(Replace("<EndCaption><![CDATA[XXX]]></EndCaption>", "XXX", rangeMember.[End].Caption))
                xml.Append(Replace("<EndUniqueName><![CDATA[XXX]]></EndUniqueName>", "XXX", rangeMember.[End].UniqueName))
                xml.Append(Replace("<EndLevel><![CDATA[XXX]]></EndLevel>", "XXX", rangeMember.[End].Level.UniqueName))
                xml.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", rangeMember.Dimension.UniqueName))
                xml.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", rangeMember.Hierarchy.UniqueName))
                xml.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", mvarMemberOption.ToString))
                ' UseGenerate and the period list are written only when the range has at least one
                ' parallel period; with zero periods neither element appears.
                If rangeMember.CVParallelPeriods.Count > 0 Then
                    xml.Append(Replace("<UseGenerate><![CDATA[XXX]]></UseGenerate>", "XXX", CStr(rangeMember.UseGenerate)))
                    xml.Append("<CVParallelPeriods>")
                    ' Each period becomes one CVParallelPeriod element holding its level, lag and
                    ' option, in collection order.
                    For Each period In rangeMember.CVParallelPeriods
                        xml.Append("<CVParallelPeriod>")
                        xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", period.Level.UniqueName))
                        xml.Append(Replace("<Lag><![CDATA[XXX]]></Lag>", "XXX", CStr(period.Lag)))
                        xml.Append(Replace("<ParallelPeriodOption><![CDATA[XXX]]></ParallelPeriodOption>", "XXX", period.ParallelPeriodOption.ToString))
                        xml.Append("</CVParallelPeriod>")
                    Next
                    xml.Append("</CVParallelPeriods>")
                End If
            Case Else
        End Select

        ' This stage depends only on mvarMemberOption, not on the owner type, so it also runs
        ' after Case Else. Option values other than these three add nothing here.
        Select Case mvarMemberOption
            Case Global.Cydalio.Olap.Data.MemberOption.DescendantLevel
                ' When the option is DescendantLevel, mvarDescendantLevel must be set, since its
                ' UniqueName is read without a check.
                xml.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", mvarDescendantLevel.UniqueName))
            Case Global.Cydalio.Olap.Data.MemberOption.Expression
                If Not Me.Expression Is Nothing Then
                    expressionXml = String.Empty
                    ' The expression's XML is appended as produced, without a wrapping tag;
                    ' Nothing or empty output adds nothing.
                    expressionXml = Me.Expression.XML
                    If Not String.IsNullOrEmpty(expressionXml) Then
                        xml.Append(expressionXml)
                    End If
                End If
            Case Global.Cydalio.Olap.Data.MemberOption.SearchConditions
                ' Filters are written only when their runtime type is exactly SearchConditions. An
                ' empty collection adds no SearchConditions wrapper at all.
                If Me.Filters IsNot Nothing AndAlso Me.Filters.GetType Is GetType(SearchConditions) Then
                    conditions = CType(Me.Filters, SearchConditions)
                    If conditions IsNot Nothing AndAlso conditions.Count > 0 Then
                        xml.Append("<SearchConditions>")
                        For Each condition In conditions
                            conditionXml = String.Empty
                            ' Conditions that return empty XML are skipped, but the wrapper stays.
                            ' For example, two conditions that both return empty text give an
                            ' empty SearchConditions element.
                            conditionXml = condition.GetXML
                            If Not String.IsNullOrEmpty(conditionXml) Then
                                xml.Append(conditionXml)
                            End If
                        Next
                        xml.Append("</SearchConditions>")
                    End If
                End If
        End Select

        ' Children are written one level deep. Each child contributes only its option and that
        ' option's detail, not its owner fields or its own Children.
        If Me.Children IsNot Nothing AndAlso Me.Children.Count > 0 Then
            xml.Append("<Children>")
            For Each child As CVMember In Me.Children

                xml.Append("<Child>")
                ' A child's option comes from FunctionalOption, while the parent's came from
                ' mvarMemberOption; the same three values then choose the detail written below.
                xml.Append(Replace("<MemberOption><![CDATA[XXX]]></MemberOption>", "XXX", child.FunctionalOption.ToString))
                Select Case child.FunctionalOption
                    Case Global.Cydalio.Olap.Data.MemberOption.DescendantLevel
                        ' A child with the DescendantLevel option must have DescendantLevel set,
                        ' since its UniqueName is read without a check.
                        xml.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", child.DescendantLevel.UniqueName))
                    Case Global.Cydalio.Olap.Data.MemberOption.Expression
                        If Not child.Expression Is Nothing Then
                            Dim ex As String = String.Empty
                            ex = child.Expression.XML
                            If Not String.IsNullOrEmpty(ex) Then
                                xml.Append(ex)
                            End If
                        End If
                    Case Global.Cydalio.Olap.Data.MemberOption.SearchConditions
                        If child.Filters IsNot Nothing AndAlso child.Filters.GetType Is GetType(SearchConditions) Then
                            Dim childConditions As SearchConditions = CType(child.Filters, SearchConditions)
                            ' Same rule as for the parent: no wrapper for an empty collection, and
                            ' an empty wrapper when every condition returns empty XML.
                            If childConditions IsNot Nothing AndAlso childConditions.Count > 0 Then
                                xml.Append("<SearchConditions>")
                                For Each childCondition In childConditions
                                    childConditionXml = String.Empty
                                    childConditionXml = childCondition.GetXML
                                    If Not String.IsNullOrEmpty(childConditionXml) Then
                                        xml.Append(childConditionXml)
                                    End If
                                Next
                                xml.Append("</SearchConditions>")
                            End If
                        End If
                End Select
                xml.Append("</Child>")

            Next
            xml.Append("</Children>")
        End If

        xml.Append("</CVMember>")

        ' The result is an XML fragment with no declaration. It is built fresh on each call and
        ' changes no state of the member.
        Return xml.ToString
    End Function

End Class

End Namespace
