' Holds a note attached to one pivot cell, keyed by row, column, measure name and a list of member
' strings, plus an untyped cell object. BuildString writes the fields as a PivotCellNote XML
' fragment with every value in a CDATA section, and ParserXMLNode reads those child elements back
' into the same fields. Comments, PivotMeasure and Members never return Nothing, because their
' getters fill in an empty value on first read.
Imports System.Text
Imports System.Xml

Namespace Olap.Data
Public Class PivotCellComment
	Implements IPivotCellComment

	Public Sub New()

	End Sub
	Public Sub New(MyRow As Int32, MyColumn As Int32, MyPivotMeasure As [String], MyCell As Object)
		' Only this constructor sets Comments to empty up front; the parameterless one relies on
		' the Comments getter to do it later.
		mvarComments = [String].Empty
		mvarPivotMeasure = MyPivotMeasure
		mvarColumn = MyColumn
		mvarRow = MyRow
		mvarCell = MyCell
	End Sub

	''' <summary>
	''' Members gets a new list holding the same strings, but Cell copies only the object reference,
	''' so both notes point to the same cell object.
	''' </summary>
	Public Function Clone() As PivotCellComment
		Dim copy As New PivotCellComment()
		copy.mvarColumn = mvarColumn
		copy.mvarRow = mvarRow
		copy.mvarComments = mvarComments
		Dim hasMembers As Boolean = Me.Members.Count > 0
		If hasMembers Then
			For Each member As [String] In Me.Members
				copy.Members.Add(member)
			Next
		End If
		copy.mvarPivotMeasure = mvarPivotMeasure
		copy.mvarCell = mvarCell
		Return copy
	End Function

	Private mvarCell As Object
	Public ReadOnly Property Cell() As Object Implements IPivotCellComment.Cell
		Get
			Return mvarCell
		End Get
	End Property

	Private mvarColumn As Int32
	Public ReadOnly Property Col() As Int32 Implements IPivotCellComment.Col
		Get
			Return mvarColumn
		End Get
	End Property
	Private mvarComments As [String]
	Public Property Comments() As [String] Implements IPivotCellComment.Comments
		Get
			' Turns Nothing into an empty string, so BuildString's Replace calls always receive a
			' string.
			If mvarComments Is Nothing Then mvarComments = [String].Empty
			Return mvarComments
		End Get
		Set
			mvarComments = value
		End Set
	End Property

	Private mvarPivotMeasure As [String]
	Public Property PivotMeasure() As [String] Implements IPivotCellComment.PivotMeasure
		Get
			' Both Nothing and empty end up as an empty string, so callers never see Nothing here.
			If [String].IsNullOrEmpty(mvarPivotMeasure) Then
				mvarPivotMeasure = [String].Empty
			End If
			Return mvarPivotMeasure
		End Get
		Set
			mvarPivotMeasure = value
		End Set
	End Property

	Private mvarRow As Int32
	Public ReadOnly Property Row() As Int32 Implements IPivotCellComment.Row
		Get
			Return mvarRow
		End Get
	End Property

	Private mvarMembers As Global.Cydalio.Common.Strings.CVStrings
	Public ReadOnly Property Members() As Global.Cydalio.Common.Strings.CVStrings Implements IPivotCellComment.Members
		Get
			' Created lazily, so Clone and ParserXMLNode can call Add without checking for
			' Nothing.
			If mvarMembers Is Nothing Then mvarMembers = New Global.Cydalio.Common.Strings.CVStrings()
			Return mvarMembers
		End Get
	End Property

	Public Function BuildString() As [String]
		Dim sbBuffer As New StringBuilder([String].Empty)
		sbBuffer.Append("<PivotCellNote>")
		' XmlConvert writes the integer in invariant form, for example -5 as "-5", which
		' ParserXMLNode reads back with XmlConvert.ToInt32.
		sbBuffer.Append(Replace("<Row><![CDATA[XXX]]></Row>", "XXX", XmlConvert.ToString(Row)))
		sbBuffer.Append(Replace("<Col><![CDATA[XXX]]></Col>", "XXX", XmlConvert.ToString(Col)))
		' A "]]>" inside the text would end the CDATA section early, so it is split across two
		' sections. For example, "a]]>b" becomes "a]]]]><![CDATA[>b", and an XML reader gives back
		' "a]]>b".
		sbBuffer.Append(Replace("<Comments><![CDATA[XXX]]></Comments>", "XXX", Replace(Comments, "]]>", "]]]]><![CDATA[>")))
		sbBuffer.Append(Replace("<PivotMeasure><![CDATA[XXX]]></PivotMeasure>", "XXX", Replace(PivotMeasure, "]]>", "]]]]><![CDATA[>")))
		sbBuffer.Append(Replace("<Members><![CDATA[XXX]]></Members>", "XXX", Replace(Members.GetCaption(), "]]>", "]]]]><![CDATA[>")))
		sbBuffer.Append("</PivotCellNote>")
		Return sbBuffer.ToString()
	End Function

	''' <summary>
	''' Row and Col are required: if either is missing or empty the method returns False. A
	''' non-integer value makes XmlConvert throw, which also returns False. Comments,
	''' PivotMeasure and Members are optional, and an empty one keeps the current value.
	''' </summary>
	Public Function ParserXMLNode(MySourceNode As System.Xml.XmlNode) As [Boolean]
		Try
			Dim node As System.Xml.XmlNode = Nothing
			' SelectSingleNode looks only at direct children, so the node passed in must be the
			' PivotCellNote element itself.
			node = MySourceNode.SelectSingleNode("Row")
			If node IsNot Nothing Then
				If Not [String].IsNullOrEmpty(node.InnerText) Then
					' Row is set before Col is checked, so if the method fails later, the fields
					' it has already set keep their new values.
					mvarRow = XmlConvert.ToInt32(node.InnerText)
				Else
					Return False
				End If
			Else
				Return False
			End If

			node = MySourceNode.SelectSingleNode("Col")
			If node IsNot Nothing Then
				If Not [String].IsNullOrEmpty(node.InnerText) Then
					mvarColumn = XmlConvert.ToInt32(node.InnerText)
				Else
					Return False
				End If
			Else
				Return False
			End If

			node = MySourceNode.SelectSingleNode("Comments")
			If node IsNot Nothing Then
				If Not [String].IsNullOrEmpty(node.InnerText) Then
					mvarComments = node.InnerText
				End If
			End If

			node = MySourceNode.SelectSingleNode("PivotMeasure")
			If node IsNot Nothing Then
				If Not [String].IsNullOrEmpty(node.InnerText) Then
					mvarPivotMeasure = node.InnerText
				End If
			End If

			' Members come back from the text BuildString joined with "|"; empty pieces are skipped.
			node = MySourceNode.SelectSingleNode("Members")
			If node IsNot Nothing Then
				' Adds to any members already in the list. For example, "a||b" adds "a" and "b"
				' and skips the empty piece between them.
				For Each member As [String] In node.InnerText.Split("|"c)
					If Not [String].IsNullOrEmpty(member) Then Me.Members.Add(member)
				Next
			End If
		Catch ex As Exception
			' Any exception, including a MySourceNode of Nothing, ends up here as False.
			Return False
		End Try
		Return True
	End Function

End Class
End Namespace
