' Holds the major-grid settings of a 3D pivot graph (which of the XY, XZ and YZ planes carry grid
' lines, and the line color, pattern and thickness) and converts them to and from a "Name:value;"
' string. The string lives in a CDATA section that is the first child of an XML element. The
' second constructor either adopts an existing CDATA child or creates one from a supplied value or
' from BuildString, then loads the fields from that text through ParseString. ParserXMLNode reads
' the same format from another node. Property setters change only the fields, so BuildString must
' be called to get text reflecting later changes.
Namespace Graph

	Public Class PivotGraph3DMajorGrid
		Implements IPivotGraph3DMajorGrid

#Region " Member Variables "

		''' <summary>
		''' Plane flags default to False, so a new instance draws no grid on any plane until set or
		''' parsed.
		''' </summary>
		Private mvarIsOnXYPlane As Boolean
		Private mvarIsOnXZPlane As Boolean
		Private mvarIsOnYZPlane As Boolean
		''' <summary>
		''' Defaults to Color.Empty. BuildString writes Empty as OLE value 0, which FromOle reads
		''' back as opaque black rather than Empty.
		''' </summary>
		Private mvarLineColor As System.Drawing.Color
		''' <summary>
		''' Kept and serialized as a plain integer; its meaning is not interpreted anywhere in this
		''' class.
		''' </summary>
		Private mvarLinePattern As Integer
		Private mvarLineThickness As Single

		''' <summary>
		''' Element whose first child CDATA section holds the serialized settings; it is set only by
		''' the second constructor.
		''' </summary>
		Private mvarItemRoot As System.Xml.XmlElement
		''' <summary>
		''' Stored by reference from the constructor and passed unchanged to nothing else here;
		''' Clone takes a setting of its own instead of copying this one.
		''' </summary>
		Private mvarPivotGraphSetting As PivotGraph3DSetting
		''' <summary>
		''' The CDATA node adopted or created by InitialiseDocument. Nothing in this class rewrites
		''' its text after creation.
		''' </summary>
		Private mvarMdxCommandCData As System.Xml.XmlCDataSection

#End Region

#Region "	Constructor"

		Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
			MyBase.New()

			Me.mvarIsOnXYPlane = False
			Me.mvarIsOnXZPlane = False
			Me.mvarIsOnYZPlane = False

			Me.mvarLineColor = Drawing.Color.Empty
			Me.mvarLinePattern = 0
			Me.mvarLineThickness = 1.0

			mvarPivotGraphSetting = MyPivotGraphSetting

		End Sub

		''' <summary>
		''' Runs the defaults constructor first so that BuildString, when used for a new CDATA
		''' section, serializes the default values.
		''' </summary>
		Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
			Me.New(MyPivotGraphSetting)
			mvarItemRoot = MyItemRoot
			InitialiseDocument(MyValue)
		End Sub

#End Region

#Region "	Copy / Clone "

		''' <summary>
		''' Copies only the six settings. The clone has no item root or CDATA section, so its values
		''' are not written into any XML until the caller does so.
		''' </summary>
		Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DMajorGrid
			Dim objReturn As New PivotGraph3DMajorGrid(MyPivotGraphSetting)

			objReturn.mvarIsOnXYPlane = Me.mvarIsOnXYPlane
			objReturn.mvarIsOnXZPlane = Me.mvarIsOnXZPlane
			objReturn.mvarIsOnYZPlane = Me.mvarIsOnYZPlane
			objReturn.mvarLineColor = Me.mvarLineColor
			objReturn.mvarLinePattern = Me.mvarLinePattern
			objReturn.mvarLineThickness = Me.mvarLineThickness

			Return objReturn

		End Function

#End Region

