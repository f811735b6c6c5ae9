' Shared helper functions for the pivot grid. Each one takes its inputs as Object, casts them with
' DirectCast to a concrete query, parser, solution, XML, collection or grid-style type, and
' performs a single member access or call. They let a caller holding untyped values read MDX
' clauses from a pivot command and write them into a PivotQuery. They also let it fetch a query's
' XML sections, empty them, fill them with text from the BuildString or GetXMLString methods of
' pivot objects, and save the solution file. Saved XML can be read back through the node,
' enumerator and parse helpers. The helpers keep no state, so they can be called in any order. A
' wrong runtime type throws InvalidCastException, and Nothing passes the cast but fails on the
' member access that follows.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports Cydalio.DBServer
Imports System.Windows.Forms
Imports Cydalio.Common.Utility
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Utility
Imports Cydalio.DBServer.Utility
Imports Cydalio.Common.Constants
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Serialization
Imports Cydalio.OLapServer.Dictionary
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.CommonFunctions
Imports System.Drawing
Imports Cydalio.Common.Resources
Imports Cydalio.Win.Controls.Interfaces
Imports Cydalio.Common.Classes
Imports System.IO
Imports C1.Win.C1Chart
Imports System.Xml
Imports Cydalio.Solutions.Utility
Imports Cydalio.Win.Controls.Toolbar
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls.Dialog
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
''' <summary>
''' PivotTable
''' </summary>
Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle
        Implements Cydalio.Olap.Data.IPivotProperty
        Implements Cydalio.Olap.Data.IOlapInfo
        Implements Cydalio.Common.ILocalization
        Implements Cydalio.Solutions.IQueryHistory
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Solutions.IQueryPivot
        Implements IPivotTableStyle
        Implements ISparklineInfo
        Implements Cydalio.Common.ILicense
        Implements INewWindow
        Implements Cydalio.Common.ISuperToolTip
        Implements IPivotTable
        Implements Cydalio.Common.IImageList
        Implements Cydalio.Solutions.IQueryStatistics

#Region "Friend Methods"

        ''' <summary>
        ''' SetColorSchema
        ''' </summary>
        Friend Shared Sub SetColorSchema(ByVal pivotGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal colorSchema As IColorSchema)
            ' The grid parameter is typed as the base C1FlexGrid rather than PivotTable, so any
            ' flex grid can receive a colour schema through this entry point.
            GridCommon.SetColorSchema(pivotGrid, colorSchema)
        End Sub

        ''' <summary>
        ''' Math.Round(Double) rounds midpoints to the nearest even number. For example, 2.5 becomes
        ''' 2, 3.5 becomes 4 and -2.5 becomes -2, so halves do not always round up.
        ''' </summary>
        Friend Shared Function RoundValue(ByVal value As Double) As Double
            Return System.Math.Round(value)
        End Function

        ''' <summary>
        ''' The getters from here through the summary colours cover three skins (Blue, Silver and
        ''' Black). For roots they return two back colours and a border colour, and for summaries
        ''' two back colours. Each call goes straight to SkinColorConstants, and nothing is cached
        ''' here.
        ''' </summary>
        Friend Shared Function GetBlueRootBackColor1() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Blue_Root_BackColor1()
        End Function

        Friend Shared Function GetSilverRootBackColor1() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Silver_Root_BackColor1()
        End Function

        Friend Shared Function GetBlackRootBackColor1() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Black_Root_BackColor1()
        End Function

        Friend Shared Function GetBlueRootBackColor2() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Blue_Root_BackColor2()
        End Function

        Friend Shared Function GetSilverRootBackColor2() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Silver_Root_BackColor2()
        End Function

        Friend Shared Function GetBlackRootBackColor2() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Black_Root_BackColor2()
        End Function

        Friend Shared Function GetBlueRootBorderColor() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Blue_Root_BorderColor()
        End Function

        Friend Shared Function GetSilverRootBorderColor() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Silver_Root_BorderColor()
        End Function

        Friend Shared Function GetBlackRootBorderColor() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Black_Root_BorderColor()
        End Function

        ''' <summary>
        ''' The summary colours come in the same Blue, Silver and Black pairs as the root colours,
        ''' but there is no summary border getter.
        ''' </summary>
        Friend Shared Function GetBlueSummaryBackColor1() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor1()
        End Function

        Friend Shared Function GetSilverSummaryBackColor1() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor1()
        End Function

        Friend Shared Function GetBlackSummaryBackColor1() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor1()
        End Function

        Friend Shared Function GetBlueSummaryBackColor2() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2()
        End Function

        Friend Shared Function GetSilverSummaryBackColor2() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor2()
        End Function

        Friend Shared Function GetBlackSummaryBackColor2() As Color
            Return Cydalio.Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor2()
        End Function

        ''' <summary>
        ''' The brushes are the shared System.Drawing.Brushes instances returned as Object. Callers
        ''' draw with them but must not dispose them, because the same instance is handed out to
        ''' every user.
        ''' </summary>
        Friend Shared Function GetBlueBrush() As Object
            Return Brushes.Blue
        End Function

        Friend Shared Function GetBlackBrush() As Object
            Return Brushes.Black
        End Function

        Friend Shared Function GetWhiteBrush() As Object
            Return Brushes.White
        End Function

        ''' <summary>
        ''' The getters in this group cast to the IPivotCommand interface, while the matching
        ''' setters cast to the concrete PivotQuery class. A get and set pair therefore works on one
        ''' object only if that object satisfies both casts.
        ''' </summary>
        Friend Shared Function GetOrginalMdx(ByVal command As Object) As Object
            Return DirectCast(command, Cydalio.Olap.Data.IPivotCommand).OrginalMdx
        End Function

        Friend Shared Sub SetOrginalMdx(ByVal query As Object, ByVal value As Object)
            ' DirectCast(value, String) accepts only a String or Nothing. A boxed number or other
            ' type throws InvalidCastException instead of being converted as CStr would convert
            ' it, and Nothing stores Nothing.
            DirectCast(query, Cydalio.Solutions.PivotQuery).OrginalMdx = DirectCast(value, String)
        End Sub

        Friend Shared Sub SetCurrentMdx(ByVal query As Object, ByVal value As Object)
            DirectCast(query, Cydalio.Solutions.PivotQuery).CurrentMdx = DirectCast(value, String)
        End Sub

        Friend Shared Function GetSelectClause(ByVal command As Object) As Object
            Return DirectCast(command, Cydalio.Olap.Data.IPivotCommand).SelectClause
        End Function

        Friend Shared Sub SetSelectClause(ByVal query As Object, ByVal value As Object)
            DirectCast(query, Cydalio.Solutions.PivotQuery).SelectClause = DirectCast(value, String)
        End Sub

        Friend Shared Function GetWithClause(ByVal command As Object) As Object
            Return DirectCast(command, Cydalio.Olap.Data.IPivotCommand).WithClause
        End Function

        Friend Shared Sub SetWithClause(ByVal query As Object, ByVal value As Object)
            DirectCast(query, Cydalio.Solutions.PivotQuery).WithClause = DirectCast(value, String)
        End Sub

        Friend Shared Function GetWhereClause(ByVal command As Object) As Object
            Return DirectCast(command, Cydalio.Olap.Data.IPivotCommand).WhereClause
        End Function

        Friend Shared Sub SetWhereClause(ByVal query As Object, ByVal value As Object)
            DirectCast(query, Cydalio.Solutions.PivotQuery).WhereClause = DirectCast(value, String)
        End Sub

        Friend Shared Function GetFromClause(ByVal command As Object) As Object
            Return DirectCast(command, Cydalio.Olap.Data.IPivotCommand).FromClause
        End Function

        Friend Shared Sub SetFromClause(ByVal query As Object, ByVal value As Object)
            DirectCast(query, Cydalio.Solutions.PivotQuery).FromClause = DirectCast(value, String)
        End Sub

        Friend Shared Function GetCellPropertiesClause(ByVal command As Object) As Object
            Return DirectCast(command, Cydalio.Olap.Data.IPivotCommand).CellPropertiesClause
        End Function

        Friend Shared Sub SetCellPropertiesClause(ByVal query As Object, ByVal value As Object)
            DirectCast(query, Cydalio.Solutions.PivotQuery).CellPropertiesClause = DirectCast(value, String)
        End Sub

        ''' <summary>
        ''' The query's SolutionFile is returned as Object. It is the value to pass to
        ''' SaveSolutionDocument and GetDocElement.
        ''' </summary>
        Friend Shared Function GetSolutionFile(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).SolutionFile
        End Function

        ''' <summary>
        ''' The Boolean from SaveDocument is passed back unchanged, so the caller sees whether the
        ''' solution file reported a successful save.
        ''' </summary>
        Friend Shared Function SaveSolutionDocument(ByVal file As Object) As Boolean
            Return DirectCast(file, Cydalio.Solutions.SolutionFile).SaveDocument()
        End Function

        Friend Shared Function GetParserObjects(ByVal parser As Object) As Object
            Return DirectCast(parser, Cydalio.OlapParser.Parser).ParserObjects
        End Function

        ''' <summary>
        ''' Each count helper casts to the exact generic List type named. A List subclass passes the
        ''' cast, but an array or another IList implementation throws.
        ''' </summary>
        Friend Shared Function GetParserObjectCount(ByVal list As Object) As Integer
            Return DirectCast(list, List(Of Cydalio.OlapParser.ParserObject)).Count
        End Function

        Friend Shared Function GetAxisMembersNode(ByVal query As Object, ByVal axis As Cydalio.Olap.Data.PivotAxisIndex) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).AxisMembersNode(axis)
        End Function

        ''' <summary>
        ''' XmlNode.RemoveAll removes the node's attributes as well as its child nodes. An element
        ''' cleared here loses any attributes it carried before it is refilled.
        ''' </summary>
        Friend Shared Sub RemoveAllChildren(ByVal node As Object)
            DirectCast(node, XmlNode).RemoveAll()
        End Sub

        ''' <summary>
        ''' Both the element and the name are cast before the call, so the name must already be a
        ''' String or Nothing.
        ''' </summary>
        Friend Shared Function GetDocElement(ByVal file As Object, ByVal element As Object, ByVal name As Object) As Object
            Return DirectCast(file, Cydalio.Solutions.SolutionFile).GetDocElement(DirectCast(element, XmlElement), DirectCast(name, String))
        End Function

        Friend Shared Function GetParserObjectXml(ByVal parserObject As Object) As Object
            Return DirectCast(parserObject, Cydalio.OlapParser.ParserObject).GetXMLString()
        End Function

        ''' <summary>
        ''' Setting InnerXml parses the string and replaces all existing children. Malformed markup
        ''' throws XmlException and leaves the element's content in place. This variant requires an
        ''' XmlElement.
        ''' </summary>
        Friend Shared Sub SetElementInnerXml(ByVal element As Object, ByVal value As Object)
            DirectCast(element, XmlElement).InnerXml = DirectCast(value, String)
        End Sub

        Friend Shared Function GetAxisFunctionsNode(ByVal query As Object, ByVal axis As Cydalio.Olap.Data.PivotAxisIndex) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).AxisFunctionsNode(axis)
        End Function

        Friend Shared Function GetParserFunctions(ByVal parser As Object) As Object
            Return DirectCast(parser, Cydalio.OlapParser.Parser).ParserFunctions
        End Function

        Friend Shared Function GetParserFunctionXml(ByVal parserFunction As Object) As Object
            Return DirectCast(parserFunction, Cydalio.OlapParser.ParserFunction).GetXML()
        End Function

        ''' <summary>
        ''' This does the same InnerXml replacement as SetElementInnerXml, but it accepts any
        ''' XmlNode, such as the section nodes returned by the PivotQuery getters.
        ''' </summary>
        Friend Shared Sub SetNodeInnerXml(ByVal node As Object, ByVal value As Object)
            DirectCast(node, XmlNode).InnerXml = DirectCast(value, String)
        End Sub

        Friend Shared Function GetAxisHierarchiesNode(ByVal query As Object, ByVal axis As Cydalio.Olap.Data.PivotAxisIndex) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).AxisHierarchiesNode(axis)
        End Function

        ''' <summary>
        ''' Hierarchy serialization takes an extra string argument, which is cast and passed through
        ''' to GetXMLString unchanged.
        ''' </summary>
        Friend Shared Function GetParserHierarchyXml(ByVal hierarchy As Object, ByVal value As Object) As Object
            Return DirectCast(hierarchy, Cydalio.OlapParser.ParserHierarchy).GetXMLString(DirectCast(value, String))
        End Function

        ''' <summary>
        ''' The subcube and filter parsers are separate properties of one ParserBuilder. They are
        ''' returned as Object so the parser getters above can be applied to either.
        ''' </summary>
        Friend Shared Function GetSubcubeParser(ByVal builder As Object) As Object
            Return DirectCast(builder, Cydalio.OlapParser.ParserBuilder).SubcubeParser
        End Function

        Friend Shared Function GetFilterParser(ByVal builder As Object) As Object
            Return DirectCast(builder, Cydalio.OlapParser.ParserBuilder).FilterParser
        End Function

        ''' <summary>
        ''' This reads the parameters of the PivotTable passed in, not of any current instance. The
        ''' shared helper therefore works on any pivot.
        ''' </summary>
        Friend Shared Function GetPivotParameters(ByVal pivot As Object) As Object
            Return DirectCast(pivot, PivotTable).PivotParameters
        End Function

        Friend Shared Function GetPivotParametersNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotParametersNode
        End Function

        Friend Shared Function GetPivotParameterCount(ByVal list As Object) As Integer
            Return DirectCast(list, List(Of Cydalio.Solutions.PivotParameter)).Count
        End Function

        Friend Shared Function BuildPivotParameterString(ByVal parameter As Object) As Object
            Return DirectCast(parameter, Cydalio.Solutions.PivotParameter).BuildString()
        End Function

        ''' <summary>
        ''' Append returns the same StringBuilder, so results can be chained. A Nothing text leaves
        ''' the builder unchanged.
        ''' </summary>
        Friend Shared Function AppendText(ByVal builder As Object, ByVal text As Object) As Object
            Return DirectCast(builder, StringBuilder).Append(DirectCast(text, String))
        End Function

        ''' <summary>
        ''' The builder's accumulated text is returned as Object, ready to pass to SetNodeInnerXml
        ''' or SetElementInnerXml.
        ''' </summary>
        Friend Shared Function BuilderToString(ByVal builder As Object) As Object
            Return DirectCast(builder, StringBuilder).ToString()
        End Function

        ''' <summary>
        ''' Cell notes can be read from three sources: PivotData here, SmartTable and the PivotTable
        ''' itself. Each returns its own collection as Object.
        ''' </summary>
        Friend Shared Function GetDataCellNotes(ByVal data As Object) As Object
            Return DirectCast(data, Cydalio.Olap.Data.PivotData).PivotCellNotes
        End Function

        Friend Shared Function GetCellNoteCount(ByVal list As Object) As Integer
            Return DirectCast(list, List(Of Cydalio.Olap.Data.PivotCellNote)).Count
        End Function

        Friend Shared Function GetPivotCellNotesNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotCellNotesNode
        End Function

        Friend Shared Function BuildCellNoteString(ByVal note As Object) As Object
            Return DirectCast(note, Cydalio.Olap.Data.PivotCellNote).BuildString()
        End Function

        Friend Shared Function GetSmartTableCellNotes(ByVal table As Object) As Object
            Return DirectCast(table, Cydalio.Olap.Data.SmartTable).PivotCellNotes
        End Function

        Friend Shared Function GetPivotShowModesNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotShowModesNode
        End Function

        ''' <summary>
        ''' CalculatedRowCol is cast without a namespace, so it resolves through this class's
        ''' namespace and imports.
        ''' </summary>
        Friend Shared Function BuildCalculatedRowColString(ByVal rowCol As Object) As Object
            Return DirectCast(rowCol, CalculatedRowCol).BuildString()
        End Function

        Friend Shared Function GetSparklinesNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).SparklinesNode
        End Function

        ''' <summary>
        ''' SparklineInfos is read from the PivotTable passed in. Each item can then be serialized
        ''' with BuildSparklineString or inspected with GetSparklinePosition.
        ''' </summary>
        Friend Shared Function GetSparklineInfos(ByVal pivot As Object) As Object
            Return DirectCast(pivot, PivotTable).SparklineInfos
        End Function

        ''' <summary>
        ''' This helper returns the typed SparklinePosition instead of Object, so callers can
        ''' compare it with enum members without a cast.
        ''' </summary>
        Friend Shared Function GetSparklinePosition(ByVal info As Object) As SparklinePosition
            Return DirectCast(info, SparklineInfo).Position
        End Function

        Friend Shared Function BuildSparklineString(ByVal info As Object) As Object
            Return DirectCast(info, SparklineInfo).BuildString()
        End Function

        ''' <summary>
        ''' Replace from Microsoft.VisualBasic counts start from 1 and drops the characters before
        ''' start from the result. For example, Replace("abcabc", "a", "x", 3, -1,
        ''' CompareMethod.Binary) returns "cxbc". A count of -1 replaces every match, and
        ''' CompareMethod.Text ignores case. An empty or Nothing expression, or a start beyond its
        ''' length, returns Nothing.
        ''' </summary>
        Friend Shared Function ReplaceText(ByVal expression As Object, ByVal find As Object, ByVal replacement As Object, ByVal start As Integer, ByVal count As Integer, ByVal compare As CompareMethod) As Object
            Return Replace(DirectCast(expression, String), DirectCast(find, String), DirectCast(replacement, String), start, count, compare)
        End Function

        Friend Shared Function GetPivotMeasuresNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotMeasuresNode
        End Function

        Friend Shared Function BuildPivotMeasureString(ByVal measure As Object) As Object
            Return DirectCast(measure, Cydalio.Olap.Data.PivotMeasure).BuildString()
        End Function

        Friend Shared Function GetPivotGraphsNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotGraphsNode
        End Function

        Friend Shared Function BuildPivotGraphString(ByVal graph As Object) As Object
            Return DirectCast(graph, PivotGraph).BuildString()
        End Function

        Friend Shared Function GetPivotGraphs3DNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotGraphs3DNode
        End Function

        Friend Shared Function BuildPivotGraph3DString(ByVal graph As Object) As Object
            Return DirectCast(graph, PivotGraph3D).BuildString()
        End Function

        Friend Shared Function GetPivotStylesNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PivotStylesNode
        End Function

        Friend Shared Function GetPivotStyleXml(ByVal style As Object) As Object
            Return DirectCast(style, Cydalio.Olap.Data.PivotStyle).GetXMLString()
        End Function

        ''' <summary>
        ''' Properties, styles and measures each have both a count helper and a clear helper taking
        ''' the same list type. Clearing before refilling keeps entries from an earlier load from
        ''' being duplicated.
        ''' </summary>
        Friend Shared Function GetPivotPropertyCount(ByVal list As Object) As Integer
            Return DirectCast(list, List(Of Cydalio.Olap.Data.PivotProperty)).Count
        End Function

        Friend Shared Function GetPropertiesNode(ByVal query As Object) As Object
            Return DirectCast(query, Cydalio.Solutions.PivotQuery).PropertiesNode
        End Function

        Friend Shared Function GetPivotPropertyXml(ByVal pivotProperty As Object) As Object
            Return DirectCast(pivotProperty, Cydalio.Olap.Data.PivotProperty).GetXMLString()
        End Function

        Friend Shared Function GetSmartTableProperties(ByVal table As Object) As Object
            Return DirectCast(table, Cydalio.Olap.Data.SmartTable).PivotProperties
        End Function

        Friend Shared Sub ClearPivotProperties(ByVal list As Object)
            DirectCast(list, List(Of Cydalio.Olap.Data.PivotProperty)).Clear()
        End Sub

        ''' <summary>
        ''' ChildNodes is a live XmlNodeList. Adding or removing children while iterating it changes
        ''' what the count and enumerator report.
        ''' </summary>
        Friend Shared Function GetChildNodes(ByVal node As Object) As Object
            Return DirectCast(node, XmlNode).ChildNodes
        End Function

        Friend Shared Function GetNodeCount(ByVal nodes As Object) As Integer
            Return DirectCast(nodes, XmlNodeList).Count
        End Function

        ''' <summary>
        ''' The enumerator is returned as Object. The caller must cast it to IEnumerator and call
        ''' MoveNext before reading Current.
        ''' </summary>
        Friend Shared Function GetNodeEnumerator(ByVal nodes As Object) As Object
            Return DirectCast(nodes, XmlNodeList).GetEnumerator()
        End Function

        Friend Shared Function GetNodeName(ByVal node As Object) As Object
            Return DirectCast(node, XmlNode).Name
        End Function

        ''' <summary>
        ''' XmlNode.Item returns the first child element with that name, or Nothing if there is
        ''' none. Check the result before passing it to GetElementInnerText, which would then fail
        ''' on the member access.
        ''' </summary>
        Friend Shared Function GetChildElement(ByVal node As Object, ByVal name As Object) As Object
            Return DirectCast(node, XmlNode).Item(DirectCast(name, String))
        End Function

        Friend Shared Function GetElementInnerText(ByVal element As Object) As Object
            Return DirectCast(element, XmlElement).InnerText
        End Function

        ''' <summary>
        ''' If throwOnError is False, Type.GetType returns Nothing for an unknown name instead of
        ''' throwing. The name must be assembly-qualified unless the type lives in the assembly
        ''' containing this class or in the core library.
        ''' </summary>
        Friend Shared Function FindType(ByVal typeName As Object, ByVal throwOnError As Boolean) As Type
            Return Type.GetType(DirectCast(typeName, String), throwOnError)
        End Function

        ''' <summary>
        ''' The mapping from text to a PivotShowMode is left entirely to
        ''' CalculatedRowCol.GetPivotShowModeString. Its handling of unknown text decides the
        ''' result.
        ''' </summary>
        Friend Shared Function GetPivotShowMode(ByVal text As Object) As Cydalio.Olap.Data.PivotShowMode
            Return CalculatedRowCol.GetPivotShowModeString(DirectCast(text, String))
        End Function

        ''' <summary>
        ''' The Integer from the collection's Add is passed back unchanged. The Add helpers for
        ''' sparklines, cell notes and measures follow the same pattern.
        ''' </summary>
        Friend Shared Function AddCalculatedRowCol(ByVal list As Object, ByVal item As Object) As Integer
            Return DirectCast(list, CalculatedRowCols).Add(DirectCast(item, CalculatedRowCol))
        End Function

        ''' <summary>
        ''' This casts to PivotTable and calls that instance's ParseSparklines with the query. The
        ''' sparkline section is read by the pivot itself, not by this helper.
        ''' </summary>
        Friend Shared Sub ParseTableSparklines(ByVal pivot As Object, ByVal query As Object)
            DirectCast(pivot, PivotTable).ParseSparklines(DirectCast(query, Cydalio.Solutions.PivotQuery))
        End Sub

        Friend Shared Sub ParseSparklineString(ByVal info As Object, ByVal text As Object)
            DirectCast(info, SparklineInfo).ParseString(DirectCast(text, String))
        End Sub

        Friend Shared Function AddSparklineInfo(ByVal list As Object, ByVal item As Object) As Integer
            Return DirectCast(list, SparklineInfos).Add(DirectCast(item, SparklineInfo))
        End Function

        Friend Shared Sub ClearPivotStyles(ByVal list As Object)
            DirectCast(list, List(Of Cydalio.Olap.Data.PivotStyle)).Clear()
        End Sub

        ''' <summary>
        ''' ParserXMLNode's Boolean is returned unchanged. A caller can use it to decide whether the
        ''' parsed parameter, note or measure should be added with the matching Add helper.
        ''' </summary>
        Friend Shared Function ParsePivotParameterNode(ByVal parameter As Object, ByVal node As Object) As Boolean
            Return DirectCast(parameter, Cydalio.Solutions.PivotParameter).ParserXMLNode(DirectCast(node, XmlNode))
        End Function

        Friend Shared Function ParseCellNoteNode(ByVal note As Object, ByVal node As Object) As Boolean
            Return DirectCast(note, Cydalio.Olap.Data.PivotCellNote).ParserXMLNode(DirectCast(node, XmlNode))
        End Function

        Friend Shared Function GetTableCellNotes(ByVal pivot As Object) As Object
            Return DirectCast(pivot, PivotTable).PivotCellNotes
        End Function

        Friend Shared Function AddCellNote(ByVal list As Object, ByVal item As Object) As Integer
            Return DirectCast(list, Cydalio.Olap.Data.PivotCellNotes).Add(DirectCast(item, Cydalio.Olap.Data.PivotCellNote))
        End Function

        ''' <summary>
        ''' TempMeasures is read from the given PivotTable. It is the list that ClearPivotMeasures
        ''' and AddPivotMeasure are shaped to work on.
        ''' </summary>
        Friend Shared Function GetTableTempMeasures(ByVal pivot As Object) As Object
            Return DirectCast(pivot, PivotTable).TempMeasures
        End Function

        Friend Shared Sub ClearPivotMeasures(ByVal list As Object)
            DirectCast(list, List(Of Cydalio.Olap.Data.PivotMeasure)).Clear()
        End Sub

        Friend Shared Function ParsePivotMeasureNode(ByVal measure As Object, ByVal node As Object) As Boolean
            Return DirectCast(measure, Cydalio.Olap.Data.PivotMeasure).ParserXMLNode(DirectCast(node, XmlNode))
        End Function

        Friend Shared Function AddPivotMeasure(ByVal list As Object, ByVal item As Object) As Integer
            Return DirectCast(list, Cydalio.Olap.Data.PivotMeasures).Add(DirectCast(item, Cydalio.Olap.Data.PivotMeasure))
        End Function

        ''' <summary>
        ''' A measure's exceptions are read through this getter. Each exception's name and first
        ''' style can then be read, and its font set, with the helpers below.
        ''' </summary>
        Friend Shared Function GetPivotExceptions(ByVal measure As Object) As Object
            Return DirectCast(measure, Cydalio.Olap.Data.PivotMeasure).PivotExceptions
        End Function

        Friend Shared Function GetPivotExceptionCount(ByVal list As Object) As Integer
            Return DirectCast(list, List(Of Cydalio.Olap.Data.PivotException)).Count
        End Function

        Friend Shared Function GetExceptionMinName(ByVal pivotException As Object) As Object
            Return DirectCast(pivotException, Cydalio.Olap.Data.PivotException).MinName
        End Function

        Friend Shared Function GetExceptionStyle1(ByVal pivotException As Object) As Object
            Return DirectCast(pivotException, Cydalio.Olap.Data.PivotException).Style1
        End Function

        ''' <summary>
        ''' These two style getters read from the C1FlexGrid CellStyle. The font comes back as
        ''' Object, while BackColor keeps its Color type.
        ''' </summary>
        Friend Shared Function GetCellStyleFont(ByVal style As Object) As Object
            Return DirectCast(style, C1.Win.C1FlexGrid.CellStyle).Font
        End Function

        ''' <summary>
        ''' The font is assigned as given, with no cast, so the PivotException.Font property's own
        ''' type decides what is accepted.
        ''' </summary>
        Friend Shared Sub SetExceptionFont(ByVal pivotException As Object, ByVal font As Object)
            DirectCast(pivotException, Cydalio.Olap.Data.PivotException).Font = font
        End Sub

        Friend Shared Function GetCellStyleBackColor(ByVal style As Object) As Color
            Return DirectCast(style, C1.Win.C1FlexGrid.CellStyle).BackColor
        End Function

#End Region

    End Class

End Namespace
