' Serializes a parser function into an XML fragment rooted at InnerFunction, with every value
' wrapped in a CDATA section by substituting it for the XXX placeholder in a fixed element
' template. GetXML writes the function's own fields first. It then writes an optional Tag block,
' whose shape depends on FunctionName and on the exact runtime type of Tag, and last an optional
' Parameters block. For the top and bottom drilldown variants, a ParserFunction stored on the
' member's Tag is serialized by calling GetXML on it, so InnerFunction elements can nest inside
' PivotMember.
Option Strict Off

Imports System.Text
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Namespace OlapParser
    Partial Public Class ParserFunction


        ''' <summary>
        ''' Builds the string in a fixed element order: scalar fields, then Tag, then Parameters,
        ''' then the closing root tag, so any reader that expects this order must change along with
        ''' it.
        ''' </summary>
        Public Function GetXML() As String
            Dim xml As New StringBuilder("<InnerFunction>")

            ' Replace runs on the template, not on the value, so only the template's own XXX is
            ' substituted and text inside the value is left as it is.
            xml.Append(Replace("<IsLocal><![CDATA[XXX]]></IsLocal>", "XXX", CStr(FunctionIsLocal)))
            xml.Append(Replace("<IsSort><![CDATA[XXX]]></IsSort>", "XXX", CStr(FunctionIsSort)))
            xml.Append(Replace("<ItemName><![CDATA[XXX]]></ItemName>", "XXX", FunctionItemName))
            xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", FunctionName))
            xml.Append(Replace("<StandardOrder><![CDATA[XXX]]></StandardOrder>", "XXX", CStr(FunctionStandardOrder)))
            xml.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", FunctionExpression))

            ' When Tag is set, a Tag element is always written, even if no case below appends
            ' anything; an unmatched FunctionName or a Tag of another type yields an empty Tag
            ' element.
            If Tag IsNot Nothing Then
                xml.Append("<Tag>")

                Select Case FunctionName
                    Case "DrilldownMemberTop", "DrilldownMemberTopWithFilter", "DrilldownMemberBottom", "DrilldownMemberBottomWithFilter"
                        ' GetType Is compares exact types, so an instance of a class derived from
                        ' PivotMember is skipped here and in every case below.
                        If Tag.GetType Is GetType(PivotMember) Then
                            Dim pivotmember As PivotMember = CType(Tag, PivotMember)
                            xml.Append("<PivotMember>")
                            ' Name is filled from UniqueName rather than Caption, so Name and
                            ' UniqueName carry the same text; Level.UniqueName requires the
                            ' member's Level to be set.
                            xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", pivotmember.Caption))
                            xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", pivotmember.Level.UniqueName))

                            ' A sort or filter function stored on the member's Tag is embedded by
                            ' recursion, which places a complete InnerFunction fragment inside
                            ' PivotMember.
                            If pivotmember.Tag IsNot Nothing AndAlso pivotmember.Tag.GetType Is GetType(ParserFunction) Then
                                Dim sort1 As ParserFunction = CType(pivotmember.Tag, ParserFunction)
                                ' The nested call always returns at least the InnerFunction root,
                                ' so the empty check never filters out a real result.
                                Dim sorttext As String = sort1.GetXML
                                If Not String.IsNullOrEmpty(sorttext) Then
                                    xml.Append(sorttext)
                                End If
                            End If

                            xml.Append("</PivotMember>")
                        End If

                    Case "DrilldownMember", "DrilldownMemberWithFilter", "DrilldownLevel", "DrilldownLevelWithFilter", "DrilldownSet", "DrilldownSetWithFilter"
                        If Tag.GetType Is GetType(PivotMember) Then
                            Dim pivotmember As PivotMember = CType(Tag, PivotMember)
                            xml.Append("<PivotMember>")
                            xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", pivotmember.Caption))
                            xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", pivotmember.Level.UniqueName))
                            xml.Append("</PivotMember>")
                        End If

                    ' Descendant functions carry a target level beyond the member's own level,
                    ' read from the member's Tag.
                    Case "DescendantMember", "DescendantMemberWithFilter", "DescendantSet", "DescendantSetWithFilter", "DescendantLevel", "DescendantLevelWithFilter", "DescendantLevelExt", "DescendantLevelWithFilterExt"
                        If Tag.GetType Is GetType(PivotMember) Then
                            Dim pivotmember As PivotMember = CType(Tag, PivotMember)

                            ' Unlike the other cases, the whole PivotMember element is left out
                            ' when the member's Tag is not exactly a Level, which leaves the Tag
                            ' element empty.
                            If pivotmember.Tag IsNot Nothing AndAlso pivotmember.Tag.GetType Is GetType(Level) Then
                                Dim descendantlevel As Level = CType(pivotmember.Tag, Level)
                                xml.Append("<PivotMember>")
                                xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", pivotmember.UniqueName))
                                xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", pivotmember.Caption))
                                xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", pivotmember.UniqueName))
                                xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", pivotmember.Level.UniqueName))
                                xml.Append(Replace("<DescendantLevel><![CDATA[XXX]]></DescendantLevel>", "XXX", descendantlevel.UniqueName))
                                xml.Append("</PivotMember>")
                            End If
                        End If

                    ' For these functions, an optional PivotLevel on the member's Tag adds the
                    ' unique name of its underlying Level.
                    Case "DrillUpMember", "IsolateMember"
                        If Tag.GetType Is GetType(PivotMember) Then
                            Dim pivotmember As PivotMember = CType(Tag, PivotMember)
                            xml.Append("<PivotMember>")
                            xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", pivotmember.Caption))
                            xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", pivotmember.Level.UniqueName))

                            If pivotmember.Tag IsNot Nothing AndAlso pivotmember.Tag.GetType Is GetType(PivotLevel) Then
                                Dim pivotlevel As PivotLevel = CType(pivotmember.Tag, PivotLevel)
                                xml.Append(Replace("<PivotLevel><![CDATA[XXX]]></PivotLevel>", "XXX", pivotlevel.Level.UniqueName))
                            End If

                            xml.Append("</PivotMember>")
                        End If

                    ' RemoveMember writes only the four basic member fields, with no nested
                    ' function or level.
                    Case "RemoveMember"
                        If Tag.GetType Is GetType(PivotMember) Then
                            Dim pivotmember As PivotMember = CType(Tag, PivotMember)
                            xml.Append("<PivotMember>")
                            xml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", pivotmember.Caption))
                            xml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", pivotmember.UniqueName))
                            xml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", pivotmember.Level.UniqueName))
                            xml.Append("</PivotMember>")
                        End If

                End Select

                xml.Append("</Tag>")
            End If

            ' The Parameters element is left out both when the list is Nothing and when it is
            ' empty, so a reader cannot tell those two cases apart.
            If FunctionParameters IsNot Nothing AndAlso FunctionParameters.Count > 0 Then
                xml.Append("<Parameters>")

                ' Each parameter is written as six child elements in a fixed order; numeric and
                ' flag values go through CStr, and the two expression strings are inserted as they
                ' are.
                For Each param As ParserFunctionParameter In FunctionParameters
                    xml.Append("<Parameter>")
                    xml.Append(Replace("<Connector><![CDATA[XXX]]></Connector>", "XXX", CStr(param.Connector)))
                    xml.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", param.Expression))
                    xml.Append(Replace("<IsNumeric><![CDATA[XXX]]></IsNumeric>", "XXX", CStr(param.IsNumeric)))
                    xml.Append(Replace("<Operator><![CDATA[XXX]]></Operator>", "XXX", CStr(param.[Operator])))
                    xml.Append(Replace("<ValueNumeric><![CDATA[XXX]]></ValueNumeric>", "XXX", CStr(param.ValueNumeric)))
                    xml.Append(Replace("<ValueExpression><![CDATA[XXX]]></ValueExpression>", "XXX", param.ValueExpression))
                    xml.Append("</Parameter>")
                Next

                xml.Append("</Parameters>")
            End If

            ' The closing root tag is appended last, which is what lets a caller embed the
            ' returned string directly, as the recursive call above does.
            xml.Append("</InnerFunction>")

            Return xml.ToString
        End Function
    End Class
End Namespace