#Region "	Initialise Document"

		''' <summary>
		''' Only the first child of the item root is examined. If it is not a CDATA section, a new
		''' section is appended after any existing children. When a CDATA section already exists,
		''' MyValue is ignored and the stored text wins. A missing owner document means nothing is
		''' created or parsed, and the defaults stay. Any exception, such as a Nothing item root, is
		''' swallowed and leaves the defaults in place.
		''' </summary>
		Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
			Try
				Dim bolHasCDataSection As Boolean = mvarItemRoot.ChildNodes.Count > 0
				Dim bolIsCDataSection As Boolean

				' There is a child node
				If bolHasCDataSection Then
					' Does the first child node already contain a CDATA section?
					bolIsCDataSection = (mvarItemRoot.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection))
					If bolIsCDataSection Then
						' Yes! Use it as the MdxCommand
						mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
					End If
				End If

				' No CDATA section yet, and a document to create one in?
				bolIsCDataSection = (mvarMdxCommandCData Is Nothing) AndAlso (Not mvarItemRoot.OwnerDocument Is Nothing)
				If bolIsCDataSection Then
					' Has a value been sent?
					bolHasCDataSection = (MyValue <> "")
					If bolHasCDataSection Then
						mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
					Else
						' With no value given, the section is seeded from the current defaults.
						' The ParseString call below then reads back the same values.
						mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
					End If
					mvarItemRoot.AppendChild(mvarMdxCommandCData)
				End If

				' Load the settings from the CDATA section
				bolIsCDataSection = Not (mvarMdxCommandCData Is Nothing)
				If bolIsCDataSection Then
					' Runs for both adopted and newly created sections, so the fields always match
					' the section text after a successful load.
					Me.ParseString(mvarMdxCommandCData.Value)
				End If

			Catch objException As Exception
			End Try
		End Sub

#End Region

#Region "	Attributes "

		''' <summary>
		''' Every setter compares before assigning. An equal value exits early, but the only effect
		''' either way is the field itself, since no notification is raised and the CDATA text is
		''' not touched.
		''' </summary>
		Public Property LineColor() As System.Drawing.Color Implements IPivotGraph3DMajorGrid.LineColor
			Get
				Return Me.mvarLineColor
			End Get
			Set(ByVal Value As System.Drawing.Color)

				Dim bolIsDifference As Boolean

				bolIsDifference = Not Me.mvarLineColor.Equals(Value)

				If bolIsDifference = False Then Exit Property

				Me.mvarLineColor = Value

			End Set
		End Property

		Public Property LinePattern() As Integer Implements IPivotGraph3DMajorGrid.LinePattern
			Get
				Return Me.mvarLinePattern
			End Get
			Set(ByVal Value As Integer)

				Dim bolIsDifference As Boolean

				bolIsDifference = Not (Me.mvarLinePattern = Value)

				If bolIsDifference = False Then Exit Property

				Me.mvarLinePattern = Value

			End Set
		End Property

		Public Property LineThickness() As Single Implements IPivotGraph3DMajorGrid.LineThickness
			Get
				Return Me.mvarLineThickness
			End Get
			Set(ByVal Value As Single)

				Dim bolIsDifference As Boolean

				bolIsDifference = Not (Me.mvarLineThickness = Value)

				If bolIsDifference = False Then Exit Property

				Me.mvarLineThickness = Value

			End Set
		End Property

		Public Property IsOnXYPlane() As Boolean Implements IPivotGraph3DMajorGrid.IsOnXYPlane
			Get
				Return Me.mvarIsOnXYPlane
			End Get
			Set(ByVal Value As Boolean)

				Dim bolIsDifference As Boolean

				bolIsDifference = Not Me.mvarIsOnXYPlane.Equals(Value)

				If bolIsDifference = False Then Exit Property

				Me.mvarIsOnXYPlane = Value

			End Set
		End Property

		Public Property IsOnXZPlane() As Boolean Implements IPivotGraph3DMajorGrid.IsOnXZPlane
			Get
				Return Me.mvarIsOnXZPlane
			End Get
			Set(ByVal Value As Boolean)

				Dim bolIsDifference As Boolean

				bolIsDifference = Not Me.mvarIsOnXZPlane.Equals(Value)

				If bolIsDifference = False Then Exit Property

				Me.mvarIsOnXZPlane = Value

			End Set
		End Property

		Public Property IsOnYZPlane() As Boolean Implements IPivotGraph3DMajorGrid.IsOnYZPlane
			Get
				Return Me.mvarIsOnYZPlane
			End Get
			Set(ByVal Value As Boolean)

				Dim bolIsDifference As Boolean

				bolIsDifference = Not Me.mvarIsOnYZPlane.Equals(Value)

				If bolIsDifference = False Then Exit Property

				Me.mvarIsOnYZPlane = Value

			End Set
		End Property

#End Region

