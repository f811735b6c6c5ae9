' Holds seventeen graph visual-effect settings and moves them between fields and a
' semicolon-separated Name:value; text form. BuildString writes every setting in a fixed order
' using XmlConvert, and ParseString reads such text back, keeping the current value for any key
' that is absent or empty. When built with an XML element, the object reads that text from the
' element's first CDATA child, creating the child from the defaults first if needed, so the
' element and the fields start in step. ParserXMLNode offers the same load from any node named
' after the class. The property setters change only the fields, and nothing here rewrites the
' CDATA section after it is created.
Imports System.Xml

Namespace Graph
	''' <summary>
	''' The owning PivotGraphSetting is held only to be returned by the read-only PivotGraphSetting
	''' property, and Clone gives the copy whatever setting it is passed instead of this one.
	''' </summary>
	Public Class PivotGraphVisualEffects
		Implements IPivotGraphVisualEffects
		Private mvarEnabled As Boolean 'local copy
		Private mvarBrightness As Integer 'local copy
		Private mvarSaturation As Integer 'local copy
		Private mvarHueShift As Integer 'local copy
		Private mvarAngle As Integer 'local copy
		Private mvarRounding As Integer 'local copy
		Private mvarWidth As Single 'local copy
		Private mvarOffset As Single 'local copy
		Private mvarSoft As Boolean 'local copy
		Private mvarTransparency As Integer 'local copy
		Private mvarFocus As Single 'local copy
		Private mvarGradient As Integer 'local copy
		Private mvarIntensity As Single 'local copy
		Private mvarScale As Single 'local copy
		Private mvarShape As Integer 'local copy
		Private mvarShift As Single 'local copy
		Private mvarSize As Single 'local copy
		''' <summary>
		''' Element whose first child, when it is a CDATA section, carries the settings string. Only
		''' the two-argument constructor sets it, so it stays Nothing for objects made by the
		''' one-argument constructor or by Clone.
		''' </summary>
		Private mvarItemRoot As XmlElement
		Private mvarCPGraph2DSetting As PivotGraphSetting
		''' <summary>
		''' The CDATA section found under mvarItemRoot or appended to it. Later property changes are
		''' not written back to its Value.
		''' </summary>
		Private mvarMdxCommandCData As XmlCDataSection
		''' <summary>
		''' Sets the default for every setting. These defaults are what InitialiseDocument writes
		''' into a newly created CDATA section, and they remain wherever parsing finds no value for
		''' a key.
		''' </summary>
		Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
			mvarEnabled = False
			mvarBrightness = -25
			mvarSaturation = 0
			mvarHueShift = 0
			mvarAngle = 0
			mvarRounding = 0
			mvarWidth = 0.15
			mvarOffset = 1
			mvarSoft = True
			mvarTransparency = 25
			mvarFocus = 0
			mvarGradient = 0
			mvarIntensity = 0.9
			mvarScale = 0
			mvarShape = 2
			mvarShift = 0
			mvarSize = 0
			mvarCPGraph2DSetting = MyPivotGraphSetting
		End Sub

		''' <summary>
		''' Chains to the one-argument constructor so the defaults are in place before
		''' InitialiseDocument runs. Because of that order, a missing section is created from the
		''' defaults rather than from zeroed fields.
		''' </summary>
		Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
			Me.New(MyPivotGraphSetting)
			mvarItemRoot = MyItemRoot
			InitialiseDocument()
		End Sub
		''' <summary>
		''' Copies all seventeen setting values into a new object owned by the given setting. The
		''' XML element and CDATA section are not carried over, so the copy has no backing document
		''' and InitialiseDocument never runs for it.
		''' </summary>
		Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphVisualEffects
			Dim NewPivotGraphVisualEffects As PivotGraphVisualEffects
			NewPivotGraphVisualEffects = New PivotGraphVisualEffects(MyPivotGraphSetting)
			NewPivotGraphVisualEffects.mvarEnabled = mvarEnabled
			NewPivotGraphVisualEffects.mvarBrightness = mvarBrightness
			NewPivotGraphVisualEffects.mvarSaturation = mvarSaturation
			NewPivotGraphVisualEffects.mvarHueShift = mvarHueShift
			NewPivotGraphVisualEffects.mvarAngle = mvarAngle
			NewPivotGraphVisualEffects.mvarRounding = mvarRounding
			NewPivotGraphVisualEffects.mvarWidth = mvarWidth
			NewPivotGraphVisualEffects.mvarOffset = mvarOffset
			NewPivotGraphVisualEffects.mvarSoft = mvarSoft
			NewPivotGraphVisualEffects.mvarTransparency = mvarTransparency
			NewPivotGraphVisualEffects.mvarFocus = mvarFocus
			NewPivotGraphVisualEffects.mvarGradient = mvarGradient
			NewPivotGraphVisualEffects.mvarIntensity = mvarIntensity
			NewPivotGraphVisualEffects.mvarScale = mvarScale
			NewPivotGraphVisualEffects.mvarShape = mvarShape
			NewPivotGraphVisualEffects.mvarShift = mvarShift
			NewPivotGraphVisualEffects.mvarSize = mvarSize
			Clone = NewPivotGraphVisualEffects
		End Function
		Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphVisualEffects.PivotGraphSetting
			Get
				PivotGraphSetting = mvarCPGraph2DSetting
			End Get
		End Property
		Public Property Enabled() As Boolean Implements IPivotGraphVisualEffects.Enabled
			Get
				Enabled = mvarEnabled
			End Get
			Set(ByVal value As Boolean)
				Dim bChange As Boolean
				' The field is assigned only when the value differs, and nothing else happens on a
				' change. Every property below follows the same pattern, so each setter acts as a
				' plain field write.
				bChange = Not (mvarEnabled = value)
				If bChange Then
					mvarEnabled = value
				End If
			End Set
		End Property
		Public Property Brightness() As Integer Implements IPivotGraphVisualEffects.Brightness
			Get
				Brightness = mvarBrightness
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarBrightness = value)
				If bChange Then
					mvarBrightness = value
				End If
			End Set
		End Property
		Public Property Saturation() As Integer Implements IPivotGraphVisualEffects.Saturation
			Get
				Saturation = mvarSaturation
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarSaturation = value)
				If bChange Then
					mvarSaturation = value
				End If
			End Set
		End Property
		Public Property HueShift() As Integer Implements IPivotGraphVisualEffects.HueShift
			Get
				HueShift = mvarHueShift
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarHueShift = value)
				If bChange Then
					mvarHueShift = value
				End If
			End Set
		End Property
		Public Property Angle() As Integer Implements IPivotGraphVisualEffects.Angle
			Get
				Angle = mvarAngle
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarAngle = value)
				If bChange Then
					mvarAngle = value
				End If
			End Set
		End Property
		Public Property Rounding() As Integer Implements IPivotGraphVisualEffects.Rounding
			Get
				Rounding = mvarRounding
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarRounding = value)
				If bChange Then
					mvarRounding = value
				End If
			End Set
		End Property
		Public Property Width() As Single Implements IPivotGraphVisualEffects.Width
			Get
				Width = mvarWidth
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarWidth = value)
				If bChange Then
					mvarWidth = value
				End If
			End Set
		End Property
		Public Property Offset() As Single Implements IPivotGraphVisualEffects.Offset
			Get
				Offset = mvarOffset
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarOffset = value)
				If bChange Then
					mvarOffset = value
				End If
			End Set
		End Property
		Public Property Soft() As Boolean Implements IPivotGraphVisualEffects.Soft
			Get
				Soft = mvarSoft
			End Get
			Set(ByVal value As Boolean)
				Dim bChange As Boolean
				bChange = Not (mvarSoft = value)
				If bChange Then
					mvarSoft = value
				End If
			End Set
		End Property
		Public Property Transparency() As Integer Implements IPivotGraphVisualEffects.Transparency
			Get
				Transparency = mvarTransparency
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarTransparency = value)
				If bChange Then
					mvarTransparency = value
				End If
			End Set
		End Property
		Public Property Focus() As Single Implements IPivotGraphVisualEffects.Focus
			Get
				Focus = mvarFocus
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarFocus = value)
				If bChange Then
					mvarFocus = value
				End If
			End Set
		End Property
		Public Property Gradient() As Integer Implements IPivotGraphVisualEffects.Gradient
			Get
				Gradient = mvarGradient
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarGradient = value)
				If bChange Then
					mvarGradient = value
				End If
			End Set
		End Property
		Public Property Intensity() As Single Implements IPivotGraphVisualEffects.Intensity
			Get
				Intensity = mvarIntensity
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarIntensity = value)
				If bChange Then
					mvarIntensity = value
				End If
			End Set
		End Property
		Public Property Scale() As Single Implements IPivotGraphVisualEffects.Scale
			Get
				Scale = mvarScale
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarScale = value)
				If bChange Then
					mvarScale = value
				End If
			End Set
		End Property
		Public Property Shape() As Integer Implements IPivotGraphVisualEffects.Shape
			Get
				Shape = mvarShape
			End Get
			Set(ByVal value As Integer)
				Dim bChange As Boolean
				bChange = Not (mvarShape = value)
				If bChange Then
					mvarShape = value
				End If
			End Set
		End Property
		Public Property Shift() As Single Implements IPivotGraphVisualEffects.Shift
			Get
				Shift = mvarShift
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarShift = value)
				If bChange Then
					mvarShift = value
				End If
			End Set
		End Property
		Public Property Size() As Single Implements IPivotGraphVisualEffects.Size
			Get
				Size = mvarSize
			End Get
			Set(ByVal value As Single)
				Dim bChange As Boolean
				bChange = Not (mvarSize = value)
				If bChange Then
					mvarSize = value
				End If
			End Set
		End Property
		''' <summary>
		''' Writes each setting as Name:value; in a fixed order through XmlConvert, so booleans come
		''' out as lowercase true or false and numbers in invariant form. With the defaults, the
		''' text begins Enabled:false;Brightness:-25;Saturation:0;. Every entry ends with a
		''' semicolon, which is why ParseString meets an empty last segment.
		''' </summary>
		Public Function BuildString() As String Implements IPivotGraphVisualEffects.BuildString
			Dim cXMLString As String
			cXMLString = ""
			cXMLString = cXMLString & "Enabled:" & XmlConvert.ToString(Me.Enabled) & ";"
			cXMLString = cXMLString & "Brightness:" & XmlConvert.ToString(Me.Brightness) & ";"
			cXMLString = cXMLString & "Saturation:" & XmlConvert.ToString(Me.Saturation) & ";"
			cXMLString = cXMLString & "HueShift:" & XmlConvert.ToString(Me.HueShift) & ";"
			cXMLString = cXMLString & "Angle:" & XmlConvert.ToString(Me.Angle) & ";"
			cXMLString = cXMLString & "Rounding:" & XmlConvert.ToString(Me.Rounding) & ";"
			cXMLString = cXMLString & "Width:" & XmlConvert.ToString(Me.Width) & ";"
			cXMLString = cXMLString & "Offset:" & XmlConvert.ToString(Me.Offset) & ";"
			cXMLString = cXMLString & "Soft:" & XmlConvert.ToString(Me.Soft) & ";"
			cXMLString = cXMLString & "Transparency:" & XmlConvert.ToString(Me.Transparency) & ";"
			cXMLString = cXMLString & "Focus:" & XmlConvert.ToString(Me.Focus) & ";"
			cXMLString = cXMLString & "Gradient:" & XmlConvert.ToString(Me.Gradient) & ";"
			cXMLString = cXMLString & "Intensity:" & XmlConvert.ToString(Me.Intensity) & ";"
			cXMLString = cXMLString & "Scale:" & XmlConvert.ToString(Me.Scale) & ";"
			cXMLString = cXMLString & "Shape:" & XmlConvert.ToString(Me.Shape) & ";"
			cXMLString = cXMLString & "Shift:" & XmlConvert.ToString(Me.Shift) & ";"
			cXMLString = cXMLString & "Size:" & XmlConvert.ToString(Me.Size) & ";"
			BuildString = cXMLString
		End Function
		''' <summary>
		''' Returns True only when three checks pass: the node is named after this object's runtime
		''' type, its first child is exactly an XmlCDataSection, and that section's text is not
		''' empty. The text is then handed to ParseString. True means the text was passed on, not
		''' that every value parsed, because ParseString swallows its own errors. The node is not
		''' kept as mvarItemRoot.
		''' </summary>
		Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
			Dim bSuccess As Boolean
			Dim MySourceCDATASection As XmlCDataSection
			Try
				If MySourceNode Is Nothing Then
					bSuccess = False
					Return bSuccess
				End If
				' Me.GetType.Name is the runtime type name, so for this class the element must be
				' named PivotGraphVisualEffects, and String.Equals compares it case-sensitively.
				If Not MySourceNode.Name.Equals(Me.GetType.Name) Then
					bSuccess = False
					Return bSuccess
				End If
				If MySourceNode.ChildNodes Is Nothing Then
					bSuccess = False
					Return bSuccess
				End If
				If MySourceNode.ChildNodes.Count <= 0 Then
					bSuccess = False
					Return bSuccess
				End If
				MySourceCDATASection = Nothing
				' GetType Is compares exact types. If the first child is a text or whitespace
				' node, the method returns False even when a CDATA section follows it.
				If MySourceNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
					MySourceCDATASection = CType(MySourceNode.ChildNodes(0), XmlCDataSection)
				End If
				If Not MySourceCDATASection Is Nothing AndAlso Not String.IsNullOrEmpty(MySourceCDATASection.Value) Then
					Me.ParseString(MySourceCDATASection.Value)
					bSuccess = True
					Return bSuccess
				End If
			Catch ex As Exception
			End Try
			bSuccess = False
			Return bSuccess
		End Function
		''' <summary>
		''' Every local starts from the current property value, so any key missing from the text
		''' keeps its present setting.
		''' </summary>
		Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphVisualEffects.ParseString
			Dim bEnabled As Boolean = Me.Enabled
			Dim iBrightness As Integer = Me.Brightness
			Dim iSaturation As Integer = Me.Saturation
			Dim iHueShift As Integer = Me.HueShift
			Dim iAngle As Integer = Me.Angle
			Dim iRounding As Integer = Me.Rounding
			Dim sWidth As Single = Me.Width
			Dim sOffset As Single = Me.Offset
			Dim bSoft As Boolean = Me.Soft
			Dim iTransparency As Integer = Me.Transparency
			Dim sFocus As Single = Me.Focus
			Dim iGradient As Integer = Me.Gradient
			Dim sIntensity As Single = Me.Intensity
			Dim sScale As Single = Me.Scale
			Dim iShape As Integer = Me.Shape
			Dim sShift As Single = Me.Shift
			Dim sSize As Single = Me.Size
			' The fields are assigned only after the whole loop finishes. If XmlConvert throws on
			' any value, for instance Brightness:abc, the Catch skips the assignments and no
			' setting changes, including those parsed earlier in the same string.
			Try
				Dim cParams() As String
				Dim iIndex As Integer
				' Splitting on the semicolon leaves an empty final segment after the trailing
				' semicolon that BuildString writes, and the empty check below skips it. Example:
				' Brightness:-10;Shift:2; gives Brightness:-10, Shift:2 and an empty string. That
				' sets Brightness to -10 and Shift to 2 and keeps the other fifteen settings.
				cParams = MyString.Split(";"c)
				If cParams Is Nothing Then
					Exit Sub
				End If
				If cParams.Length <= 0 Then
					Exit Sub
				End If
				For iIndex = cParams.GetLowerBound(0) To cParams.GetUpperBound(0)
					If Not cParams(iIndex) = "" Then
						' Select Case True takes the first case whose key the segment contains
						' anywhere, so the order of cases matters. HueShift: must stay ahead of
						' Shift:, because a HueShift segment also contains Shift:. A segment that
						' matches no key is ignored, and when a key repeats, its later segment
						' wins.
						Select Case True
							Case cParams(iIndex).Contains("Enabled:")
								' Any text around the key stays in the remainder, so the remainder
								' must be a bare value for XmlConvert to accept it. An empty
								' remainder keeps the current setting.
								cParams(iIndex) = cParams(iIndex).Replace("Enabled:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									bEnabled = XmlConvert.ToBoolean(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Brightness:")
								cParams(iIndex) = cParams(iIndex).Replace("Brightness:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									' XmlConvert.ToInt32 accepts only invariant integer text. A
									' decimal such as 2.5 throws and abandons the whole parse.
									iBrightness = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Saturation:")
								cParams(iIndex) = cParams(iIndex).Replace("Saturation:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iSaturation = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("HueShift:")
								cParams(iIndex) = cParams(iIndex).Replace("HueShift:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iHueShift = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Angle:")
								cParams(iIndex) = cParams(iIndex).Replace("Angle:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iAngle = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Rounding:")
								cParams(iIndex) = cParams(iIndex).Replace("Rounding:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iRounding = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Width:")
								cParams(iIndex) = cParams(iIndex).Replace("Width:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									' XmlConvert.ToSingle reads invariant text, matching what
									' BuildString writes. A value written with a comma as the
									' decimal separator, such as 0,15, throws and abandons the
									' whole parse.
									sWidth = XmlConvert.ToSingle(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Offset:")
								cParams(iIndex) = cParams(iIndex).Replace("Offset:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									sOffset = XmlConvert.ToSingle(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Soft:")
								cParams(iIndex) = cParams(iIndex).Replace("Soft:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									bSoft = XmlConvert.ToBoolean(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Transparency:")
								cParams(iIndex) = cParams(iIndex).Replace("Transparency:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iTransparency = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Focus:")
								cParams(iIndex) = cParams(iIndex).Replace("Focus:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									sFocus = XmlConvert.ToSingle(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Gradient:")
								cParams(iIndex) = cParams(iIndex).Replace("Gradient:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iGradient = XmlConvert.ToInt32(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Intensity:")
								cParams(iIndex) = cParams(iIndex).Replace("Intensity:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									sIntensity = XmlConvert.ToSingle(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Scale:")
								cParams(iIndex) = cParams(iIndex).Replace("Scale:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									sScale = XmlConvert.ToSingle(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Shape:")
								cParams(iIndex) = cParams(iIndex).Replace("Shape:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									iShape = XmlConvert.ToInt32(cParams(iIndex))
								End If
							' Reached only for segments without HueShift:, because that key is
							' checked earlier.
							Case cParams(iIndex).Contains("Shift:")
								cParams(iIndex) = cParams(iIndex).Replace("Shift:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									sShift = XmlConvert.ToSingle(cParams(iIndex))
								End If
							Case cParams(iIndex).Contains("Size:")
								cParams(iIndex) = cParams(iIndex).Replace("Size:", "")
								cParams(iIndex) = cParams(iIndex).Replace(";", "")
								If Not cParams(iIndex) = "" Then
									sSize = XmlConvert.ToSingle(cParams(iIndex))
								End If
						End Select
					End If
				Next
				' Commit point: all seventeen fields are written together here, bypassing the
				' property setters.
				mvarEnabled = bEnabled
				mvarBrightness = iBrightness
				mvarSaturation = iSaturation
				mvarHueShift = iHueShift
				mvarAngle = iAngle
				mvarRounding = iRounding
				mvarWidth = sWidth
				mvarOffset = sOffset
				mvarSoft = bSoft
				mvarTransparency = iTransparency
				mvarFocus = sFocus
				mvarGradient = iGradient
				mvarIntensity = sIntensity
				mvarScale = sScale
				mvarShape = iShape
				mvarShift = sShift
				mvarSize = sSize
			Catch ex As Exception
			End Try
		End Sub
		''' <summary>
		''' An existing first-child CDATA section is adopted; otherwise a new one holding
		''' BuildString's output is appended. The section's text is then parsed into the fields.
		''' </summary>
		Private Sub InitialiseDocument()
			' If mvarItemRoot is Nothing, the ChildNodes access throws inside this Try, leaving
			' the defaults in place and no section assigned.
			Try
				If mvarItemRoot.ChildNodes.Count > 0 Then
					' Only the first child is examined. A CDATA section at any later position is
					' not found, and a new section is appended after it.
					If mvarItemRoot.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
						mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), XmlCDataSection)
					End If
				End If
				If mvarMdxCommandCData Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
					' The new section is built from the current values, which at this point are
					' the constructor defaults, so parsing it below leaves those defaults
					' unchanged.
					mvarMdxCommandCData = CType(mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString), XmlCDataSection)
					mvarItemRoot.AppendChild(mvarMdxCommandCData)
				End If
				If Not mvarMdxCommandCData Is Nothing Then
					' For an adopted section, this is where the stored settings replace the
					' defaults.
					Me.ParseString(mvarMdxCommandCData.Value)
				End If
			Catch ex As Exception
			End Try
		End Sub
	End Class
End Namespace
