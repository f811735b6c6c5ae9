' Parses an XML node that describes a multidimensional dataset query and holds the parsed values
' for later reading. The constructor stores the parent and node, then runs InitaliseDocument at
' once. That method finds QueryDefinition children and hands each one down a chain of Extract
' methods: CommandType text, Query (Statement text and ParameterDefinitions), and
' QuerySpecification (Select items and From text). Element names are matched case-insensitively
' with any namespace prefix removed. Items and parameter definitions go into collections that are
' created on first access, and each child object is added only when it reports itself valid.
Namespace ObjectModel
	Public Class ReportMdxQuery
		' Member Variables
		Private mvarReportDataSetQuery As ReportDataSetQuery
		''' <summary>
		''' The node given to the constructor; InitaliseDocument reads its direct children only.
		''' </summary>
		Private mvarRootNode As Xml.XmlNode
		''' <summary>
		''' Set True only when InitaliseDocument gets through every child of the root without
		''' returning early or raising an exception.
		''' </summary>
		Private mvarIsValid As Boolean
		''' <summary>
		''' Starts as an empty string and is replaced by the InnerText of each Statement element
		''' found, so the last one wins.
		''' </summary>
		Private mvarQueryStatement As String
		Private mvarCommandType As String
		''' <summary>
		''' Not set in the constructor, so it stays Nothing unless a From element is found.
		''' </summary>
		Private mvarFromClause As String


		''' <summary>
		''' Created on demand by the ReportMdxQueryItems property, never in the constructor.
		''' </summary>
		Private mvarReportMdxQueryItems As ReportMdxQueryItems
		Private mvarReportMdxParameterDefinitions As ReportMdxParameterDefinitions


		' --------------------------------------------------
		' Name:    New
		' Purpose:  Constructor
		' --------------------------------------------------
		Public Sub New(ByRef MyReportDataSetQuery As ReportDataSetQuery, ByRef MyNode As Xml.XmlNode)
			' The parent and node are assigned before InitaliseDocument runs, because parsing
			' reads mvarRootNode and passes Me to the child objects it creates.
			MyBase.New()

			' Set the reference to the parent of this object
			mvarReportDataSetQuery = MyReportDataSetQuery

			' Set the local copy of the rootnode
			mvarRootNode = MyNode
			mvarIsValid = False

			' Give the embedded query a default value
			mvarQueryStatement = ""
			' Empty defaults let callers read QueryStatement and CommandType even when the XML has
			' no such elements.
			mvarCommandType = ""

			' Initalise the document
			InitaliseDocument()
		End Sub

		' *************************************************
		' Initialisation
		' *************************************************
		Private Sub InitaliseDocument()
			Try
				' Reset first so any early exit below leaves the object marked invalid.
				mvarIsValid = False

				' Check if the node has been defined
				If mvarRootNode Is Nothing Then Exit Sub

				' Check if the node has been selected
				If mvarRootNode.ChildNodes Is Nothing Then Exit Sub
				' A root with no child nodes has nothing to parse, so the flag stays False.
				If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

				' Find the Query Definition elements
				Dim nCurrentNode As Xml.XmlNode
				Dim x As String
				Dim bFound As Boolean
				For Each nCurrentNode In mvarRootNode.ChildNodes
					x = nCurrentNode.Name

					' With a prefix the local name is used, so "rd:QueryDefinition" (Prefix "rd",
					' LocalName "QueryDefinition") compares as "QueryDefinition"; unprefixed nodes
					' keep Name.
					Select Case (Not nCurrentNode.Prefix Is Nothing AndAlso nCurrentNode.Prefix <> "") AndAlso (Not nCurrentNode.LocalName Is Nothing AndAlso nCurrentNode.LocalName <> "")
						Case True
							x = nCurrentNode.LocalName
					End Select

					' Both sides are upper-cased, so "querydefinition" and "QUERYDEFINITION" also
					' match.
					bFound = (x.ToUpper = "QueryDefinition".ToUpper)
					If bFound Then
						If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
						If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

						' Extract the Query Definition element
						ExtractQueryDefinition(nCurrentNode)
					End If
				Next

				' Reached only after the loop has visited every root child.
				mvarIsValid = True

			Catch errException As Exception
				' The exception is swallowed; fields keep whatever was parsed before it, and
				' mvarIsValid stays False.
				Exit Sub
			End Try
		End Sub

		' ===================================================
		' Extract Query Definition
		' ===================================================
		Private Sub ExtractQueryDefinition(ByRef MyRootNode As Xml.XmlNode)
			' Dispatches each child of a QueryDefinition by its prefix-free, upper-cased name;
			' unknown names are ignored.
			Try
				If MyRootNode Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes.Count <= 0 Then Exit Sub

				Dim nCurrentNode As Xml.XmlNode
				Dim x As String
				For Each nCurrentNode In MyRootNode.ChildNodes
					x = nCurrentNode.Name

					Select Case (Not nCurrentNode.Prefix Is Nothing AndAlso nCurrentNode.Prefix <> "") AndAlso (Not nCurrentNode.LocalName Is Nothing AndAlso nCurrentNode.LocalName <> "")
						Case True
							x = nCurrentNode.LocalName
					End Select

					Select Case x.ToUpper
						Case "CommandType".ToUpper
							' InnerText joins the text of all descendants, so nested markup is
							' flattened into one string.
							mvarCommandType = nCurrentNode.InnerText

						Case "QuerySpecification".ToUpper
							If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
							If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

							' QuerySpecification holds the designer-built query parts, while Query
							' below holds the written statement; both may appear and both are
							' processed.
							ExtractQuerySpecification(nCurrentNode)

						Case "Query".ToUpper
							If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
							If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

							ExtractQuery(nCurrentNode)
					End Select
				Next

			Catch errException As Exception
				Exit Sub
			End Try
		End Sub

		' ===================================================
		' Extract the Query Specification - Define Queries
		' ===================================================
		Private Sub ExtractQuerySpecification(ByRef MyRootNode As Xml.XmlNode)
			Try
				If MyRootNode Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes.Count <= 0 Then Exit Sub

				Dim nCurrentNode As Xml.XmlNode
				Dim x As String
				For Each nCurrentNode In MyRootNode.ChildNodes
					x = nCurrentNode.Name

					Select Case (Not nCurrentNode.Prefix Is Nothing AndAlso nCurrentNode.Prefix <> "") AndAlso (Not nCurrentNode.LocalName Is Nothing AndAlso nCurrentNode.LocalName <> "")
						Case True
							x = nCurrentNode.LocalName
					End Select

					' Names are compared in upper case, so "select" and "SELECT" both reach the
					' Select branch.
					Select Case x.ToUpper
						Case "Select".ToUpper
							' A Select without children is skipped and the remaining siblings are
							' still examined.
							If nCurrentNode.ChildNodes Is Nothing Then Continue For
							If nCurrentNode.ChildNodes.Count <= 0 Then Continue For

							ExtractSelect(nCurrentNode)

						Case "From".ToUpper
							' The From element's whole text is kept as-is, with no parsing.
							mvarFromClause = nCurrentNode.InnerText

						Case "Filter".ToUpper
							If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
							If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

							ExtractFilter(nCurrentNode)

						Case "Calculations".ToUpper
							If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
							If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

							ExtractCalculation(nCurrentNode)

						Case "Aggregates".ToUpper
							If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
							If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

							ExtractAggregate(nCurrentNode)

						Case "QueryProperties".ToUpper
							If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
							If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

							ExtractQueryProperty(nCurrentNode)
					End Select
				Next

			Catch errException As Exception
				Exit Sub
			End Try
		End Sub

		' ===================================================
		' Extract Query - Developer defined statement
		' ===================================================
		Private Sub ExtractQuery(ByRef MyRootNode As Xml.XmlNode)
			Try
				If MyRootNode Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes.Count <= 0 Then Exit Sub

				Dim nCurrentNode As Xml.XmlNode
				Dim x As String
				For Each nCurrentNode In MyRootNode.ChildNodes
					x = nCurrentNode.Name

					Select Case (Not nCurrentNode.Prefix Is Nothing AndAlso nCurrentNode.Prefix <> "") AndAlso (Not nCurrentNode.LocalName Is Nothing AndAlso nCurrentNode.LocalName <> "")
						Case True
							x = nCurrentNode.LocalName
					End Select

					Select Case x.ToUpper
						Case "Statement".ToUpper
							' Raw statement text; several Statement elements overwrite one another
							' in document order.
							mvarQueryStatement = nCurrentNode.InnerText

						Case "ParameterDefinitions".ToUpper
							' An empty ParameterDefinitions element is skipped without stopping
							' the loop.
							If nCurrentNode.ChildNodes Is Nothing Then Continue For
							If nCurrentNode.ChildNodes.Count <= 0 Then Continue For

							' Extract the elements
							ExtractParameterDefinition(nCurrentNode)
					End Select
				Next

			Catch errException As Exception
				Exit Sub
			End Try
		End Sub

		' ===================================================
		' Extract Parameter Definitions
		' ===================================================
		Private Sub ExtractParameterDefinition(ByRef MyRootNode As Xml.XmlNode)
			Try
				If MyRootNode Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes.Count <= 0 Then Exit Sub

				Dim nCurrentNode As Xml.XmlNode
				Dim x As String
				Dim bFound As Boolean
				Dim pdParameterDefinition As ReportMdxParameterDefinition
				For Each nCurrentNode In MyRootNode.ChildNodes
					x = nCurrentNode.Name

					Select Case (Not nCurrentNode.Prefix Is Nothing AndAlso nCurrentNode.Prefix <> "") AndAlso (Not nCurrentNode.LocalName Is Nothing AndAlso nCurrentNode.LocalName <> "")
						Case True
							x = nCurrentNode.LocalName
					End Select

					' Only children named ParameterDefinition (any case, prefix removed) are
					' turned into objects.
					bFound = (x.ToUpper = "ParameterDefinition".ToUpper)
					If bFound Then
						If nCurrentNode.ChildNodes Is Nothing Then Continue For
						If nCurrentNode.ChildNodes.Count <= 0 Then Continue For

						' Each definition receives this query as its parent, along with its own
						' node to parse.
						pdParameterDefinition = New ReportMdxParameterDefinition(Me, nCurrentNode)
						If pdParameterDefinition.IsValid Then
							' Reading the property creates the collection on first use, so no
							' earlier setup is needed.
							Me.ReportMdxParameterDefinitions.Add(pdParameterDefinition)
						End If
					End If
				Next

			Catch errException As Exception
				Exit Sub
			End Try
		End Sub

		' ===================================================
		' Extract Select Clause
		' ===================================================
		Private Sub ExtractSelect(ByRef MyRootNode As Xml.XmlNode)
			Try
				If MyRootNode Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes Is Nothing Then Exit Sub
				If MyRootNode.ChildNodes.Count <= 0 Then Exit Sub

				Dim nCurrentNode As Xml.XmlNode
				Dim nChildNode As Xml.XmlNode
				Dim xNodeName As String
				Dim xName As String
				Dim bFound As Boolean

				' Loop through the elements
				For Each nCurrentNode In MyRootNode.ChildNodes
					xNodeName = nCurrentNode.Name

					Select Case (Not nCurrentNode.Prefix Is Nothing AndAlso nCurrentNode.Prefix <> "") AndAlso (Not nCurrentNode.LocalName Is Nothing AndAlso nCurrentNode.LocalName <> "")
						Case True
							xNodeName = nCurrentNode.LocalName
					End Select

					' Extract the child nodes from known elements
					xName = xNodeName.ToUpper
					' Only the Items element of a Select is processed; its other children are
					' ignored.
					bFound = (xName = "Items".ToUpper)
					If bFound Then
						' Check if the node has been defined
						If nCurrentNode.ChildNodes Is Nothing Then Exit Sub
						If nCurrentNode.ChildNodes.Count <= 0 Then Exit Sub

						' Loop through each child node
						Dim niReportMdxQueryItem As ReportMdxQueryItem
						' Each child of Items is handed to ReportMdxQueryItem whatever its name,
						' and the validity check below decides what is kept.
						For Each nChildNode In nCurrentNode.ChildNodes
							niReportMdxQueryItem = New ReportMdxQueryItem(Me, nChildNode)

							' Items whose own parsing failed are dropped silently, so the
							' collection may hold fewer entries than Items has children.
							If niReportMdxQueryItem.IsValid Then
								Me.ReportMdxQueryItems.Add(niReportMdxQueryItem)
							End If

						Next
					End If

				Next
			Catch errException As Exception
			End Try
		End Sub

		' ===================================================
		' Extract Filter Element
		' ===================================================
		Private Sub ExtractFilter(ByRef MyRootNode As Xml.XmlNode)
			Try
			Catch
			End Try
		End Sub

		' ===================================================
		' Extract Calculation
		' ===================================================
		Private Sub ExtractCalculation(ByRef MyRootNode As Xml.XmlNode)
			Try
			Catch
			End Try
		End Sub

		' ===================================================
		' Extract Aggregate
		' ===================================================
		Private Sub ExtractAggregate(ByRef MyRootNode As Xml.XmlNode)
			Try
			Catch
			End Try
		End Sub

		' ===================================================
		' Extract Query Property
		' ===================================================
		Private Sub ExtractQueryProperty(ByRef MyRootNode As Xml.XmlNode)
			Try
			Catch
			End Try
		End Sub

		' ===================================================
		' Properties
		' ===================================================
		Public ReadOnly Property QueryStatement() As String
			Get
				' Empty string when no Statement element was parsed.
				Return mvarQueryStatement
			End Get
		End Property
		Public ReadOnly Property CommandType() As String
			Get
				' Empty string when no CommandType element was parsed.
				Return mvarCommandType
			End Get
		End Property
		Public ReadOnly Property ReportDataSetQuery() As ReportDataSetQuery
			Get
				' The parent supplied to the constructor.
				Return mvarReportDataSetQuery
			End Get
		End Property
		Public ReadOnly Property FromClause() As String
			Get
				' Nothing when no From element was parsed.
				Return mvarFromClause
			End Get
		End Property
		Public ReadOnly Property ReportMdxQueryItems() As ReportMdxQueryItems
			Get
				' Lazy creation with Me as parent; the same instance is returned on every later
				' call.
				If mvarReportMdxQueryItems Is Nothing Then
					mvarReportMdxQueryItems = New ReportMdxQueryItems(Me)
				End If

				Return mvarReportMdxQueryItems
			End Get
		End Property

		Public ReadOnly Property Report() As ReportingServices.ObjectModel.Report
			Get
				' Resolved through the parent on each call, so it needs the parent passed to the
				' constructor to be non-Nothing.
				Return Me.ReportDataSetQuery.Report
			End Get
		End Property

		Public ReadOnly Property ReportMdxParameterDefinitions() As ReportMdxParameterDefinitions
			Get
				' Lazy creation like ReportMdxQueryItems, so ExtractParameterDefinition and
				' callers share one collection.
				If mvarReportMdxParameterDefinitions Is Nothing Then
					mvarReportMdxParameterDefinitions = New ReportMdxParameterDefinitions(Me)
				End If

				Return mvarReportMdxParameterDefinitions
			End Get
		End Property

	End Class
End Namespace