#Region "	Build Case String "

		''' <summary>
		''' Builds keys in a fixed order, each terminated by ";". XmlConvert gives lowercase
		''' "true"/"false", which XmlConvert.ToBoolean in ParseString accepts. With defaults the
		''' result is
		''' "IsOnXYPlane:false;IsOnXZPlane:false;IsOnYZPlane:false;LineColor:0;LinePattern:0;LineThickness:1;".
		''' The color is stored as an OLE integer, which carries no alpha, so a translucent color
		''' comes back opaque.
		''' </summary>
		Public Function BuildString() As String Implements IPivotGraph3DMajorGrid.BuildString
			Dim strReturn As String

			strReturn = ""
			strReturn += "IsOnXYPlane:" & System.Xml.XmlConvert.ToString(Me.IsOnXYPlane) & ";"
			strReturn += "IsOnXZPlane:" & System.Xml.XmlConvert.ToString(Me.IsOnXZPlane) & ";"
			strReturn += "IsOnYZPlane:" & System.Xml.XmlConvert.ToString(Me.IsOnYZPlane) & ";"
			strReturn += "LineColor:" & System.Drawing.ColorTranslator.ToOle(Me.LineColor).ToString & ";"
			strReturn += "LinePattern:" & System.Xml.XmlConvert.ToString(Me.LinePattern) & ";"
			strReturn += "LineThickness:" & System.Xml.XmlConvert.ToString(Me.LineThickness) & ";"

			Return strReturn

		End Function

#End Region

#Region "	Parser XML Node "

		Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
			' This local shadows the field of the same name, so reading another node never
			' replaces the CDATA section this instance is bound to.
			Dim mvarMdxCommandCData As System.Xml.XmlCDataSection

			Try

				' Check for a source node
				Dim bolHasCDataSection As Boolean = MySourceNode Is Nothing

				If bolHasCDataSection Then
					Return False
				End If

				' Is the node named after this class?
				bolHasCDataSection = Not MySourceNode.Name.Equals(Me.GetType.Name)

				If bolHasCDataSection Then
					Return False
				End If

				' Check for existing child nodes
				bolHasCDataSection = (MySourceNode.ChildNodes Is Nothing)

				If bolHasCDataSection Then
					Return False
				End If

				bolHasCDataSection = (MySourceNode.ChildNodes.Count <= 0)

				If bolHasCDataSection Then
					Return False
				End If

				' Is the first child node a CDATA section?
				mvarMdxCommandCData = Nothing
				bolHasCDataSection = (MySourceNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection))
				If bolHasCDataSection Then
					' Yes! Set MdxCommand to first child node
					mvarMdxCommandCData = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
				End If

				' An empty CDATA section counts as failure and leaves the fields unchanged.
				bolHasCDataSection = (Not mvarMdxCommandCData Is Nothing) AndAlso (Not String.IsNullOrEmpty(mvarMdxCommandCData.Value))
				If bolHasCDataSection Then
					ParseString(mvarMdxCommandCData.Value)
					' Returns True once parsing is attempted, even if ParseString hit a bad value,
					' because ParseString swallows its own errors.
					Return True
				End If

			Catch objException As Exception
			End Try

			Return False

		End Function

#End Region

