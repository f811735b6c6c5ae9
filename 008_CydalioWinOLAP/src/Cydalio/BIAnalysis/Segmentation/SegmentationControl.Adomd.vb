' Writes the control's current segmentation setup into a SegmentationQuery's XML document and
' saves it. After checking that the source is exactly a SegmentationQuery and that row and column
' members exist, it rebuilds the column, row and summary axes, each with one AxisMember per member
' and a caption joined from the members' hierarchies. It then stores a fragment of node types and
' a serialized tree of levels and nodes as node values, writes the segmentation data and saves the
' document last. Each stage sits in its own Try, so a failure in one stage does not stop the
' stages after it.
Imports Cydalio.Win.OLAP
Imports System.Xml
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Namespace Global.Cydalio.BIAnalysis.Segmentation

  Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

#Region "Methods - Public"


    ''' <summary>
    ''' MyIncludeAll is never read here, so both values give the same result.
    ''' </summary>
    Public Overrides Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)

      ' ParentMember is reused as the loop variable for every axis loop below, so it holds no
      ' value from one stage to the next.
      Dim ParentMember As ParserObject = Nothing
      Dim MySegmentationQuery As SegmentationQuery = Nothing

      If MySource Is Nothing Then Return
      ' Comparing with GetType Is checks for the exact type, so an instance of a class derived
      ' from SegmentationQuery is rejected as well.
      If Not MySource.GetType Is GetType(SegmentationQuery) Then Return

      MySegmentationQuery = CType(MySource, SegmentationQuery)

      ' Row and column members are both required; if either list is missing or empty, the method
      ' returns without touching or saving the document.
      If SegmentationOptions Is Nothing Then Return
      If SegmentationOptions.SegmentationRowMemberNames Is Nothing Then Return
      If SegmentationOptions.SegmentationColumnMemberNames Is Nothing Then Return
      If SegmentationOptions.SegmentationRowMemberNames.Count <= 0 Then Return
      If SegmentationOptions.SegmentationColumnMemberNames.Count <= 0 Then Return

      ' Column axis stage: the axis members and the caption are rebuilt from
      ' SegmentationColumnMemberNames. An exception is swallowed, and the row stage still runs.
      Try
        If SegmentationOptions Is Nothing Then
          MySegmentationQuery.Document.Save()
          Return
        End If

        If SegmentationOptions.SegmentationColumnMemberNames Is Nothing Then
          MySegmentationQuery.Document.Save()
          Return
        End If

        If SegmentationOptions.SegmentationColumnMemberNames.Count <= 0 Then
          MySegmentationQuery.Document.Save()
          Return
        End If

        Dim ColumnsNode As XmlNode = MySegmentationQuery.GetAxisNode(PivotAxisIndex.Columns)
        If ColumnsNode IsNot Nothing Then
          ' RemoveAll clears the axis node before it is refilled, so members from an earlier save
          ' do not pile up.
          ColumnsNode.RemoveAll()
          Dim MemberElement As XmlElement = Nothing
          Dim MemberName As String = Nothing
          ' The collection must really be a List(Of ParserObject); any other type throws here and
          ' the Catch skips the rest of the stage, so the axis node stays cleared.
          For Each ParentMember In CType(SegmentationOptions.SegmentationColumnMemberNames, List(Of ParserObject))
            ' One AxisMember element is made per member. When a member's Value is empty, its
            ' element keeps no text instead of being skipped, so the count of AxisMember elements
            ' still equals the count of members.
            MemberElement = CType(MySegmentationQuery.Document.CreateElement(CType(ColumnsNode, XmlElement), "AxisMember"), XmlElement)
            If MemberElement IsNot Nothing Then
              MemberName = CStr(ParentMember.Value)
              If Not String.IsNullOrEmpty(MemberName) Then
                MemberElement.InnerText = MemberName
              End If
            End If
          Next ParentMember
        End If
        ' The caption is the plain joining of each member's hierarchy caption, with no separator.
        ' For example, members from hierarchies captioned "Region" and "Product" give
        ' "RegionProduct", and two members of "Region" give "RegionRegion".
        Dim CaptionAttribute As XmlNode = MySegmentationQuery.GetAxisCaption(PivotAxisIndex.Columns)
        If CaptionAttribute IsNot Nothing Then
          CaptionAttribute.RemoveAll()
          Dim CaptionRelatedParent As String = String.Empty
          Dim ParentHierarchy As ParserHierarchy = Nothing
          Dim ParentCaption As String = Nothing
          For Each ParentMember In CType(SegmentationOptions.SegmentationColumnMemberNames, List(Of ParserObject))
            ParentHierarchy = CType(ParentMember.ParserHierarchy, ParserHierarchy)
            If ParentHierarchy IsNot Nothing Then
              ParentCaption = CStr(ParentHierarchy.GetCaption(""))
              If Not String.IsNullOrEmpty(ParentCaption) Then
                CaptionRelatedParent &= ParentCaption
              End If
            End If
          Next ParentMember
          ' If no hierarchy gives a caption, the caption node stays empty after the RemoveAll
          ' above.
          If Not String.IsNullOrEmpty(CaptionRelatedParent) Then CaptionAttribute.Value = CaptionRelatedParent
        End If
      Catch ex As Exception
      End Try

      ' Row axis stage: it does the same work as the column stage, but for
      ' SegmentationRowMemberNames, and it swallows its own exceptions.
      Try
        If SegmentationOptions Is Nothing Then
          MySegmentationQuery.Document.Save()
          Return
        End If

        If SegmentationOptions.SegmentationRowMemberNames Is Nothing Then
          MySegmentationQuery.Document.Save()
          Return
        End If

        If SegmentationOptions.SegmentationRowMemberNames.Count <= 0 Then
          MySegmentationQuery.Document.Save()
          Return
        End If

        Dim RowsNode As XmlNode = MySegmentationQuery.GetAxisNode(PivotAxisIndex.Rows)
        If RowsNode IsNot Nothing Then
          RowsNode.RemoveAll()
          Dim MemberElement As XmlElement = Nothing
          Dim MemberName As String = Nothing
          For Each ParentMember In CType(SegmentationOptions.SegmentationRowMemberNames, List(Of ParserObject))
            MemberElement = CType(MySegmentationQuery.Document.CreateElement(CType(RowsNode, XmlElement), "AxisMember"), XmlElement)
            If MemberElement IsNot Nothing Then
              MemberName = CStr(ParentMember.Value)
              If Not String.IsNullOrEmpty(MemberName) Then
                MemberElement.InnerText = MemberName
              End If
            End If
          Next ParentMember
        End If
        Dim CaptionAttribute As XmlNode = MySegmentationQuery.GetAxisCaption(PivotAxisIndex.Rows)
        If CaptionAttribute IsNot Nothing Then
          CaptionAttribute.RemoveAll()
          Dim CaptionRelatedParent As String = String.Empty
          Dim ParentHierarchy As ParserHierarchy = Nothing
          Dim ParentCaption As String = Nothing
          For Each ParentMember In CType(SegmentationOptions.SegmentationRowMemberNames, List(Of ParserObject))
            ParentHierarchy = CType(ParentMember.ParserHierarchy, ParserHierarchy)
            If ParentHierarchy IsNot Nothing Then
              ParentCaption = CStr(ParentHierarchy.GetCaption(""))
              If Not String.IsNullOrEmpty(ParentCaption) Then
                CaptionRelatedParent &= ParentCaption
              End If
            End If
          Next ParentMember
          If Not String.IsNullOrEmpty(CaptionRelatedParent) Then CaptionAttribute.Value = CaptionRelatedParent
        End If
      Catch ex As Exception
      End Try

      ' Summary axis stage. Summary members are optional, so a missing or empty list saves the
      ' document and uses Exit Try, which goes on to the later stages instead of ending the
      ' method.
      Try
        If SegmentationOptions Is Nothing Then
          MySegmentationQuery.Document.Save()
          Exit Try
        End If

        If SegmentationOptions.SummaryColumnMemberNames Is Nothing Then
          MySegmentationQuery.Document.Save()
          Exit Try
        End If

        If SegmentationOptions.SummaryColumnMemberNames.Count <= 0 Then
          MySegmentationQuery.Document.Save()
          Exit Try
        End If

        Dim SummaryColumnsNode As XmlNode = MySegmentationQuery.GetAxisNode(PivotAxisIndex.Summary)
        If SummaryColumnsNode IsNot Nothing Then
          SummaryColumnsNode.RemoveAll()
          Dim MemberElement As XmlElement = Nothing
          Dim MemberName As String = Nothing
          For Each ParentMember In CType(SegmentationOptions.SummaryColumnMemberNames, List(Of ParserObject))
            MemberElement = CType(MySegmentationQuery.Document.CreateElement(CType(SummaryColumnsNode, XmlElement), "AxisMember"), XmlElement)
            If MemberElement IsNot Nothing Then
              MemberName = CStr(ParentMember.Value)
              If Not String.IsNullOrEmpty(MemberName) Then
                MemberElement.InnerText = MemberName
              End If
            End If
          Next ParentMember
        End If
        Dim CaptionAttribute As XmlNode = MySegmentationQuery.GetAxisCaption(PivotAxisIndex.Summary)
        If CaptionAttribute IsNot Nothing Then
          CaptionAttribute.RemoveAll()
          Dim CaptionRelatedParent As String = String.Empty
          Dim ParentHierarchy As ParserHierarchy = Nothing
          Dim ParentCaption As String = Nothing
          For Each ParentMember In CType(SegmentationOptions.SummaryColumnMemberNames, List(Of ParserObject))
            ParentHierarchy = CType(ParentMember.ParserHierarchy, ParserHierarchy)
            If ParentHierarchy IsNot Nothing Then
              ParentCaption = CStr(ParentHierarchy.GetCaption(""))
              If Not String.IsNullOrEmpty(ParentCaption) Then
                CaptionRelatedParent &= ParentCaption
              End If
            End If
          Next ParentMember
          If Not String.IsNullOrEmpty(CaptionRelatedParent) Then CaptionAttribute.Value = CaptionRelatedParent
        End If
      Catch ex As Exception
      End Try

      Try
        ' The fragment below is built whole in a StringBuilder and given to the node only at the
        ' end, so an exception partway through leaves the node's earlier value in place.
        Dim DefinitionNode As XmlNode = MySegmentationQuery.GetSegmentationFile
        Dim SegmentNodeType As New Text.StringBuilder(String.Empty)

        SegmentNodeType.Append("<Body>")

        ' Each part is a wrapper element holding a CDATA Type. For example, a RowsNodeType of
        ' "Dimension" adds "<ItemRootNode><Type><![CDATA[Dimension]]></Type></ItemRootNode>". Five
        ' wrappers are written in a fixed order: Body, ItemRootNode, ItemParentNode, ItemDataNode
        ' and ItemSummaryNode.
        SegmentNodeType.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", SegmentationType))

        SegmentNodeType.Append("</Body>")

        SegmentNodeType.Append("<ItemRootNode>")

        SegmentNodeType.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", SegmentationOptions.RowsNodeType))

        SegmentNodeType.Append("</ItemRootNode>")

        SegmentNodeType.Append("<ItemParentNode>")

        SegmentNodeType.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", SegmentationOptions.RowsNodeItemType))

        SegmentNodeType.Append("</ItemParentNode>")

        SegmentNodeType.Append("<ItemDataNode>")

        SegmentNodeType.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", SegmentationOptions.ColumnsNodeSubType))

        SegmentNodeType.Append("</ItemDataNode>")

        SegmentNodeType.Append("<ItemSummaryNode>")

        SegmentNodeType.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", SegmentationOptions.SummaryColumnNodeType))

        SegmentNodeType.Append("</ItemSummaryNode>")

        ' The markup is stored as the node's Value, which is a string, not as child elements of
        ' the document.
        DefinitionNode.Value = SegmentNodeType.ToString
      Catch ex As Exception
      End Try

      Try
        ' With no levels, this stage is skipped and the levels node keeps what it held before.
        If SegmentationLevels.Count = 0 Then Exit Try

        Dim DefinitionNode As XmlNode = MySegmentationQuery.GetSegmentationLevels
        Dim DefinitionLevels As New Text.StringBuilder(String.Empty)
        DefinitionLevels.Append("<SegmentationLevels>")

        Dim MySegmentationLevel As SegmentationLevel = Nothing
        Dim MyLevel As Level = Nothing
        ' Each level becomes a SegmentationLevel holding a Level part (name, caption, unique name,
        ' and the unique names of its dimension and hierarchy) and then its nodes.
        For Each MySegmentationLevel In SegmentationLevels
          DefinitionLevels.Append("<SegmentationLevel>")
          ' The cast to Level and the reads of Dimension and Hierarchy throw if a level is missing
          ' or of another type. The Catch then drops the whole levels string, because nothing is
          ' assigned until the end.
          MyLevel = CType(MySegmentationLevel.Level, Level)
          DefinitionLevels.Append("<Level>")
          DefinitionLevels.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", MyLevel.Name))
          DefinitionLevels.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", MyLevel.Caption))
          DefinitionLevels.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", MyLevel.UniqueName))
          DefinitionLevels.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", MyLevel.Dimension.UniqueName))
          DefinitionLevels.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", MyLevel.Hierarchy.UniqueName))
          DefinitionLevels.Append("</Level>")
          DefinitionLevels.Append("<SegmentationNodes>")
          ' A level with no nodes still writes an empty SegmentationNodes element, so every level
          ' has the same shape.
          If MySegmentationLevel.SegmentationNodes.Count > 0 Then
            Dim MySegmentationNode As SegmentationNode = Nothing
            Dim MySAMember As SAMember = Nothing, MyParentSAMember As SAMember = Nothing
            For Each MySegmentationNode In MySegmentationLevel.SegmentationNodes
              DefinitionLevels.Append("<SegmentationNode>")
              ' Each node records its NodeType and NodeSubType as their ToString text and its
              ' formatted value and percentage exactly as they are.
              DefinitionLevels.Append(Replace("<NodeType><![CDATA[XXX]]></NodeType>", "XXX", MySegmentationNode.NodeType.ToString))
              DefinitionLevels.Append(Replace("<NodeSubType><![CDATA[XXX]]></NodeSubType>", "XXX", MySegmentationNode.NodeSubType.ToString))
              DefinitionLevels.Append(Replace("<FormattedValue><![CDATA[XXX]]></FormattedValue>", "XXX", MySegmentationNode.FormattedValue))
              DefinitionLevels.Append(Replace("<FormattedPercentage><![CDATA[XXX]]></FormattedPercentage>", "XXX", MySegmentationNode.FormattedPercentage))
              ' The parent is written only when the parent node has a member whose type is exactly
              ' SAMember, and only its name, caption and unique name are kept. Any other member
              ' type leaves out the ParentNode element.
              If MySegmentationNode.ParentNode IsNot Nothing AndAlso MySegmentationNode.ParentNode.Member IsNot Nothing AndAlso MySegmentationNode.ParentNode.Member.GetType Is GetType(SAMember) Then
                DefinitionLevels.Append("<ParentNode>")
                MyParentSAMember = CType(MySegmentationNode.ParentNode.Member, SAMember)
                DefinitionLevels.Append("<SAMember>")
                DefinitionLevels.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", MyParentSAMember.Name))
                DefinitionLevels.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", MyParentSAMember.Caption))
                DefinitionLevels.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", MyParentSAMember.UniqueName))
                DefinitionLevels.Append("</SAMember>")
                DefinitionLevels.Append("</ParentNode>")
              End If
              ' The node's own member is written under the same exact-type rule, and it comes
              ' after the ParentNode element when both are present.
              If MySegmentationNode.Member IsNot Nothing AndAlso MySegmentationNode.Member.GetType Is GetType(SAMember) Then
                MySAMember = CType(MySegmentationNode.Member, SAMember)
                DefinitionLevels.Append("<SAMember>")
                DefinitionLevels.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", MySAMember.Name))
                DefinitionLevels.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", MySAMember.Caption))
                DefinitionLevels.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", MySAMember.UniqueName))
                DefinitionLevels.Append("</SAMember>")
              End If
              DefinitionLevels.Append("</SegmentationNode>")
            Next MySegmentationNode
          End If
          DefinitionLevels.Append("</SegmentationNodes>")
          DefinitionLevels.Append("</SegmentationLevel>")
        Next MySegmentationLevel
        DefinitionLevels.Append("</SegmentationLevels>")
        ' The whole levels tree goes into the node's Value in a single assignment.
        DefinitionNode.Value = DefinitionLevels.ToString
      Catch ex As Exception
      End Try

      Try
        ' Segmentation data is written before the document is saved. The document is saved even
        ' if writing the data throws, and that exception is passed on to the caller.
        SaveSegmentationData(MySegmentationQuery)
      Finally
        ' The final save runs whether or not SaveSegmentationData succeeded. Any exception from
        ' the save itself is swallowed.
        Try
          MySegmentationQuery.Document.Save()
        Catch ex As Exception
        End Try
      End Try

    End Sub

#End Region

  End Class

End Namespace
