' Reads a stored segmentation query's XML and turns it into the control's segmentation data:
' resolved row members, column measures, optional page members, descriptive segment fields and a
' snapshot of segmentation levels with their nodes. Every axis entry is resolved through the base
' class's ADOMD connector, so the unique names in the XML must resolve through it. Each stage runs
' in its own Try block whose exceptions are swallowed, so a stage that throws just leaves its part
' unset. The result is stored on the control only after rows and columns are both confirmed
' non-empty, and the query's members are loaded after that.
Imports Cydalio.Win.OLAP
#Region " Imports "

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports System.Xml
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Common

#End Region

Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

    ''' <summary>
    ''' Returns True only when at least one row member and one column measure resolved. On any False
    ''' return the control's existing mvarSAData is left as it was, because the new SAData is
    ''' assigned only near the end. The page axis, segment fields and snapshot are optional, and
    ''' gaps in them do not make the result False, with one exception: a segmentation level whose
    ''' Level element has children but no UniqueName child returns False at once.
    ''' </summary>
    Private Function ParseQuery(MyPivotQuery As SegmentationQuery) As Boolean


        ' myQueryIsParsed is what every exit returns; result only seeds the early return when no
        ' connector exists.
        Dim result As Boolean

        Dim mySAData As SAData
        Dim mySASnapshot As SASnapshot

        Dim myQueryIsParsed As Boolean

        result = False

        ' Built locally and published to mvarSAData only after validation, so a failed parse never
        ' leaves a half-filled object on the control.
        mySAData = New SAData

        Try

            ' Every lookup below goes through this connector, so without it nothing can be
            ' resolved and the parse fails immediately.
            If MyBase._AdomdConnector Is Nothing Then

                myQueryIsParsed = result

                Return myQueryIsParsed

            End If

        Catch ex As Exception

        End Try

        Try

            '-----------------------------------------------------------------------
            ' Parsing row axis to get row by row snapshot
            '-----------------------------------------------------------------------
            Dim _1_OLAPSegmentNode As XmlNode = _
            GetPivitQuery_OLAPSegmentation(MyPivotQuery, PivotAxisIndex.Rows)

            ' An absent or empty row axis fails the whole parse, since rows are mandatory.
            If _1_OLAPSegmentNode Is Nothing OrElse _
            _1_OLAPSegmentNode.ChildNodes Is Nothing OrElse _
            _1_OLAPSegmentNode.ChildNodes.Count = 0 Then

                myQueryIsParsed = False

                Return myQueryIsParsed
            End If

            Dim myParserObjects_1_Axis As ParserObjects = New ParserObjects()

            ' Children not named AxisMember, or with no child nodes, are skipped without failing.
            For Each AxisMember_1_Node As XmlNode In _1_OLAPSegmentNode

                '-----------------------------------------------------------------------
                ' Parsing row axis to get row by row members
                '-----------------------------------------------------------------------
                If String.Equals(AxisMember_1_Node.Name, "AxisMember") AndAlso _
                AxisMember_1_Node.ChildNodes IsNot Nothing AndAlso _
                AxisMember_1_Node.ChildNodes.Count > 0 Then

                    Dim myChldName As String = AxisMember_1_Node.ChildNodes(0).Name

                    ' Type.ToString yields the namespace-qualified type name, so only an
                    ' AxisMember whose first child is named exactly Cydalio.Connectors.Olap.Member
                    ' is accepted here; a Measure entry on the row axis is ignored.
                    If myChldName = GetType(Cydalio.Connectors.Olap.Member).ToString Then

                        ' The XmlNode string indexer returns the first child element with that
                        ' name, or Nothing when there is none, which the next check handles.
                        Dim myLevelUniqueName As XmlElement = AxisMember_1_Node.ChildNodes(0)("UniqueName")
                        Dim myMemberObject As Cydalio.Connectors.Olap.Member = Nothing

                        If myLevelUniqueName IsNot Nothing AndAlso _
                        String.IsNullOrEmpty(myLevelUniqueName.InnerXml) = False Then

                            Dim myLevelUniqueNameValue As String = myLevelUniqueName.InnerXml

                            ' Resolves the stored unique name through the connector; Nothing means
                            ' the name did not resolve and the entry is dropped.
                            myMemberObject = MyBase._AdomdConnector.GetMember(myLevelUniqueNameValue)

                        End If

                        If myMemberObject IsNot Nothing Then

                            Dim myPObject As ParserObject = New ParserObject(myMemberObject)

                            ' Wrappers that report themselves invalid are dropped, so the count
                            ' below reflects only usable members.
                            If myPObject.IsValidObject Then
                                myParserObjects_1_Axis.Add(myPObject)
                            End If

                        End If

                    End If

                End If

            Next

            ' Example: three AxisMember entries where one holds a Measure, one has an empty
            ' UniqueName and one resolves give a count of 1, which is enough to continue; a count
            ' of 0 fails the parse.
            If myParserObjects_1_Axis Is Nothing OrElse _
            myParserObjects_1_Axis.Count <= 0 Then

                myQueryIsParsed = False

                Return myQueryIsParsed

            End If

            ' Assigned only after the count check. If an exception interrupts this block the
            ' property stays unset, and the checks after the snapshot stage turn that into False.
            mySAData.ParserObjects1_Row = myParserObjects_1_Axis

        Catch ex As Exception

        End Try

        ' Mirrors the row stage for columns, which must hold measures rather than members.
        Try

            '-----------------------------------------------------------------------
            ' Parsing column axis to get column by column snapshot
            '-----------------------------------------------------------------------
            Dim _2_OLAPSegmentNode As XmlNode = _
            GetPivitQuery_OLAPSegmentation(MyPivotQuery, PivotAxisIndex.Columns)

            If _2_OLAPSegmentNode Is Nothing OrElse _
            _2_OLAPSegmentNode.ChildNodes Is Nothing OrElse _
            _2_OLAPSegmentNode.ChildNodes.Count = 0 Then

                myQueryIsParsed = False

                Return myQueryIsParsed
            End If

            Dim myParserObjects_2_Axis As ParserObjects = New ParserObjects()

            For Each AxisMember_2_Node As XmlNode In _2_OLAPSegmentNode

                '-----------------------------------------------------------------------
                ' Parsing column axis to get column by column measures
                '-----------------------------------------------------------------------
                If String.Equals(AxisMember_2_Node.Name, "AxisMember") AndAlso _
                AxisMember_2_Node.ChildNodes IsNot Nothing AndAlso _
                AxisMember_2_Node.ChildNodes.Count > 0 Then

                    Dim myChldName As String = AxisMember_2_Node.ChildNodes(0).Name

                    ' Only Measure entries are accepted on this axis, looked up by unique name
                    ' through the connector's Measures indexer instead of GetMember.
                    If myChldName = GetType(Cydalio.Connectors.Olap.Measure).ToString Then

                        Dim myMeasureUniqueName As XmlElement = AxisMember_2_Node.ChildNodes(0)("UniqueName")

                        If myMeasureUniqueName IsNot Nothing AndAlso _
                        String.IsNullOrEmpty(myMeasureUniqueName.InnerXml) = False Then

                            Dim myMeasureObject As Cydalio.Connectors.Olap.Measure = _
                            MyBase._AdomdConnector.Measures(myMeasureUniqueName.InnerXml)

                            If myMeasureObject IsNot Nothing Then

                                Dim myPObject As ParserObject = New ParserObject(myMeasureObject)

                                If myPObject.IsValidObject Then
                                    myParserObjects_2_Axis.Add(myPObject)
                                End If

                            End If

                        End If

                    End If

                End If

            Next

            If myParserObjects_2_Axis Is Nothing OrElse _
            myParserObjects_2_Axis.Count <= 0 Then

                myQueryIsParsed = False

                Return myQueryIsParsed

            End If

            mySAData.ParserObjects2_Column = myParserObjects_2_Axis

        Catch ex As Exception

        End Try

        ' The page (slicer) axis is optional: Exit Try on an empty axis or an empty result leaves
        ' ParserObjects3_Page unset without failing the parse.
        Try

            '-----------------------------------------------------------------------
            ' Parsing page axis to get snapshot members
            '-----------------------------------------------------------------------
            Dim _m1_OLAPSegmentNode As XmlNode = _
            GetPivitQuery_OLAPSegmentation(MyPivotQuery, PivotAxisIndex.Slicer)

            If _m1_OLAPSegmentNode Is Nothing OrElse _
            _m1_OLAPSegmentNode.ChildNodes Is Nothing OrElse _
            _m1_OLAPSegmentNode.ChildNodes.Count = 0 Then

                Exit Try
            End If

            Dim myParserObjects_m1_Axis As ParserObjects = New ParserObjects()

            For Each _m1_Member_Node As XmlNode In _m1_OLAPSegmentNode

                If String.Equals(_m1_Member_Node.Name, "AxisMember") AndAlso _
                _m1_Member_Node.ChildNodes IsNot Nothing AndAlso _
                _m1_Member_Node.ChildNodes.Count > 0 Then

                    Dim myChldName As String = _m1_Member_Node.ChildNodes(0).Name

                    ' Page entries are resolved the same way as row entries, as members through
                    ' GetMember.
                    If myChldName = GetType(Cydalio.Connectors.Olap.Member).ToString Then

                        Dim myLevelUniqueName As XmlElement = _m1_Member_Node.ChildNodes(0)("UniqueName")
                        Dim myMemberObject As Cydalio.Connectors.Olap.Member = Nothing

                        If myLevelUniqueName IsNot Nothing AndAlso _
                        String.IsNullOrEmpty(myLevelUniqueName.InnerXml) = False Then

                            Dim myLevelUniqueNameValue As String = myLevelUniqueName.InnerXml

                            myMemberObject = MyBase._AdomdConnector.GetMember(myLevelUniqueNameValue)

                        End If

                        If myMemberObject IsNot Nothing Then

                            Dim myPObject As ParserObject = New ParserObject(myMemberObject)

                            If myPObject.IsValidObject Then
                                myParserObjects_m1_Axis.Add(myPObject)
                            End If

                        End If

                    End If

                End If

            Next

            If myParserObjects_m1_Axis Is Nothing OrElse _
            myParserObjects_m1_Axis.Count <= 0 Then

                Exit Try

            End If

            mySAData.ParserObjects3_Page = myParserObjects_m1_Axis

        Catch ex As Exception

        End Try

        ' Reads the descriptive segment fields. Each child is optional and copied only when
        ' present with non-empty content.
        Try

            ' If this returns Nothing, the first SelectSingleNode call throws and the catch skips
            ' all five reads below.
            Dim mySegmentNode As XmlNode = GetPivitQuery_OLAPSegment(MyPivotQuery)
            Dim myItemNode As XmlNode

            '---------------------------------------------------------------
            '  Query body
            '---------------------------------------------------------------
            myItemNode = mySegmentNode.SelectSingleNode("Body")

            If myItemNode IsNot Nothing AndAlso _
            String.IsNullOrEmpty(myItemNode.InnerXml) = False Then
                ' The body text is handed to ParseQueryBody; nothing from it is stored in mySAData
                ' here.
                ParseQueryBody(myItemNode.InnerXml)
            End If

            '---------------------------------------------------------------
            '  Adding default level to the snapshot
            '---------------------------------------------------------------
            myItemNode = mySegmentNode.SelectSingleNode("ItemRootNode")

            If myItemNode IsNot Nothing AndAlso _
            String.IsNullOrEmpty(myItemNode.InnerXml) = False Then
                mySAData.RootDimensionLevel = myItemNode.InnerXml
            End If

            '---------------------------------------------------------------
            '  Adding parent node to the snapshot
            '---------------------------------------------------------------
            myItemNode = mySegmentNode.SelectSingleNode("ItemParentNode")

            If myItemNode IsNot Nothing AndAlso _
            String.IsNullOrEmpty(myItemNode.InnerXml) = False Then
                mySAData.ParentDataNode = myItemNode.InnerXml
            End If

            '---------------------------------------------------------------
            '  Adding default data node to the snapshot
            '---------------------------------------------------------------
            myItemNode = mySegmentNode.SelectSingleNode("ItemDataNode")

            If myItemNode IsNot Nothing AndAlso _
            String.IsNullOrEmpty(myItemNode.InnerXml) = False Then
                mySAData.DefaultDataNode = myItemNode.InnerXml
            End If

            '---------------------------------------------------------------
            '  Adding summary node to the snapshot
            '---------------------------------------------------------------
            myItemNode = mySegmentNode.SelectSingleNode("ItemSummaryNode")

            If myItemNode IsNot Nothing AndAlso _
            String.IsNullOrEmpty(myItemNode.InnerXml) = False Then
                mySAData.SummaryDataNode = myItemNode.InnerXml
            End If

        Catch ex As Exception

        End Try

        ' Created even when the level definitions below are missing, so a successful parse always
        ' stores a snapshot, possibly one with no levels.
        mySASnapshot = New SASnapshot

        ' The segmentation definition is read through the overload without an axis index, unlike
        ' the axis stages above.
        Try

            '-----------------------------------------------------------
            ' Read the query definition for a given level of 
            ' segmentation
            '-----------------------------------------------------------
            Dim myXMLSegmentsNode As XmlNode = GetPivitQuery_OLAPSegmentation(MyPivotQuery)

            If myXMLSegmentsNode Is Nothing OrElse _
            myXMLSegmentsNode.ChildNodes Is Nothing OrElse _
            myXMLSegmentsNode.ChildNodes.Count = 0 Then
                Exit Try
            End If

            Dim mySegmentationLevels As XmlNode = myXMLSegmentsNode.SelectSingleNode("SegmentationLevels")

            If mySegmentationLevels Is Nothing Then Exit Try

            Dim mySegmentationLevelNode As XmlNodeList = mySegmentationLevels.SelectNodes("SegmentationLevel")

            If mySegmentationLevelNode Is Nothing OrElse _
            mySegmentationLevelNode.Count <= 0 Then
                Exit Try
            End If

            '-----------------------------------------------------------
            ' Start processing segmentation levels
            '-----------------------------------------------------------
            For Each mySegementationLevelNode As XmlNode In mySegmentationLevelNode

                ' Exit Try inside this loop leaves the whole block, not just the current level.
                ' Levels already added stay in the snapshot, while the current level and all later
                ' ones are dropped. Example: with two levels where the second has a non-AllMembers
                ' node missing FormattedValue, the snapshot keeps only the first level and the
                ' parse can still return True.
                Dim myLevelNode As XmlNode = mySegementationLevelNode.SelectSingleNode("Level")
                If myLevelNode Is Nothing Then Exit Try
                If myLevelNode.ChildNodes Is Nothing OrElse _
                myLevelNode.ChildNodes.Count = 0 Then
                    Exit Try
                End If
                Dim myLevelUniqueName As XmlNode = myLevelNode.SelectSingleNode("UniqueName")

                ' Unlike the other gaps in this stage, a missing UniqueName element fails the
                ' entire parse and discards the row and column results gathered above.
                If myLevelUniqueName Is Nothing Then
                    myQueryIsParsed = False
                    Return myQueryIsParsed
                End If

                If String.IsNullOrEmpty(myLevelUniqueName.InnerXml) Then Exit Try


                '---------------------------------------------
                ' Get segmentation level 
                '---------------------------------------------
                Dim _SALevel As SASnapshotLevel = New SASnapshotLevel
                ' The level is looked up by its unique name through the connector's Dimensions
                ' indexer; Nothing ends level processing.
                Dim _levelSegmentation As Cydalio.Connectors.Olap.Level = MyBase._AdomdConnector.Dimensions _
                (myLevelUniqueName.InnerXml)

                If _levelSegmentation Is Nothing Then Exit Try

                _SALevel.Level = _levelSegmentation

                Dim mySegmentationNodes As XmlNode = mySegementationLevelNode.SelectSingleNode("SegmentationNodes")

                If mySegmentationNodes Is Nothing OrElse _
                mySegmentationNodes.ChildNodes Is Nothing OrElse _
                mySegmentationNodes.ChildNodes.Count = 0 Then Exit Try

                Dim mySegmentationNode As XmlNodeList = mySegmentationNodes.SelectNodes("SegmentationNode")
                If mySegmentationNode Is Nothing OrElse _
                mySegmentationNode.Count <= 0 Then Exit Try

                ' Nodes collect into _SALevel, which is added to the snapshot only after all its
                ' nodes are read, so a level is never stored partly filled.
                For Each xSegementationNode As XmlNode In mySegmentationNode

                    Dim myMemberUniqueName As XmlNode

                    Dim mySASnapshotNode As SASnapshotNode = New SASnapshotNode

                    '---------------------------------------------------
                    ' Get node type 
                    '---------------------------------------------------
                    myMemberUniqueName = xSegementationNode.SelectSingleNode("NodeType")

                    If myMemberUniqueName Is Nothing Then Exit Try

                    If String.IsNullOrEmpty(myMemberUniqueName.InnerXml) Then Exit Try

                    ' CInt throws on non-numeric text, and the catch then ends the stage just as
                    ' Exit Try would.
                    mySASnapshotNode.NodeType = CInt(myMemberUniqueName.InnerXml)

                    '---------------------------------------------------
                    ' Get sub type 
                    '---------------------------------------------------
                    myMemberUniqueName = xSegementationNode.SelectSingleNode("NodeSubType")

                    If myMemberUniqueName Is Nothing Then Exit Try

                    If String.IsNullOrEmpty(myMemberUniqueName.InnerXml) Then Exit Try

                    mySASnapshotNode.NodeSubTypeEnum = CInt(myMemberUniqueName.InnerXml)

                    ' For AllMembers nodes the formatted value, percentage, parent and own member
                    ' reads are all skipped, so such a node is stored with only its type and
                    ' subtype.
                    If mySASnapshotNode.NodeType <> SANodeTypeEnum.AllMembers Then

                        '---------------------------------------------------
                        ' Get deviation from the base 
                        '---------------------------------------------------
                        myMemberUniqueName = xSegementationNode.SelectSingleNode("FormattedValue")

                        If myMemberUniqueName Is Nothing Then Exit Try

                        If String.IsNullOrEmpty(myMemberUniqueName.InnerXml) Then Exit Try

                        mySASnapshotNode.ValueFormatted = myMemberUniqueName.InnerXml

                        '---------------------------------------------------
                        ' Get percentage deviation 
                        '---------------------------------------------------
                        myMemberUniqueName = xSegementationNode.SelectSingleNode("FormattedPercentage")

                        If myMemberUniqueName Is Nothing Then Exit Try

                        If String.IsNullOrEmpty(myMemberUniqueName.InnerXml) Then Exit Try

                        mySASnapshotNode.PectageFormatted = myMemberUniqueName.InnerXml

                    End If

                    '---------------------------------------------------
                    ' Get parent Node actual member 
                    '---------------------------------------------------
                    myMemberUniqueName = xSegementationNode.SelectSingleNode("ParentNode")

                    ' ParentNode is optional. When it is present on a non-AllMembers node, its
                    ' SAMember must carry a non-empty UniqueName or the stage ends.
                    If myMemberUniqueName IsNot Nothing AndAlso _
                    mySASnapshotNode.NodeType <> SANodeTypeEnum.AllMembers Then

                        Dim myParentActualMember As XmlNode = myMemberUniqueName.SelectSingleNode("SAMember")

                        If myParentActualMember Is Nothing Then Exit Try

                        Dim myParentUniqueName As XmlNode = myParentActualMember.SelectSingleNode("UniqueName")

                        If myParentUniqueName Is Nothing Then Exit Try

                        If String.IsNullOrEmpty(myParentUniqueName.InnerXml) Then Exit Try

                        mySASnapshotNode.ParentUniqueName = myParentUniqueName.InnerXml

                    End If

                    '-----------------------------------------------------------
                    ' If Result mode is Item Allmembers then do not process 
                    ' default member
                    '-----------------------------------------------------------
                    If mySASnapshotNode.NodeType <> SANodeTypeEnum.AllMembers Then

                        '---------------------------------------------------
                        ' Process default member 
                        '---------------------------------------------------
                        myMemberUniqueName = xSegementationNode.SelectSingleNode("SAMember")

                        ' For a non-AllMembers node an SAMember element with children and a
                        ' non-empty UniqueName is required.
                        If myMemberUniqueName Is Nothing Then Exit Try

                        If myMemberUniqueName.ChildNodes Is Nothing Then Exit Try

                        If myMemberUniqueName.ChildNodes.Count = 0 Then Exit Try

                        Dim mySAMemberUniqueName As XmlNode = myMemberUniqueName.SelectSingleNode("UniqueName")

                        If mySAMemberUniqueName Is Nothing Then Exit Try

                        If String.IsNullOrEmpty(mySAMemberUniqueName.InnerXml) Then Exit Try

                        mySASnapshotNode.UniqueName = mySAMemberUniqueName.InnerXml

                    End If

                    ' Reached only when every required element for this node was found.
                    _SALevel.Nodes.Add(mySASnapshotNode)
                Next

                mySASnapshot.Levels.Add(_SALevel)

            Next

        Catch ex As Exception

        End Try

        ' These checks also catch the case where an exception in the row or column stage skipped
        ' the assignment, since those stages swallow their errors.
        If mySAData.ParserObjects1_Row Is Nothing Then

            myQueryIsParsed = False

            Return myQueryIsParsed

        End If

        If mySAData.ParserObjects1_Row.Count <= 0 Then

            myQueryIsParsed = False

            Return myQueryIsParsed

        End If

        If mySAData.ParserObjects2_Column Is Nothing Then

            myQueryIsParsed = False

            Return myQueryIsParsed

        End If

        If mySAData.ParserObjects2_Column.Count <= 0 Then

            myQueryIsParsed = False

            Return myQueryIsParsed

        End If

        ' mvarSAData must be replaced before Snapshot is set, because the snapshot is attached
        ' through that field.
        Me.mvarSAData = mySAData

        Me.mvarSAData.Snapshot = mySASnapshot

        '-----------------------------------------------------------
        ' Load the members of the query
        '-----------------------------------------------------------
        Try
            ' A failure while loading members is swallowed and does not change the True result.
            LoadMembers(MyPivotQuery)

        Catch ex As Exception

        End Try

        '-----------------------------------------------------------------------
        ' Set PivotQueryParsed
        '-----------------------------------------------------------------------
        myQueryIsParsed = True

        Return myQueryIsParsed

    End Function

End Class
End Namespace
