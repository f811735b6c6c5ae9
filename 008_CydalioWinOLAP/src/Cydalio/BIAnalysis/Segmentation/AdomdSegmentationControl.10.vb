' Thin shared helpers for the segmentation control, each taking its arguments as Object, casting
' them with DirectCast to one concrete type and forwarding a single property read, assignment or
' method call. Between them they reach the XML nodes of segmentation queries and solution files,
' SAData fields, the ADOMD MDX result object, pivot history, segmentation cells, pivot graphs and
' cube metadata. The helpers keep no state between calls, and any required call order comes from
' the objects they forward to. A wrongly typed argument fails at run time with
' InvalidCastException, while Nothing passes the cast and fails only when a member is used. Every
' helper is marked NoInlining, so the JIT keeps each one as its own call and stack frame.
Imports Cydalio.Win.OLAP
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports System.Text
Imports System.Windows.Forms
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

    ''' <summary>
    ''' Stores a parsed object set as the measure data of an SAData, and SetFilterData below fills
    ''' the filter slot the same way. GetMeasureData and GetFilterData read both back. DirectCast
    ''' does no conversion, so anything other than an SAData and a ParserObjects throws instead of
    ''' being coerced.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMeasureData(ByVal target As Object, ByVal value As Object)
        DirectCast(target, SAData).MeasureData = DirectCast(value, ParserObjects)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFilterData(ByVal target As Object, ByVal value As Object)
        DirectCast(target, SAData).FilterData = DirectCast(value, ParserObjects)
    End Sub

    ''' <summary>
    ''' Returns the style node of a query as Object. It can be passed straight into
    ''' SelectXmlSingleNode, SelectXmlNodes or GetInnerText, which cast it back to XmlNode.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStyleNode(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationQuery).StyleNode
    End Function

    ''' <summary>
    ''' Returns the first node matching the XPath, or Nothing when none matches. A caller chaining
    ''' the result into GetInnerText must test for Nothing first, because the cast lets Nothing
    ''' through and the property read then throws NullReferenceException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SelectXmlSingleNode(ByVal target As Object, ByVal xpath As Object) As Object
        Return DirectCast(target, XmlNode).SelectSingleNode(DirectCast(xpath, String))
    End Function

    ''' <summary>
    ''' Returns the joined text of the node and all its descendants with the markup dropped. For
    ''' example, an element holding &lt;a&gt;1&lt;/a&gt;&lt;b&gt;2&lt;/b&gt; yields "12".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetInnerText(ByVal target As Object) As Object
        Return DirectCast(target, XmlNode).InnerText
    End Function

    ''' <summary>
    ''' Forwards a string to the base control's ParseString and returns its result unchanged. The
    ''' target only has to be a SegmentationControl, not this subclass.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallParseString(ByVal target As Object, ByVal value As Object) As Object
        Return DirectCast(target, SegmentationControl).ParseString(DirectCast(value, String))
    End Function

    ''' <summary>
    ''' Sets ItemRootNode. Together with the three setters that follow, it fills the four node-name
    ''' strings of an SAData, of which only ItemRootNode and ItemSummaryNode have getters among
    ''' these helpers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemRootNode(ByVal target As Object, ByVal value As Object)
        DirectCast(target, SAData).ItemRootNode = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemParentNode(ByVal target As Object, ByVal value As Object)
        DirectCast(target, SAData).ItemParentNode = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemDataNode(ByVal target As Object, ByVal value As Object)
        DirectCast(target, SAData).ItemDataNode = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemSummaryNode(ByVal target As Object, ByVal value As Object)
        DirectCast(target, SAData).ItemSummaryNode = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Returns the snapshot node of a query as Object, so it can go directly into the XPath helpers
    ''' above and below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSnapshotNode(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationQuery).SnapshotNode
    End Function

    ''' <summary>
    ''' Returns every node matching the XPath as an XmlNodeList. The list is empty when nothing
    ''' matches, and GetXmlNodeListEnumerator can walk it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SelectXmlNodes(ByVal target As Object, ByVal xpath As Object) As Object
        Return DirectCast(target, XmlNode).SelectNodes(DirectCast(xpath, String))
    End Function

    ''' <summary>
    ''' Returns a plain IEnumerator over the list. The caller must call MoveNext before reading
    ''' Current, and Current comes back as Object holding an XmlNode.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetXmlNodeListEnumerator(ByVal target As Object) As Object
        Return DirectCast(target, XmlNodeList).GetEnumerator()
    End Function

    ''' <summary>
    ''' Converts a type name string to an SANodeTypeEnum through SACommon.GetSANodeTypeEnumString.
    ''' The string is passed on unchanged, so any handling of case or unknown names is left to that
    ''' method.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeType(ByVal value As Object) As SANodeTypeEnum
        Return SACommon.GetSANodeTypeEnumString(DirectCast(value, String))
    End Function

    ''' <summary>
    ''' Returns the MemberData of an SAData. No setter for it exists among these helpers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMemberData(ByVal target As Object) As Object
        Return DirectCast(target, SAData).MemberData
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureData(ByVal target As Object) As Object
        Return DirectCast(target, SAData).MeasureData
    End Function

    ''' <summary>
    ''' Runs ParsePivotGraphs for the given query. Unlike the helpers that accept any
    ''' SegmentationControl, this one requires the target to be an AdomdSegmentationControl.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallParsePivotGraphs(ByVal target As Object, ByVal query As Object)
        DirectCast(target, AdomdSegmentationControl).ParsePivotGraphs(DirectCast(query, SegmentationQuery))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotGraphsNode(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationQuery).PivotGraphsNode
    End Function

    ''' <summary>
    ''' Uppercases with String.ToUpper(), which applies the current culture's casing rules, so the
    ''' same input can give different results on machines with different cultures.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ToUpperText(ByVal value As Object) As Object
        Return DirectCast(value, String).ToUpper()
    End Function

    ''' <summary>
    ''' Lets a PivotGraphSetting load itself from an XML node and returns its Boolean result. The
    ''' node is passed on without a Nothing check.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallParserXMLNode(ByVal target As Object, ByVal node As Object) As Boolean
        Return DirectCast(target, Cydalio.Common.Graph.PivotGraphSetting).ParserXMLNode(DirectCast(node, XmlNode))
    End Function

    ''' <summary>
    ''' Reads the backing field mvarAdomdMDXResult directly, so no property getter logic runs.
    ''' SetAdomdMDXResultField likewise writes the field and skips the property setter, whereas
    ''' SetAdomdMDXResult further down goes through the AdomdMDXResult property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAdomdMDXResultField(ByVal target As Object) As Object
        Return DirectCast(target, AdomdSegmentationControl).mvarAdomdMDXResult
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAdomdMDXResultField(ByVal target As Object, ByVal value As Object)
        DirectCast(target, AdomdSegmentationControl).mvarAdomdMDXResult = DirectCast(value, Cydalio.Connectors.Olap.AdomdMDXResult)
    End Sub

    ''' <summary>
    ''' Asks the result object to cancel its query. Releasing the object is the separate step
    ''' DisposeMDXResult.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CancelMDXQuery(ByVal target As Object)
        DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).CancelQuery()
    End Sub

    ''' <summary>
    ''' Clears any collection derived from CollectionBase. CollectionBase.Clear runs the
    ''' collection's OnClear and OnClearComplete hooks around the removal.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearCollection(ByVal target As Object)
        DirectCast(target, System.Collections.CollectionBase).Clear()
    End Sub

    ''' <summary>
    ''' Asks the SAData to build its MDX command for the given cube and returns it as Object. If
    ''' that value is later passed to SetMdxCommand, it must be a String or Nothing, because that
    ''' cast accepts nothing else.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMDXCommand(ByVal target As Object, ByVal cube As Object) As Object
        Return DirectCast(target, SAData).MDXCommand(DirectCast(cube, Cydalio.Connectors.Olap.Cube))
    End Function

    ''' <summary>
    ''' Disposes an AdomdMDXResult without touching the control's field or property.
    ''' GetAdomdMDXResultField keeps returning the disposed object until one of the two setters
    ''' replaces it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub DisposeMDXResult(ByVal target As Object)
        DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).Dispose()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAdomdMDXResult(ByVal target As Object, ByVal value As Object)
        DirectCast(target, AdomdSegmentationControl).AdomdMDXResult = DirectCast(value, Cydalio.Connectors.Olap.AdomdMDXResult)
    End Sub

    ''' <summary>
    ''' Assigns the command text of an AdomdMDXResult.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMdxCommand(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).MdxCommand = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' The two flag setters take typed Boolean values, so only the target can fail the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetExecuteInNewThread(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).ExecuteInNewThread = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIsInternalQuery(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).IsInternalQuery = value
    End Sub

    ''' <summary>
    ''' Starts the result object's query. GetIsBusy reads its IsBusy flag, and CancelMDXQuery
    ''' cancels it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ExecuteMDXQuery(ByVal target As Object)
        DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).ExecuteQuery()
    End Sub

    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds. On the UI thread no messages
    ''' are processed during the wait, so forms neither repaint nor take input. A value of 0 gives
    ''' up the rest of the time slice, -1 waits forever, and other negative values throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SleepThread(ByVal milliseconds As Integer)
        System.Threading.Thread.Sleep(milliseconds)
    End Sub

    ''' <summary>
    ''' Runs the control's own ExecuteQuery, distinct from ExecuteMDXQuery, which runs ExecuteQuery
    ''' on an AdomdMDXResult.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallExecuteQuery(ByVal target As Object)
        DirectCast(target, AdomdSegmentationControl).ExecuteQuery()
    End Sub

    ''' <summary>
    ''' Returns the base control's PivotHistories. GetPivotHistoryCount casts that value back to
    ''' List(Of PivotHistory), so the count works only if the property holds exactly that list type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHistories(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationControl).PivotHistories
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHistoryCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Cydalio.Olap.Data.PivotHistory)).Count
    End Function

    ''' <summary>
    ''' The Tag, Index and DataSource getters read one PivotHistory entry. Index is returned as a
    ''' typed Integer and the other two as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHistoryTag(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Olap.Data.PivotHistory).Tag
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHistoryIndex(ByVal target As Object) As Integer
        Return DirectCast(target, Cydalio.Olap.Data.PivotHistory).Index
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHistoryDataSource(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Olap.Data.PivotHistory).DataSource
    End Function

    ''' <summary>
    ''' Runs the control's ExecuteHistory. Whatever history entry it uses is chosen inside that
    ''' method, not passed in here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallExecuteHistory(ByVal target As Object)
        DirectCast(target, AdomdSegmentationControl).ExecuteHistory()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIsBusy(ByVal target As Object) As Boolean
        Return DirectCast(target, Cydalio.Connectors.Olap.AdomdMDXResult).IsBusy
    End Function

    ''' <summary>
    ''' Returns the SolutionFile of a query. SaveSolutionDocument passes on the Boolean result of
    ''' its SaveDocument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionFile(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationQuery).SolutionFile
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SaveSolutionDocument(ByVal target As Object) As Boolean
        Return DirectCast(target, SolutionFile).SaveDocument()
    End Function

    ''' <summary>
    ''' Removes every child node and every attribute of the node. Setting InnerXml on an element, by
    ''' contrast, replaces only the children and keeps the element's attributes.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveAllXml(ByVal target As Object)
        DirectCast(target, XmlNode).RemoveAll()
    End Sub

    ''' <summary>
    ''' Forwards an element and a name to the solution file's GetDocElement and returns its result
    ''' as Object. SetElementInnerXml can cast that result back only if it is an XmlElement.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionDocElement(ByVal target As Object, ByVal element As Object, ByVal name As Object) As Object
        Return DirectCast(target, SolutionFile).GetDocElement(DirectCast(element, XmlElement), DirectCast(name, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjectXMLString(ByVal target As Object) As Object
        Return DirectCast(target, ParserObject).GetXMLString()
    End Function

    ''' <summary>
    ''' Setting InnerXml parses the string as markup and replaces all existing children, and
    ''' malformed markup raises XmlException. For example, "&lt;a/&gt;text" produces two children:
    ''' an element and a text node.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetElementInnerXml(ByVal target As Object, ByVal value As Object)
        DirectCast(target, XmlElement).InnerXml = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Returns the hierarchies node of a query for one pivot axis. The axis is a typed
    ''' PivotAxisIndex value, so only the query is cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAxisHierarchiesNode(ByVal target As Object, ByVal axis As Cydalio.Olap.Data.PivotAxisIndex) As Object
        Return DirectCast(target, SegmentationQuery).AxisHierarchiesNode(axis)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserHierarchy(ByVal target As Object) As Object
        Return DirectCast(target, ParserObject).ParserHierarchy
    End Function

    ''' <summary>
    ''' Asks a ParserHierarchy for its XML text, passing one string argument through unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserHierarchyXMLString(ByVal target As Object, ByVal value As Object) As Object
        Return DirectCast(target, ParserHierarchy).GetXMLString(DirectCast(value, String))
    End Function

    ''' <summary>
    ''' Works like SetElementInnerXml, but the cast accepts any XmlNode rather than only an
    ''' XmlElement.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNodeInnerXml(ByVal target As Object, ByVal value As Object)
        DirectCast(target, XmlNode).InnerXml = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFilterData(ByVal target As Object) As Object
        Return DirectCast(target, SAData).FilterData
    End Function

    ''' <summary>
    ''' StringBuilder.Append returns the same builder, so the returned Object can be fed back into
    ''' AppendText for chained appends. Appending Nothing adds no characters.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AppendText(ByVal target As Object, ByVal value As Object) As Object
        Return DirectCast(target, StringBuilder).Append(DirectCast(value, String))
    End Function

    ''' <summary>
    ''' Returns the result of the base control's BuildString as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallBuildString(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationControl).BuildString()
    End Function

    ''' <summary>
    ''' Wraps the Visual Basic Replace function. start is 1-based and the returned string begins at
    ''' start, dropping earlier characters, while a count of -1 replaces every match. For example,
    ''' "abcabc" with find "b", replacement "X", start 1 and count -1 gives "aXcaXc", but start 3
    ''' gives "caXc". compare chooses case-sensitive binary or text matching.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ReplaceText(ByVal expression As Object, ByVal find As Object, ByVal replacement As Object, ByVal start As Integer, ByVal count As Integer, ByVal compare As CompareMethod) As Object
        Return Replace(DirectCast(expression, String), DirectCast(find, String), DirectCast(replacement, String), start, count, compare)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemRootNode(ByVal target As Object) As Object
        Return DirectCast(target, SAData).ItemRootNode
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemSummaryNode(ByVal target As Object) As Object
        Return DirectCast(target, SAData).ItemSummaryNode
    End Function

    ''' <summary>
    ''' Returns the builder's accumulated text as a new string.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function BuilderToString(ByVal target As Object) As Object
        Return DirectCast(target, StringBuilder).ToString()
    End Function

    ''' <summary>
    ''' Reads the Name of any connector BaseObject. GetLevelDimension returns the Dimension that a
    ''' connector Level belongs to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetObjectName(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Connectors.Olap.BaseObject).Name
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelDimension(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Connectors.Olap.Level).Dimension
    End Function



    ''' <summary>
    ''' Returns the SAContainerControl of this control, typed Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSAContainerControl(ByVal target As Object) As Object
        Return DirectCast(target, AdomdSegmentationControl).SAContainerControl
    End Function

    ''' <summary>
    ''' GetWaitCursor and GetDefaultCursor return the shared instances from Cursors.
    ''' SetControlCursor applies one of them to a single control, so restoring the normal pointer
    ''' needs another SetControlCursor call with GetDefaultCursor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetWaitCursor() As Object
        Return Cursors.WaitCursor
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlCursor(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Control).Cursor = DirectCast(value, System.Windows.Forms.Cursor)
    End Sub

    ''' <summary>
    ''' IndexOf, the indexer and Remove on SegmentationLevels all take or return SegmentationLevel
    ''' objects. GetLevelIndex and GetLevelAt pass the Integer position unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelIndex(ByVal target As Object, ByVal level As Object) As Integer
        Return DirectCast(target, SegmentationLevels).IndexOf(DirectCast(level, SegmentationLevel))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelAt(ByVal target As Object, ByVal index As Integer) As Object
        Return DirectCast(target, SegmentationLevels)(index)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveLevel(ByVal target As Object, ByVal level As Object)
        DirectCast(target, SegmentationLevels).Remove(DirectCast(level, SegmentationLevel))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultCursor() As Object
        Return Cursors.Default
    End Function

    ''' <summary>
    ''' Sets the ParentSum of a PivotMeasure from a typed Double, so only the target is cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetParentSum(ByVal target As Object, ByVal value As Double)
        DirectCast(target, Cydalio.Olap.Data.PivotMeasure).ParentSum = value
    End Sub

    ''' <summary>
    ''' Returns whatever object a menu or toolbar item was tagged with, or Nothing if it has no tag.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetToolStripItemTag(ByVal target As Object) As Object
        Return DirectCast(target, ToolStripItem).Tag
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDescendantLevel(ByVal target As Object) As Object
        Return DirectCast(target, SADescendantLevel).Level
    End Function

    ''' <summary>
    ''' Asks an SAMembers collection whether a hierarchy, named by a string, is present.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallCheckHierarchyExists(ByVal target As Object, ByVal hierarchy As Object) As Boolean
        Return DirectCast(target, SAMembers).CheckHierarchyExists(DirectCast(hierarchy, String))
    End Function

    ''' <summary>
    ''' Together with the next two helpers, this forms a path from SAData to its SAMeasure, then to
    ''' that measure's PivotMeasure, which AddPivotMeasure puts into a PivotMeasures collection,
    ''' returning Add's Integer result.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSAMeasure(ByVal target As Object) As Object
        Return DirectCast(target, SAData).SAMeasure
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSAMeasurePivotMeasure(ByVal target As Object) As Object
        Return DirectCast(target, SAMeasure).PivotMeasure
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddPivotMeasure(ByVal target As Object, ByVal measure As Object) As Integer
        Return DirectCast(target, Cydalio.Olap.Data.PivotMeasures).Add(DirectCast(measure, Cydalio.Olap.Data.PivotMeasure))
    End Function

    ''' <summary>
    ''' Returns the level following this one through SegmentationLevel.NextLevel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNextLevel(ByVal target As Object) As Object
        Return DirectCast(target, SegmentationLevel).NextLevel
    End Function

    ''' <summary>
    ''' Returns the cell list of a Segmentation as Object. ClearSegmentationCells and
    ''' GetSegmentationCellCount cast it back to List(Of ISegmentationCell).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSegmentationCells(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Olap.Data.Segmentation).SegmentationCells
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearSegmentationCells(ByVal target As Object)
        DirectCast(target, List(Of Cydalio.Olap.Data.ISegmentationCell)).Clear()
    End Sub

    ''' <summary>
    ''' Switches the IsActive flag of a Segmentation using a typed Boolean.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSegmentationIsActive(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Olap.Data.Segmentation).IsActive = value
    End Sub

    ''' <summary>
    ''' The three cell setters cast to the concrete AdomdSegmentationCell, so a cell from any other
    ''' ISegmentationCell implementation fails the cast even though it sits in the same list.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCellValue(ByVal target As Object, ByVal MyValue As Double)
        DirectCast(target, Cydalio.Win.OLAP.AdomdSegmentationCell).Value = MyValue
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCellCaption(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.OLAP.AdomdSegmentationCell).Caption = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCellTag(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.OLAP.AdomdSegmentationCell).Tag = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSegmentationCellCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Cydalio.Olap.Data.ISegmentationCell)).Count
    End Function

    ''' <summary>
    ''' The four Prepare helpers each forward one call to a Segmentation. Nothing here fixes the
    ''' order in which they run, which is left to the caller.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPrepareSegmentSummary(ByVal target As Object)
        DirectCast(target, Cydalio.Olap.Data.Segmentation).PrepareSegmentSummary()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPrepareDefaultSegmentTypes(ByVal target As Object)
        DirectCast(target, Cydalio.Olap.Data.Segmentation).PrepareDefaultSegmentTypes()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPrepareExpectedSegmentTypes(ByVal target As Object)
        DirectCast(target, Cydalio.Olap.Data.Segmentation).PrepareExpectedSegmentTypes()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPrepareFoundSegmentTypes(ByVal target As Object)
        DirectCast(target, Cydalio.Olap.Data.Segmentation).PrepareFoundSegmentTypes()
    End Sub

    ''' <summary>
    ''' Runs ExecuteQuery on a PivotGraph, a separate call from the control's own ExecuteQuery and
    ''' from the MDX result's.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ExecutePivotGraphQuery(ByVal target As Object)
        DirectCast(target, Cydalio.Win.OLAP.PivotGraph).ExecuteQuery()
    End Sub

    ''' <summary>
    ''' Runs the control's AddPivotGraphQueries. GetPivotGraphQueryCount can then count a List(Of
    ''' PivotGraphQuery).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallAddPivotGraphQueries(ByVal target As Object)
        DirectCast(target, AdomdSegmentationControl).AddPivotGraphQueries()
    End Sub

    ''' <summary>
    ''' IsSegmentationDefined and SetSegmentation read and assign the segmentation of one
    ''' PivotMeasure.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIsSegmentationDefined(ByVal target As Object) As Boolean
        Return DirectCast(target, Cydalio.Olap.Data.PivotMeasure).IsSegmentationDefined
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSegmentation(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Olap.Data.PivotMeasure).Segmentation = DirectCast(value, Cydalio.Olap.Data.Segmentation)
    End Sub

    ''' <summary>
    ''' Counts a List(Of SASnapshotNode). NodeSubType and UniqueName are then read from single
    ''' entries.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSnapshotNodeCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of SASnapshotNode)).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeSubType(ByVal target As Object) As SANodeTypeEnum
        Return DirectCast(target, SASnapshotNode).NodeSubType
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSnapshotUniqueName(ByVal target As Object) As Object
        Return DirectCast(target, SASnapshotNode).UniqueName
    End Function

    ''' <summary>
    ''' GetCubeServer and GetServerType together read a connector cube's Server and then that
    ''' server's OlapServerType.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeServer(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Connectors.Olap.Cube).Server
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetServerType(ByVal target As Object) As Cydalio.Connectors.Olap.OlapServerType
        Return DirectCast(target, Cydalio.Connectors.Olap.Server).ServerType
    End Function

    ''' <summary>
    ''' Returns the connector cube's LastUpdated as Object, separately from the ADOMD path below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeLastUpdated(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Connectors.Olap.Cube).LastUpdated
    End Function

    ''' <summary>
    ''' Together with the next five helpers, this walks an ADOMD CellSet through OlapInfo, CubeInfo
    ''' and Cubes, takes the cube count and each cube by zero-based index, and reads its
    ''' LastDataUpdate.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCellSetOlapInfo(ByVal target As Object) As Object
        Return DirectCast(target, Microsoft.AnalysisServices.AdomdClient.CellSet).OlapInfo
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeInfo(ByVal target As Object) As Object
        Return DirectCast(target, Microsoft.AnalysisServices.AdomdClient.OlapInfo).CubeInfo
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubes(ByVal target As Object) As Object
        Return DirectCast(target, Microsoft.AnalysisServices.AdomdClient.CubeInfo).Cubes
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeCount(ByVal target As Object) As Integer
        Return DirectCast(target, Microsoft.AnalysisServices.AdomdClient.OlapInfoCubeCollection).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeAt(ByVal target As Object, ByVal index As Integer) As Object
        Return DirectCast(target, Microsoft.AnalysisServices.AdomdClient.OlapInfoCubeCollection)(index)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLastDataUpdate(ByVal target As Object) As Date
        Return DirectCast(target, Microsoft.AnalysisServices.AdomdClient.OlapInfoCube).LastDataUpdate
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotGraphQueryCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of PivotGraphQuery)).Count
    End Function

    ''' <summary>
    ''' Returns the SegementationSummary of a Segmentation, under the property name as it is spelled
    ''' there.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSegementationSummary(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Olap.Data.Segmentation).SegementationSummary
    End Function

    ''' <summary>
    ''' Assigns a PivotGraphSetting to a PivotGraph. This is the same setting type that
    ''' CallParserXMLNode fills from XML.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPivotGraphSetting(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.OLAP.PivotGraph).PivotGraphSetting = DirectCast(value, Cydalio.Common.Graph.PivotGraphSetting)
    End Sub

    ''' <summary>
    ''' The Name and Caption getters read a PivotMeasure. SetPivotGraphCaption and
    ''' SetPivotGraphUniqueName write the matching strings onto a PivotGraph.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotMeasureName(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Olap.Data.PivotMeasure).Name
    End Function

    ''' <summary>
    ''' Adds a string to a CVStrings collection and returns Add's Integer result.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddString(ByVal target As Object, ByVal value As Object) As Integer
        Return DirectCast(target, Cydalio.Common.Strings.CVStrings).Add(DirectCast(value, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotMeasureCaption(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Olap.Data.PivotMeasure).Caption
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPivotGraphCaption(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.OLAP.PivotGraph).Caption = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPivotGraphUniqueName(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.OLAP.PivotGraph).UniqueName = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Returns a PivotGraph's PivotProperties. CallSetProperty passes a name, a System.Type and a
    ''' value to SetProperty, leaving the value uncast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotProperties(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Win.OLAP.PivotGraph).PivotProperties
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSetProperty(ByVal target As Object, ByVal name As Object, ByVal propertyType As System.Type, ByVal value As Object)
        DirectCast(target, Cydalio.Olap.Data.PivotProperties).SetProperty(DirectCast(name, String), propertyType, value)
    End Sub

End Class
End Namespace
