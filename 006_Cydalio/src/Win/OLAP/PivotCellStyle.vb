' Holds the look of one pivot cell (font, text colour, border colour, two background colours and a
' gradient direction) and converts it to and from a flat text form. BuildString writes each
' setting as a Key:value pair ended by a semicolon, and ParseString reads the same keys back, so a
' string saved from one instance can restore another. Colours travel as OLE integers through
' ColorTranslator, while the enums and font style travel as their names. ParseString gathers
' parsed values in locals and copies them into the fields only after the whole string has been
' read, so one bad entry leaves the whole style as it was.
Namespace Win.OLAP
    Public Class PivotCellStyle
        Dim mvarBorderColor As Color
        Dim mvarBackColour1 As Color
        Dim mvarBackColour2 As Color
        Dim mvarTextColor As Color
        ''' <summary>
        ''' Gradient direction for the two background colours; it uses the program's own
        ''' LinearGradientMode enum, whose names ParseString matches one by one.
        ''' </summary>
        Private mvarGradientMode As Cydalio.Win.Controls.LinearGradientMode
        Private mvarFont As Font
        Private mvarForeColor As Color

        ''' <summary>
        ''' Sets the defaults that a fresh style shows before any property is set or any string is
        ''' parsed.
        ''' </summary>
        Public Sub New()
            Me.mvarBorderColor = Color.FromKnownColor(KnownColor.ActiveCaption)
            Me.mvarTextColor = Color.FromKnownColor(KnownColor.ActiveCaption)
            Me.mvarBackColour1 = SystemColors.InactiveCaptionText
            Me.mvarBackColour2 = SystemColors.InactiveCaptionText
            Me.mvarGradientMode = Controls.LinearGradientMode.BackwardDiagonal
            ' Tahoma at 8 points is also what ParseString falls back to when a string carries no
            ' FontFamily or FontSize entry.
            Me.mvarFont = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            mvarForeColor = SystemColors.ControlText
        End Sub

        Public Property Font() As Font
            Get
                Font = Me.mvarFont
            End Get
            Set(ByVal Value As Font)
                ' Font.Equals compares font values, so assigning an equal font keeps the existing
                ' instance rather than the new one.
                If Not Me.mvarFont.Equals(Value) Then
                    Me.mvarFont = Value
                End If
            End Set
        End Property
        Public Property ForeColor() As Color
            Get
                ForeColor = Me.mvarForeColor
            End Get
            Set(ByVal Value As Color)
                ' Color comparison also weighs whether a colour is named, so Color.Red and
                ' Color.FromArgb(255, 255, 0, 0) count as different here and the new value is
                ' stored.
                If Me.mvarForeColor <> Value Then
                    Me.mvarForeColor = Value
                End If
            End Set
        End Property

        Public Property BackColor1() As Color
            Get
                BackColor1 = Me.mvarBackColour1
            End Get
            Set(ByVal Value As Color)
                If Me.mvarBackColour1 <> Value Then
                    Me.mvarBackColour1 = Value
                End If
            End Set
        End Property
        Public Property BackColor2() As Color
            Get
                BackColor2 = Me.mvarBackColour2
            End Get
            Set(ByVal Value As Color)
                If Me.mvarBackColour2 <> Value Then
                    Me.mvarBackColour2 = Value
                End If
            End Set
        End Property
        Public Property GradientMode() As Cydalio.Win.Controls.LinearGradientMode
            Get
                GradientMode = Me.mvarGradientMode
            End Get
            Set(ByVal Value As Cydalio.Win.Controls.LinearGradientMode)
                If Me.mvarGradientMode <> Value Then
                    Me.mvarGradientMode = Value
                End If
            End Set
        End Property
        Public Property BorderColor() As Color
            Get
                BorderColor = Me.mvarBorderColor
            End Get
            Set(ByVal Value As Color)
                If Me.mvarBorderColor <> Value Then
                    Me.mvarBorderColor = Value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Produces the text that ParseString reads, always with all nine keys in this order, for
        ''' example "FontFamily:Tahoma;FontSize:8;FontStyle:Regular;GraphicsUnit:Point;..." for the
        ''' default font.
        ''' </summary>
        Public Function BuildString() As String
            Dim mystring As String
            mystring = ""
            ' Only the family name is written, so a font built from a FontFamily object comes back
            ' by name and depends on that family being available when parsed.
            mystring = mystring & "FontFamily:" & Me.Font.FontFamily.Name & ";"
            ' Size is a Single formatted with the current culture, so 8.25 may be written as
            ' "8.25" or "8,25" depending on the machine.
            mystring = mystring & "FontSize:" & Me.Font.Size.ToString & ";"
            ' A single style writes its name, but combined flags such as Bold with Italic write
            ' "Bold, Italic", which ParseString does not match to any of its five names.
            mystring = mystring & "FontStyle:" & Me.Font.Style.ToString & ";"
            mystring = mystring & "GraphicsUnit:" & Me.Font.Unit.ToString & ";"
            ' ToOle drops the alpha channel and packs red, green and blue into one integer; opaque
            ' red, for example, is written as 255.
            mystring = mystring & "BackColor1:" & ColorTranslator.ToOle(Me.BackColor1).ToString & ";"
            mystring = mystring & "BackColor2:" & ColorTranslator.ToOle(Me.BackColor2).ToString & ";"
            mystring = mystring & "ForeColor:" & ColorTranslator.ToOle(Me.ForeColor).ToString & ";"
            mystring = mystring & "BorderColor:" & ColorTranslator.ToOle(Me.BorderColor).ToString & ";"
            mystring = mystring & "GradientMode:" & Me.GradientMode.ToString & ";"
            Return mystring
        End Function
        ''' <summary>
        ''' Applies a string in BuildString's form to this style and always returns the input
        ''' unchanged, whether or not any value was applied.
        ''' </summary>
        Public Function ParseString(ByVal MyString As String) As String
            Dim myarray() As String
            Dim myForeColor, myBackColour1, myBackColour2 As Color
            Dim myFontFamily As String
            Dim myFontSize As Integer
            Dim myFontStyle As FontStyle
            Dim myForeColor1 As Color
            Dim myGradientMode As Cydalio.Win.Controls.LinearGradientMode
            Dim mySizeUnit As GraphicsUnit
            Dim myreturn As String
            Dim myFont As Font

            ' Family and size start from the fixed defaults, not from the current font, while
            ' style, unit, colours and gradient start from the current values, so a missing key
            ' resets family and size but keeps the rest.
            myFontFamily = "Tahoma"
            myFontSize = 8
            myFontStyle = Me.Font.Style
            mySizeUnit = Me.Font.Unit
            myBackColour1 = BackColor1
            myBackColour2 = BackColor2
            ' myForeColor holds the border colour and myForeColor1 holds the text colour; the two
            ' are copied to matching fields at the end.
            myForeColor = BorderColor
            myForeColor1 = ForeColor
            myGradientMode = GradientMode
            ' BuildString's trailing semicolon leaves an empty last element, which the loop skips.
            myarray = MyString.Split(";"c)
            If myarray Is Nothing Then
                Return MyString
            End If
            If myarray.Length <= 0 Then
                Return MyString
            End If

            Try
                Dim x As Integer = myarray.GetLowerBound(0)
                Dim y As Integer = myarray.GetUpperBound(0)
                ' Entries may come in any order; if a key appears twice, the later entry wins.
                For int As Integer = x To y
                    If myarray(int) <> "" Then
                        ' Select Case True takes the first key whose name the entry contains, and
                        ' no key name here is contained in another, so each entry matches at most
                        ' one case.
                        Select Case True
                            Case myarray(int).Contains("FontFamily:")
                                myarray(int) = myarray(int).Replace("FontFamily:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    myFontFamily = myarray(int)
                                End If
                            Case myarray(int).Contains("FontSize:")
                                myarray(int) = myarray(int).Replace("FontSize:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' myFontSize is an Integer, so CInt rounds a fractional size
                                    ' such as "8.25" to 8, and text that is not a number throws,
                                    ' which skips the whole update.
                                    myFontSize = CInt(myarray(int))
                                End If
                            Case myarray(int).Contains("FontStyle:")
                                myarray(int) = myarray(int).Replace("FontStyle:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' Names are compared in upper case, so "bold" and "BOLD" both
                                    ' match; any text that is not one of the five single style
                                    ' names leaves myFontStyle unchanged.
                                    Select Case myarray(int).ToUpper
                                        Case FontStyle.Bold.ToString.ToUpper
                                            myFontStyle = FontStyle.Bold
                                        Case FontStyle.Italic.ToString.ToUpper
                                            myFontStyle = FontStyle.Italic
                                        Case FontStyle.Regular.ToString.ToUpper
                                            myFontStyle = FontStyle.Regular
                                        Case FontStyle.Strikeout.ToString.ToUpper
                                            myFontStyle = FontStyle.Strikeout
                                        Case FontStyle.Underline.ToString.ToUpper
                                            myFontStyle = FontStyle.Underline
                                    End Select
                                End If
                            Case myarray(int).Contains("GraphicsUnit:")
                                myarray(int) = myarray(int).Replace("GraphicsUnit:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' GraphicsUnit names are matched the same case-insensitive
                                    ' way; an unknown name keeps the unit of the current font.
                                    Select Case myarray(int).ToUpper
                                        Case GraphicsUnit.Display.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.Display
                                        Case GraphicsUnit.Document.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.Document
                                        Case GraphicsUnit.Inch.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.Inch
                                        Case GraphicsUnit.Millimeter.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.Millimeter
                                        Case GraphicsUnit.Pixel.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.Pixel
                                        Case GraphicsUnit.Point.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.Point
                                        Case GraphicsUnit.World.ToString.ToUpper
                                            mySizeUnit = GraphicsUnit.World
                                    End Select
                                End If
                            Case myarray(int).Contains("BackColor1:")
                                myarray(int) = myarray(int).Replace("BackColor1:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' XmlConvert.ToInt32 parses with invariant rules, so the OLE
                                    ' integer written by BuildString reads back the same on any
                                    ' culture; text it cannot parse throws and nothing is applied.
                                    myBackColour1 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(myarray(int)))
                                End If
                            Case myarray(int).Contains("BackColor2:")
                                myarray(int) = myarray(int).Replace("BackColor2:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    myBackColour2 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(myarray(int)))
                                End If
                            Case myarray(int).Contains("ForeColor:")
                                myarray(int) = myarray(int).Replace("ForeColor:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' The ForeColor entry sets the text colour, which is separate
                                    ' from the border colour read below.
                                    myForeColor1 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(myarray(int)))
                                End If
                            Case myarray(int).Contains("BorderColor:")
                                myarray(int) = myarray(int).Replace("BorderColor:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' The BorderColor entry goes into myForeColor, the local that
                                    ' ends up in mvarBorderColor.
                                    myForeColor = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(myarray(int)))
                                End If
                            Case myarray(int).Contains("GradientMode:")
                                myarray(int) = myarray(int).Replace("GradientMode:", "")
                                myarray(int) = myarray(int).Replace(";", "")
                                If Not String.IsNullOrEmpty(myarray(int)) Then
                                    ' Gradient names are matched case-insensitively against the
                                    ' five listed members; any other name keeps the current
                                    ' gradient mode.
                                    Select Case myarray(int).ToUpper
                                        Case Cydalio.Win.Controls.LinearGradientMode.ForwardDiagonal.ToString.ToUpper
                                            myGradientMode = Cydalio.Win.Controls.LinearGradientMode.ForwardDiagonal
                                        Case Cydalio.Win.Controls.LinearGradientMode.Vertical.ToString.ToUpper
                                            myGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                                        Case Cydalio.Win.Controls.LinearGradientMode.None.ToString.ToUpper
                                            myGradientMode = Cydalio.Win.Controls.LinearGradientMode.None
                                        Case Cydalio.Win.Controls.LinearGradientMode.BackwardDiagonal.ToString.ToUpper
                                            myGradientMode = Cydalio.Win.Controls.LinearGradientMode.BackwardDiagonal
                                        Case Cydalio.Win.Controls.LinearGradientMode.Horizontal.ToString.ToUpper
                                            myGradientMode = Cydalio.Win.Controls.LinearGradientMode.Horizontal
                                    End Select
                                End If
                        End Select
                    End If
                Next
                ' The Font constructor throws for a size of zero or less, so "FontSize:0" lands in
                ' the Catch and the style keeps every one of its old values.
                myFont = New Font(myFontFamily, myFontSize, myFontStyle, mySizeUnit)
                ' All fields are assigned together only after the loop and the Font constructor
                ' have succeeded, which keeps the update all-or-nothing.
                Me.mvarFont = myFont
                Me.mvarBackColour1 = myBackColour1
                Me.mvarBackColour2 = myBackColour2
                Me.mvarForeColor = myForeColor1
                Me.mvarBorderColor = myForeColor
                Me.mvarGradientMode = myGradientMode
            Catch ex As Exception
            End Try
            ' The caller gets back the same text it passed in, so the return value cannot show
            ' whether parsing succeeded.
            myreturn = MyString
            Return myreturn
        End Function
    End Class
End Namespace