#Region "	Parse String "

		''' <summary>
		''' Parses into locals seeded from the current values, so keys absent from the string keep
		''' their present settings. The fields are assigned only after the whole loop. A conversion
		''' error in any entry, such as "IsOnXYPlane:yes", jumps to the Catch and leaves all six
		''' fields unchanged. A Nothing string fails the same way at Split.
		''' </summary>
		Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DMajorGrid.ParseString
			Dim intCaptureArrayPosition As Integer

			Dim bolIsOnXYPlane As Boolean
			Dim bolIsOnXZPlane As Boolean
			Dim bolIsOnYZPlane As Boolean
			Dim objLineColor As System.Drawing.Color
			Dim intLinePattern As Integer
			Dim sngLineThickness As Single

			objLineColor = Me.LineColor
			intLinePattern = Me.LinePattern
			sngLineThickness = Me.LineThickness
			bolIsOnXYPlane = Me.IsOnXYPlane
			bolIsOnXZPlane = Me.IsOnXZPlane
			bolIsOnYZPlane = Me.IsOnYZPlane

			Try
				Dim mvarCaptureArray As String()
				Dim bolIsEndOfArray As Boolean
				Dim bolIsCaptureArray As Boolean

				' For "IsOnXYPlane:true;LinePattern:2;" this yields {"IsOnXYPlane:true",
				' "LinePattern:2", ""}. The trailing empty element is skipped by the check in the
				' loop.
				mvarCaptureArray = MyString.Split(New Char() {";"c})

				' Exit if the parsing operation returned nothing
				bolIsEndOfArray = mvarCaptureArray Is Nothing
				If bolIsEndOfArray Then Exit Sub

				bolIsEndOfArray = mvarCaptureArray.Length <= 0
				If bolIsEndOfArray Then Exit Sub

				' Loop thru array of parts found thru the above parsing operation
				For intCaptureArrayPosition = mvarCaptureArray.GetLowerBound(0) To mvarCaptureArray.GetUpperBound(0)

					' Is the current array element set?
					bolIsEndOfArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
					If bolIsEndOfArray Then

						' Select Case True takes the first case whose Contains test holds. Keys
						' are matched anywhere in the element, not only at its start, and entries
						' matching no key are ignored. No key is a substring of another, so the
						' case order does not change which one matches.
						Select Case True

							' Is it the "IsOnXYPlane:" substring?
							Case mvarCaptureArray(intCaptureArrayPosition).Contains("IsOnXYPlane:")

								' Remove substring from current array element
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace("IsOnXYPlane:", "")
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace(";", "")

								' Load 'true/false' parameter into the "IsOnXYPlane" attribute
								bolIsCaptureArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
								If bolIsCaptureArray Then
									bolIsOnXYPlane = System.Xml.XmlConvert.ToBoolean(mvarCaptureArray(intCaptureArrayPosition))
								End If

							' Is it the "IsOnXZPlane:" substring?
							Case mvarCaptureArray(intCaptureArrayPosition).Contains("IsOnXZPlane:")

								' Remove substring from current array element
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace("IsOnXZPlane:", "")
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace(";", "")

								' Load 'true/false' parameter into the "IsOnXZPlane" attribute
								bolIsCaptureArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
								If bolIsCaptureArray Then
									bolIsOnXZPlane = System.Xml.XmlConvert.ToBoolean(mvarCaptureArray(intCaptureArrayPosition))
								End If

							' Is it the "IsOnYZPlane:" substring?
							Case mvarCaptureArray(intCaptureArrayPosition).Contains("IsOnYZPlane:")

								' Remove substring from current array element
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace("IsOnYZPlane:", "")
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace(";", "")

								' Load 'true/false' parameter into the "IsOnYZPlane" attribute
								bolIsCaptureArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
								If bolIsCaptureArray Then
									bolIsOnYZPlane = System.Xml.XmlConvert.ToBoolean(mvarCaptureArray(intCaptureArrayPosition))
								End If

							' Is it the "LineColor:" substring?
							Case mvarCaptureArray(intCaptureArrayPosition).Contains("LineColor:")

								' Remove substring from current array element
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace("LineColor:", "")
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace(";", "")

								' Load OLE color parameter into the "LineColor" attribute
								bolIsCaptureArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
								If bolIsCaptureArray Then
									' The text must be a plain integer for XmlConvert.ToInt32.
									' FromOle then maps it back to a Color, as in "LineColor:255"
									' giving red.
									objLineColor = System.Drawing.ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(mvarCaptureArray(intCaptureArrayPosition)))
								End If

							' Is it the "LinePattern:" substring?
							Case mvarCaptureArray(intCaptureArrayPosition).Contains("LinePattern:")

								' Remove substring from current array element
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace("LinePattern:", "")
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace(";", "")

								' Load parameter into the "LinePattern" attribute
								bolIsCaptureArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
								If bolIsCaptureArray Then
									intLinePattern = System.Xml.XmlConvert.ToInt32(mvarCaptureArray(intCaptureArrayPosition))
								End If

							' Is it the "LineThickness:" substring?
							Case mvarCaptureArray(intCaptureArrayPosition).Contains("LineThickness:")

								' Remove substring from current array element
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace("LineThickness:", "")
								mvarCaptureArray(intCaptureArrayPosition) = mvarCaptureArray(intCaptureArrayPosition).Replace(";", "")

								' Load parameter into the "LineThickness" attribute
								bolIsCaptureArray = (mvarCaptureArray(intCaptureArrayPosition) <> "")
								If bolIsCaptureArray Then
									' XmlConvert.ToSingle uses invariant formatting, so "1.5"
									' parses regardless of the current culture.
									sngLineThickness = System.Xml.XmlConvert.ToSingle(mvarCaptureArray(intCaptureArrayPosition))
								End If

						End Select

					End If

				Next

#Region "		Store parsed values "

				' The single commit point. Reaching it means every entry converted without error.
				Me.mvarIsOnXYPlane = bolIsOnXYPlane
				Me.mvarIsOnXZPlane = bolIsOnXZPlane
				Me.mvarIsOnYZPlane = bolIsOnYZPlane
				Me.mvarLineColor = objLineColor
				Me.mvarLinePattern = intLinePattern
				Me.mvarLineThickness = sngLineThickness

#End Region

			Catch objException As Exception
			End Try
		End Sub

#End Region

	End Class

End Namespace
