' Holds the data-bar formatting for one pivot measure: an applies-to type, two colors and a
' gradient mode. A new instance starts with type ISA_None, Gold and LightGoldenrodYellow colors
' and no gradient, so Valid stays False until some other type is set, either directly or by
' ParserXMLNode. Clone copies the four settings onto a new instance bound to a different measure.
' The DataBars collection is not copied and is created only on first access.
Namespace Olap.Data
    Public Class PivotDataBar

#Region " Constructors "

        Public Sub New(ByVal MyPivotMeasure As PivotMeasure)
            mvarPivotMeasure = MyPivotMeasure
            mvarType = IconSetAppliesEnum.ISA_None
            mvarColor = System.Drawing.Color.Gold
            mvarColor2 = System.Drawing.Color.LightGoldenrodYellow
            mvarGradient = DataBarGradientMode.None
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' The copy takes its measure from the argument, not from this instance. Its DataBars
        ''' collection starts unset and is built on first read.
        ''' </summary>
        Public Function Clone(ByVal MyMeasure As PivotMeasure) As PivotDataBar

            Dim mcDataBar As New PivotDataBar(MyMeasure)
            mcDataBar.mvarType = Me.mvarType
            mcDataBar.mvarColor = Me.mvarColor
            mcDataBar.mvarColor2 = Me.mvarColor2
            mcDataBar.mvarGradient = Me.mvarGradient

            Clone = mcDataBar

        End Function

        ''' <summary>
        ''' Reads the Type, Color and Color2 child elements in that order and assigns each one as
        ''' soon as it is read. A missing or empty later element therefore returns False after the
        ''' earlier fields have already changed. Gradient is never read here. Any exception, such as
        ''' a non-integer color text, is swallowed, and the function then ends without a Return, so
        ''' it yields the Boolean default False.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean

            Try

                Dim mnodeSourceNode As System.Xml.XmlNode = Nothing
                Dim mbNodeMissing As Boolean

                mnodeSourceNode = MySourceNode.SelectSingleNode("Type")
                mbNodeMissing = mnodeSourceNode Is Nothing
                If mbNodeMissing Then Return False
                If String.IsNullOrEmpty(mnodeSourceNode.InnerText) Then Return False
                ' Text that matches no enum name becomes ISA_None instead of failing, so this call
                ' can return True while Valid is still False.
                Me.mvarType = GetIconSetAppliesEnumString(mnodeSourceNode.InnerText)

                mnodeSourceNode = MySourceNode.SelectSingleNode("Color")
                mbNodeMissing = mnodeSourceNode Is Nothing
                If mbNodeMissing Then Return False
                If String.IsNullOrEmpty(mnodeSourceNode.InnerText) Then Return False
                ' Colors are stored as OLE color integers: the text is first parsed with
                ' XmlConvert.ToInt32, then converted with ColorTranslator.FromOle.
                Me.mvarColor = Drawing.ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(mnodeSourceNode.InnerText))

                mnodeSourceNode = MySourceNode.SelectSingleNode("Color2")
                mbNodeMissing = mnodeSourceNode Is Nothing
                If mbNodeMissing Then Return False
                If String.IsNullOrEmpty(mnodeSourceNode.InnerText) Then Return False
                Me.mvarColor2 = Drawing.ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(mnodeSourceNode.InnerText))

                Return True

            Catch ex As Exception
            End Try

        End Function

        ''' <summary>
        ''' Matches case-insensitively by upper-casing both the text and each enum name, so
        ''' "isa_none" resolves to ISA_None. Empty, Nothing or unmatched text returns ISA_None.
        ''' </summary>
        Public Shared Function GetIconSetAppliesEnumString(ByVal MyInnerText As String) As IconSetAppliesEnum

            Dim marrEnumNames() As String
            Dim mstrDataItemEnum As String

            If Not String.IsNullOrEmpty(MyInnerText) Then

                marrEnumNames = System.Enum.GetNames(GetType(IconSetAppliesEnum))

                For Each mstrDataItemEnum In marrEnumNames

                    If MyInnerText.ToUpper.Equals(mstrDataItemEnum.ToUpper) Then
                        ' Enum.Parse returns an Object, which is implicitly converted back to
                        ' IconSetAppliesEnum on return.
                        Return System.Enum.Parse(GetType(IconSetAppliesEnum), mstrDataItemEnum)
                    End If

                Next

            End If

            Return IconSetAppliesEnum.ISA_None

        End Function

#End Region

#Region " Properties "

        Private mvarPivotMeasure As PivotMeasure
        Public ReadOnly Property PivotMeasure() As PivotMeasure
            Get
                PivotMeasure = mvarPivotMeasure
            End Get
        End Property

        Private mvarType As IconSetAppliesEnum
        ''' <summary>
        ''' Like the other setters, this one only assigns when the value differs and has no other
        ''' side effect.
        ''' </summary>
        Public Property Type() As IconSetAppliesEnum
            Get
                Type = mvarType
            End Get
            Set(ByVal Value As IconSetAppliesEnum)
                If Not mvarType = Value Then
                    mvarType = Value
                End If
            End Set
        End Property

        Private mvarColor As System.Drawing.Color
        Public Property Color() As System.Drawing.Color
            Get
                Color = mvarColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                If Not mvarColor.Equals(Value) Then
                    mvarColor = Value
                End If
            End Set
        End Property

        Private mvarColor2 As System.Drawing.Color
        Public Property Color2() As System.Drawing.Color
            Get
                Color2 = mvarColor2
            End Get
            Set(ByVal Value As System.Drawing.Color)
                If Not mvarColor2.Equals(Value) Then
                    mvarColor2 = Value
                End If
            End Set
        End Property

        Private mvarGradient As DataBarGradientMode
        Public Property Gradient() As DataBarGradientMode
            Get
                Gradient = mvarGradient
            End Get
            Set(ByVal Value As DataBarGradientMode)
                If Not mvarGradient = Value Then
                    mvarGradient = Value
                End If
            End Set
        End Property

        Public ReadOnly Property Valid() As Boolean
            Get
                ' ISA_None marks an unset or unrecognised type, so only a real type makes the data
                ' bar usable.
                Valid = Not Me.mvarType = IconSetAppliesEnum.ISA_None
            End Get
        End Property

        Private mvarDataBars As DataBars
        Public ReadOnly Property DataBars() As DataBars
            Get
                ' Created lazily, so each instance, clones included, gets its own collection the
                ' first time it is read.
                If mvarDataBars Is Nothing Then
                    mvarDataBars = New DataBars
                End If
                Return mvarDataBars
            End Get
        End Property

#End Region

    End Class
End Namespace
