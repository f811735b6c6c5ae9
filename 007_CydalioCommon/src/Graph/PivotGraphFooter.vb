' Holds the footer part of a pivot graph setting, made of one style and one title, either bound to
' an XML element or built from the setting alone. Constructing with an element fills that element
' with style and title children when it is empty, builds both parts from its children, appends any
' part still missing, and then saves the setting's document. BuildString writes both parts as
' CDATA inside an element named after this class. ParserXMLNode reads that shape back and succeeds
' only when both parts parse.
Option Strict Off
Option Explicit On

Imports System.Xml
Namespace Graph
Public Class PivotGraphFooter
	Implements IPivotGraphFooter

	Private mvarItemRoot As XmlElement
	Private mvarCPGraph2DSetting As PivotGraphSetting
	Private mvarPivotGraphStyle As PivotGraphStyle
	Private mvarPivotGraphTitle As PivotGraphTitle
	''' <summary>
	''' Leaves mvarItemRoot as Nothing, so the style and title are created later on first read of
	''' their properties.
	''' </summary>
	Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
		
		mvarCPGraph2DSetting = MyPivotGraphSetting
		mvarPivotGraphStyle = Nothing
		mvarPivotGraphTitle = Nothing
	End Sub

	Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
		Me.New(MyPivotGraphSetting)
		mvarItemRoot = MyItemRoot
		InitialiseDocument()
	End Sub

	''' <summary>
	''' The copy gets cloned parts bound to the given setting but no item root, so it is not
	''' attached to any XML element.
	''' </summary>
	Public Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphFooter
		Dim defaultPivotGraphFooter As New PivotGraphFooter(MyPivotGraphSetting)
		With defaultPivotGraphFooter
			.mvarPivotGraphStyle = PivotGraphStyle.Clone(MyPivotGraphSetting)
			.mvarPivotGraphTitle = PivotGraphTitle.Clone(MyPivotGraphSetting)
			
		End With
		Clone = defaultPivotGraphFooter
	End Function
	Private Sub InitialiseDocument()
		Try
			Dim XmlGraphNode As XmlElement
			
			' Default children are added only when the root is empty and belongs to a document. An
			' existing child list is left untouched here.
			If mvarItemRoot.ChildNodes.Count > 0 Or mvarItemRoot.OwnerDocument Is Nothing Then
				
			Else
				XmlGraphNode = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name)
				mvarItemRoot.AppendChild(XmlGraphNode)
				XmlGraphNode = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphTitle).Name)
				mvarItemRoot.AppendChild(XmlGraphNode)
				
			End If
			
			If mvarItemRoot.ChildNodes.Count > 0 Then
				For Each XmlGraphNode In mvarItemRoot.ChildNodes
					' Children are matched to parts by element name, and other names are ignored.
					' If a name repeats, the last matching child wins.
					Select Case XmlGraphNode.Name
						Case GetType(PivotGraphStyle).Name
							mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting, XmlGraphNode, "")
						Case GetType(PivotGraphTitle).Name
							mvarPivotGraphTitle = New PivotGraphTitle(PivotGraphSetting, XmlGraphNode)
					End Select
				Next 
				
			End If
			
			' Covers a root that already had children but lacked one part, for example a root with
			' only a style child, by appending a new element for the missing part.
			If Not mvarPivotGraphStyle Is Nothing Or mvarItemRoot.OwnerDocument Is Nothing Then
			Else
				XmlGraphNode = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name)
				mvarItemRoot.AppendChild(XmlGraphNode)
				mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting, XmlGraphNode, "")
			End If
			If Not mvarPivotGraphTitle Is Nothing Or mvarItemRoot.OwnerDocument Is Nothing Then
			Else
				XmlGraphNode = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphTitle).Name)
				mvarItemRoot.AppendChild(XmlGraphNode)
				mvarPivotGraphTitle = New PivotGraphTitle(PivotGraphSetting, XmlGraphNode)
			End If
		Catch ex As Exception
		End Try
		' Runs even when the block above failed, because its exceptions are caught and discarded,
		' including a Nothing item root.
		PivotGraphSetting.SaveDocument()
	End Sub
	Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphFooter.PivotGraphSetting
		Get
			PivotGraphSetting = mvarCPGraph2DSetting
		End Get
	End Property
	Public ReadOnly Property PivotGraphStyle() As PivotGraphStyle Implements IPivotGraphFooter.PivotGraphStyle
		Get
			' Creates the part on first read, so this property never returns Nothing.
			If mvarPivotGraphStyle Is Nothing Then
				mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting)
			End If
			PivotGraphStyle = mvarPivotGraphStyle
		End Get
	End Property
	Public ReadOnly Property PivotGraphTitle() As PivotGraphTitle Implements IPivotGraphFooter.PivotGraphTitle
		Get
			If mvarPivotGraphTitle Is Nothing Then
				mvarPivotGraphTitle = New PivotGraphTitle(PivotGraphSetting)
			End If
			PivotGraphTitle = mvarPivotGraphTitle
		End Get
	End Property
	Public Function BuildString() As String
		Dim MyTextBuilder As New System.Text.StringBuilder(String.Empty)
		MyTextBuilder.Append(Replace("<@Type>", "@Type", Me.GetType.Name))
		MyTextBuilder.Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", "XXX", PivotGraphStyle.BuildString()))
		MyTextBuilder.Append(Replace("<PivotGraphTitle><![CDATA[XXX]]></PivotGraphTitle>", "XXX", PivotGraphTitle.BuildString()))
		MyTextBuilder.Append(Replace("</@Type>", "@Type", Me.GetType.Name))
		BuildString = MyTextBuilder.ToString()
	End Function
	
	''' <summary>
	''' Both parts are cleared first, so after a False result one or both of them may be Nothing
	''' until the next property read recreates them.
	''' </summary>
	Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
		mvarPivotGraphStyle = Nothing
		mvarPivotGraphTitle = Nothing
		Try
			If MySourceNode Is Nothing Then
				ParserXMLNode = False
				Exit Function
			End If
			If Not MySourceNode.Name.Equals(Me.GetType.Name) Then
				ParserXMLNode = False
				Exit Function
			End If
			If MySourceNode.ChildNodes Is Nothing Then
				ParserXMLNode = False
				Exit Function
			End If
			If MySourceNode.ChildNodes.Count <= 0 Then
				ParserXMLNode = False
				Exit Function
			End If
			Dim LocalPivotGraphStyle As PivotGraphStyle
			Dim LocalPivotGraphTitle As PivotGraphTitle
			Dim MyNode As XmlNode
			For Each MyNode In MySourceNode.ChildNodes
				Select Case MyNode.Name
					Case GetType(PivotGraphStyle).Name
						LocalPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting)
						' A child whose parse fails does not replace a part already taken from an
						' earlier child of the same name.
						If LocalPivotGraphStyle.ParserXMLNode(MyNode) Then
							mvarPivotGraphStyle = LocalPivotGraphStyle
						End If
					Case GetType(PivotGraphTitle).Name
						LocalPivotGraphTitle = New PivotGraphTitle(PivotGraphSetting)
						If LocalPivotGraphTitle.ParserXMLNode(MyNode) Then
							mvarPivotGraphTitle = LocalPivotGraphTitle
						End If
					Case Else
				End Select
			Next 
		Catch ex As Exception
		End Try
		' True only when both a style child and a title child parsed successfully.
		If mvarPivotGraphStyle Is Nothing Then
			ParserXMLNode = False
		ElseIf mvarPivotGraphTitle Is Nothing Then
			ParserXMLNode = False
		Else
			ParserXMLNode = True
		End If
		
	End Function
	
End Class
End Namespace
