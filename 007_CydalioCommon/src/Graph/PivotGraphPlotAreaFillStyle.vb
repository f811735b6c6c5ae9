' Holds a plot area's fill alpha and boxed flag and keeps them in step with a serialized
' "Alpha:n;Boxed:b;" string. When given an XML element, InitialiseDocument reuses that element's
' first child if it is a CDATA section, or else appends one filled from BuildString, then parses
' its text back into the fields. ParserXMLNode and ParseString read the same format, and
' BuildString writes it. The setters change only the fields and never rewrite the CDATA text.
' Every method swallows its exceptions.
Option Strict Off
Option Explicit On

Imports System.Xml

Namespace Graph
Public Class PivotGraphPlotAreaFillStyle
	Implements IPivotGraphPlotAreaFillStyle

	Private mvarAlpha As Integer
	Private mvarBoxed As Boolean
	Private mvarItemRoot As System.Xml.XmlElement
	Private mvarPivotGraphPlotArea As PivotGraphPlotArea
	''' <summary>
	''' CDATA section under mvarItemRoot whose text stores the serialized settings.
	''' </summary>
	Private mvarMdxCommandCData As System.Xml.XmlCDataSection


	'	property

	Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphPlotAreaFillStyle.PivotGraphSetting
		Get
			Return mvarPivotGraphPlotArea.PivotGraphSetting
		End Get
	End Property

	Public ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea Implements IPivotGraphPlotAreaFillStyle.PivotGraphPlotArea
		Get
			Return mvarPivotGraphPlotArea
		End Get
	End Property
	Public Property Alpha() As Integer Implements IPivotGraphPlotAreaFillStyle.Alpha
		Get
			Return mvarAlpha
		End Get
		Set(ByVal Value As Integer)
			Dim MyValueChanged As Boolean
			MyValueChanged = mvarAlpha <> Value
			If MyValueChanged Then mvarAlpha = Value
		End Set
	End Property

	Public Property Boxed() As Boolean Implements IPivotGraphPlotAreaFillStyle.Boxed
		Get
			Return mvarBoxed
		End Get
		Set(ByVal Value As Boolean)
			Dim MyValueChanged As Boolean
			MyValueChanged = mvarBoxed <> Value
			If MyValueChanged Then mvarBoxed = Value
		End Set
	End Property


	'	method

	Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea)
		Try
			' With no item root, InitialiseDocument throws on mvarItemRoot and its own handler
			' swallows that, so only these defaults remain.
			mvarAlpha = 255
			mvarPivotGraphPlotArea = MyPivotGraphPlotArea
			mvarBoxed = False
			InitialiseDocument()
		Catch ex As Exception

		End Try
	End Sub

	Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea, ByVal MyItemRoot As System.Xml.XmlElement)
		' The chained constructor runs InitialiseDocument before mvarItemRoot is set, so the
		' second call below is the one that binds the CDATA section.
		Me.New(MyPivotGraphPlotArea)
		mvarItemRoot = MyItemRoot
		InitialiseDocument()
	End Sub

	''' <summary>
	''' Only alpha and boxed are copied; the clone has no item root or CDATA section, so it is tied
	''' to no XML.
	''' </summary>
	Public Function Clone(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea) As PivotGraphPlotAreaFillStyle
		Dim MyClone As New PivotGraphPlotAreaFillStyle(MyPivotGraphPlotArea)
		MyClone.mvarAlpha = mvarAlpha
		MyClone.mvarBoxed = mvarBoxed
		Clone = MyClone
	End Function

	Public Function BuildString() As String Implements IPivotGraphPlotAreaFillStyle.BuildString
		Try
			BuildString = ""
			' The defaults give "Alpha:255;Boxed:false;", since XmlConvert writes booleans in
			' lowercase.
			BuildString = BuildString & "Alpha:" & XmlConvert.ToString(Alpha) & ";"
			BuildString = BuildString & "Boxed:" & XmlConvert.ToString(Boxed) & ";"
		Catch ex As Exception

		End Try
	End Function

	Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
		Dim MyString As System.Xml.XmlCDataSection
		Try

			If MySourceNode Is Nothing Then Return False
			' The node must be named exactly after this class.
			If Not MySourceNode.Name.Equals(Me.GetType.Name) Then Return False
			If MySourceNode.ChildNodes Is Nothing Then Return False
			If MySourceNode.ChildNodes.Count <= 0 Then Return False

			MyString = Nothing
			' Only the first child is checked, by exact type, so a leading whitespace or text node
			' makes this return False.
			If MySourceNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) Then
				MyString = MySourceNode.ChildNodes(0)
			End If

			If MyString IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyString.Value) Then
				ParseString(MyString.Value)
				Return True
			End If

		Catch ex As Exception

		End Try
		Return False

	End Function

	Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphPlotAreaFillStyle.ParseString
		Dim x As Integer
		Dim MyMin As Integer
		Dim MyMax As Integer
		Dim MyStringArray() As String
		Dim MyAlpha As Integer
		Dim MyBoxed As Boolean

		' Starting from the current values means a key missing from the string leaves its field
		' unchanged.
		MyAlpha = Alpha
		MyBoxed = Boxed

		Try

			' "Alpha:128;Boxed:true;" splits into "Alpha:128", "Boxed:true" and a trailing empty
			' item, which the check below skips.
			MyStringArray = MyString.Split(";")

			If MyStringArray Is Nothing Then Exit Sub
			If MyStringArray.Length <= 0 Then Exit Sub


			MyMin = MyStringArray.GetLowerBound(0)
			MyMax = MyStringArray.GetUpperBound(0)

			For x = MyMin To MyMax

				If MyStringArray(x) <> "" Then

					' The first matching Contains wins, so an item holding both keys is read as
					' Alpha.
					Select Case True
						Case MyStringArray(x).Contains("Alpha:")
							MyStringArray(x) = MyStringArray(x).Replace("Alpha:", "")
							MyStringArray(x) = MyStringArray(x).Replace(";", "")

							If MyStringArray(x) <> "" Then
								' Non-numeric text makes ToInt32 throw, which skips the
								' assignments below, so neither field changes even if earlier
								' items parsed.
								MyAlpha = XmlConvert.ToInt32(MyStringArray(x))
							End If

						Case MyStringArray(x).Contains("Boxed:")
							MyStringArray(x) = MyStringArray(x).Replace("Boxed:", "")
							MyStringArray(x) = MyStringArray(x).Replace(";", "")

							If MyStringArray(x) <> "" Then
								' ToBoolean accepts "true", "false", "1" and "0".
								MyBoxed = XmlConvert.ToBoolean(MyStringArray(x))
							End If
					End Select

				End If

			Next
			mvarAlpha = MyAlpha
			mvarBoxed = MyBoxed

		Catch ex As Exception

		End Try
	End Sub

	Private Sub InitialiseDocument()
		Dim MyExists As Boolean
		Try
			MyExists = mvarItemRoot.ChildNodes.Count > 0
			If MyExists Then
				MyExists = (mvarItemRoot.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection))
				If MyExists = True Then mvarMdxCommandCData = mvarItemRoot.ChildNodes(0)
			End If

			' A section is created only when none exists yet and the element belongs to a
			' document.
			MyExists = mvarMdxCommandCData Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing
			If MyExists Then
				mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(BuildString)
				mvarItemRoot.AppendChild(mvarMdxCommandCData)
			End If

			MyExists = (mvarMdxCommandCData IsNot Nothing)
			' For an existing section this loads the stored values; for a new one it re-reads the
			' defaults just written.
			If MyExists = True Then ParseString(mvarMdxCommandCData.Value)
		Catch ex As Exception

		End Try
	End Sub

End Class
End Namespace
