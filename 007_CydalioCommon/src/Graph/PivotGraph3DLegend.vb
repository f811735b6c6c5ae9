' Holds the five settings of a 3D pivot graph legend and keeps them in step with a CDATA section
' that is the first child of an XML element. The settings travel as one string of "Label:value;"
' pairs: BuildString writes it with XmlConvert formatting, and ParseString reads it back into the
' fields. The constructor that takes an element reads an existing CDATA section, or creates one
' from a given string or the current defaults, and parses it. Property setters change only the
' fields, so the XML is not rewritten until a caller stores BuildString again.
Imports System.Xml

Namespace Graph

#Region "PivotGraph3DLegend"
  Public Class PivotGraph3DLegend

#Region "Properties"
    Implements IPivotGraph3DLegend

    ''' <summary>
    ''' Default used until a parsed string supplies a Compass value; Orientation, Type and Visible
    ''' follow the same pattern below.
    ''' </summary>
    Dim mvarCompass As Integer = 2

    Public Property Compass() As Integer Implements IPivotGraph3DLegend.Compass
      Get

        Return mvarCompass
      End Get

      Set(ByVal value As Integer)
        Dim bDirty As Boolean

        ' Assignment is skipped when the value is unchanged; no event or XML update happens either
        ' way.
        bDirty = (mvarCompass <> value)

        If Not bDirty Then
          Return
        End If

        mvarCompass = value
      End Set
    End Property

    Dim mvarOrientation As Integer = 0

    Public Property Orientation() As Integer Implements IPivotGraph3DLegend.Orientation
      Get

        Return mvarOrientation
      End Get

      Set(ByVal value As Integer)
        Dim bDirty As Boolean

        bDirty = (mvarOrientation <> value)

        If Not bDirty Then
          Return
        End If

        mvarOrientation = value
      End Set
    End Property

    Dim mvarText As String = String.Empty   'local copy

    Public Property Text() As String Implements IPivotGraph3DLegend.Text
      Get

        Return mvarText
      End Get

      Set(ByVal value As String)
        Dim bDirty As Boolean

        bDirty = (mvarText <> value)

        If Not bDirty Then
          Return
        End If

        mvarText = value
      End Set
    End Property

    Dim mvarType As Integer = 1

    Public Property [Type]() As Integer Implements IPivotGraph3DLegend.[Type]
      Get

        Return mvarType
      End Get

      Set(ByVal value As Integer)
        Dim bDirty As Boolean

        bDirty = (mvarType <> value)

        If Not bDirty Then
          Return
        End If

        mvarType = value
      End Set
    End Property

    Dim mvarVisible As Boolean = False

    Public Property Visible() As Boolean Implements IPivotGraph3DLegend.Visible
      Get

        Return mvarVisible
      End Get

      Set(ByVal value As Boolean)
        Dim bDirty As Boolean

        bDirty = Not mvarVisible.Equals(value)

        If Not bDirty Then
          Return
        End If

        mvarVisible = value
      End Set
    End Property

    ''' <summary>
    ''' Element whose first child is expected to be the CDATA section holding the serialized
    ''' settings.
    ''' </summary>
    Private mvarItemRoot As XmlElement   ' XmlDocument XmlElement

    ' Reference to source
    Private mvarPivotGraphSetting As PivotGraph3DSetting

    ''' <summary>
    ''' Section found or created by InitialiseDocument; its Value is the string that ParseString
    ''' reads.
    ''' </summary>
    Private mvarMdxCommandCData As XmlCDataSection


    ''' <summary>
    ''' Without an item root there is no XML, so the fields keep their defaults until ParseString or
    ''' the setters change them.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
      mvarPivotGraphSetting = MyPivotGraphSetting
    End Sub

    ''' <summary>
    ''' MyValue is used only when the element has no leading CDATA section; an existing section wins
    ''' over it.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        InitialiseDocument(MyValue)
    End Sub

    ''' <summary>
    ''' Copies the five setting fields only; the clone gets no item root or CDATA section and
    ''' belongs to the given setting.
    ''' </summary>
    Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DLegend
      Dim obj As New PivotGraph3DLegend(MyPivotGraphSetting)

      obj.mvarCompass = mvarCompass

      obj.mvarOrientation = mvarOrientation

      obj.mvarText = mvarText

      obj.mvarType = mvarType

      obj.mvarVisible = mvarVisible

      Return obj

    End Function

    ''' <summary>
    ''' Any exception, including a Nothing item root, is swallowed, which leaves the fields at their
    ''' defaults.
    ''' </summary>
    Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
      Dim bValid As Boolean
      Try

        Dim bExists As Boolean = mvarItemRoot.ChildNodes.Count > 0

        If (bExists) Then
          ' Only a node whose exact type is XmlCDataSection is accepted; a text or element first
          ' child is ignored here.
          bValid = (mvarItemRoot.ChildNodes(0).GetType Is GetType(XmlCDataSection))
          If bValid Then
            mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), XmlCDataSection)
          End If
        End If

        ' A new section is created only when none was found and the element belongs to a document
        ' that can create nodes.
        bValid = mvarMdxCommandCData Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing

        If bValid Then
          bExists = (MyValue <> "")
          If bExists Then
            mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
          Else
            ' With no MyValue, the current defaults are serialized, so the stored section always
            ' carries all five labels.
            mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(BuildString)
          End If

          ' The new section is added as the element's last child.
          mvarItemRoot.AppendChild(mvarMdxCommandCData)
        End If

        bValid = Not (mvarMdxCommandCData Is Nothing)

        If bValid Then
          ParseString(mvarMdxCommandCData.Value)
        End If

      Catch ex As Exception
      End Try
    End Sub

    ''' <summary>
    ''' The string for the defaults is "Compass:2;Orientation:0;Text:;Type:1;Visible:false;".
    ''' XmlConvert formats the numbers and booleans in an invariant form that ParseString's
    ''' XmlConvert calls read back.
    ''' </summary>
    Public Function BuildString() As String Implements IPivotGraph3DLegend.BuildString
      Dim sReturn As String

      sReturn = ""

      ' Property Integer
      sReturn += "Compass:" + XmlConvert.ToString(Me.Compass) + ";"

      ' Property Integer
      sReturn += "Orientation:" + XmlConvert.ToString(Me.Orientation) + ";"

      ' Property String, encoded so a ";" or another setting's label in it reads back as text
      sReturn += "Text:" + XmlConvert.EncodeLocalName(Me.Text) + ";"

      ' Property Integer
      sReturn += "Type:" + XmlConvert.ToString(Me.Type) + ";"

      ' Property Boolean
      sReturn += "Visible:" + XmlConvert.ToString(Me.Visible) + ";"

      Return sReturn

    End Function

    ''' <summary>
    ''' Returns True when the node's first child is a non-empty CDATA section that was handed to
    ''' ParseString. That does not mean every value converted, because ParseString swallows its own
    ''' errors. The item root this object is bound to is not changed.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean

      Dim bIsNothingOrEmpty As Boolean
      Try
        bIsNothingOrEmpty = MySourceNode Is Nothing
        If bIsNothingOrEmpty Then
          Return False
        End If

        bIsNothingOrEmpty = MySourceNode.ChildNodes Is Nothing
        If bIsNothingOrEmpty Then
          Return False
        End If

        bIsNothingOrEmpty = (MySourceNode.ChildNodes.Count <= 0)
        If bIsNothingOrEmpty Then
          Return False
        End If


        Dim xptrMdxCommand As XmlCDataSection = Nothing

        ' Get the command
        If (MySourceNode.ChildNodes(0).GetType Is GetType(XmlCDataSection)) Then
          xptrMdxCommand = CType(MySourceNode.ChildNodes(0), XmlCDataSection)
        End If

        bIsNothingOrEmpty = xptrMdxCommand Is Nothing OrElse String.IsNullOrEmpty(xptrMdxCommand.Value)
        If Not bIsNothingOrEmpty Then
          ParseString(xptrMdxCommand.Value)
          Return True
        End If

      Catch ex As Exception
      End Try

      Return False

    End Function

    ''' <summary>
    ''' Unknown labels, empty parts and labels with empty values leave the current setting in place.
    ''' So "Compass:3;Visible:true;" changes only Compass to 3 and Visible to True.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DLegend.ParseString

      Dim sParts() As String

      Dim iNext As Integer

      Dim sValue As String

      Dim iCompass As Integer, iOrientation As Integer, iType As Integer
      Dim bValue As Boolean

      ' Results are gathered in locals and written to the fields only after every part converts.
      ' If one value fails, for example "Type:x", the catch skips the commit and no field changes.
      iCompass = Me.Compass
      iOrientation = Me.Orientation
      sValue = Me.Text
      iType = Me.Type
      bValue = Me.Visible

      Try

        ' Splitting drops the separators, so the trailing ";" yields a final empty part that the
        ' check below skips.
        sParts = MyString.Split(CType(";", Char))

        Dim bFound As Boolean, bValid As Boolean

        bFound = sParts Is Nothing
        If bFound Then
          Return
        End If

        bFound = sParts.Length <= 0
        If bFound Then
          Return
        End If

        For iNext = sParts.GetLowerBound(0) To sParts.GetUpperBound(0)

          bFound = (sParts(iNext) <> "")

          If bFound Then

            ' The first case whose label appears anywhere in the part wins. This is safe for Text
            ' because EncodeLocalName turns ":" and ";" inside the text into escape sequences.
            Select Case True
              Case sParts(iNext).Contains("Compass:")
                sParts(iNext) = sParts(iNext).Replace("Compass:", "")
                sParts(iNext) = sParts(iNext).Replace(";", "")
                bValid = (sParts(iNext) <> "")
                If bValid Then
                  iCompass = XmlConvert.ToInt32(sParts(iNext))
                End If

              Case sParts(iNext).Contains("Orientation:")
                sParts(iNext) = sParts(iNext).Replace("Orientation:", "")
                sParts(iNext) = sParts(iNext).Replace(";", "")
                bValid = (sParts(iNext) <> "")
                If bValid Then
                  iOrientation = XmlConvert.ToInt32(sParts(iNext))
                End If

              Case sParts(iNext).Contains("Text:")
                sParts(iNext) = sParts(iNext).Replace("Text:", "")
                sParts(iNext) = sParts(iNext).Replace(";", "")
                bValid = (sParts(iNext) <> "")
                If bValid Then
                  ' DecodeName reverses the EncodeLocalName escaping done in BuildString; for
                  ' example, "a;b" is stored as "a_x003B_b".
                  sValue = XmlConvert.DecodeName(sParts(iNext))
                End If

              Case sParts(iNext).Contains("Type:")
                sParts(iNext) = sParts(iNext).Replace("Type:", "")
                sParts(iNext) = sParts(iNext).Replace(";", "")
                bValid = (sParts(iNext) <> "")
                If bValid Then
                  iType = XmlConvert.ToInt32(sParts(iNext))
                End If

              Case sParts(iNext).Contains("Visible:")
                sParts(iNext) = sParts(iNext).Replace("Visible:", "")
                sParts(iNext) = sParts(iNext).Replace(";", "")
                bValid = (sParts(iNext) <> "")
                If bValid Then
                  ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other value
                  ' throws, and the whole parse is abandoned.
                  bValue = XmlConvert.ToBoolean(sParts(iNext))
                End If
            End Select

          End If

        Next

        ' Reached only when the loop completes without an exception, so all five fields update
        ' together.
        mvarCompass = iCompass
        mvarOrientation = iOrientation
        mvarText = sValue
        mvarType = iType
        mvarVisible = bValue

      Catch ex As Exception
      End Try
    End Sub


#End Region

  End Class

#End Region

End Namespace
