' Stores the client's editor font, color schema and language as CDATA text under the configuration
' node of the XML document in mvarDocument, and saves that document to mvarConfigFile after each
' write. Reads go through LocalConfig, which is Nothing until the document is loaded, so getters
' then fall back to defaults: the cached font, the Windows color schema, or English. The font is
' flattened to a "Key:Value;" string by BuildEditorFontString and rebuilt by
' ParseEditorFontString, while the enums are stored by member name and parsed back with
' Enum.TryParse. Exceptions raised while writing or saving are caught and ignored.
Imports System.Drawing
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Partial Public Class SolutionClient
    Implements IToolTip, IColorSchema


    Public Property EditorFont() As Font
        Get
            ' Each read parses the stored string again; if the result equals the cached font it is
            ' disposed and the cached instance returned, so callers keep one object, otherwise it
            ' becomes the cache; with nothing stored or a failed parse the cached field, possibly
            ' Nothing, is returned.
            If LocalConfig IsNot Nothing Then
                Dim MyString As String = LocalConfig.GetConfiguration("EditorFont")
                If Not MyString = "" Then
                    Dim MyFont As Font = ParseEditorFontString(MyString)
                    If Not MyFont Is Nothing Then
                        If Object.Equals(mvarEditorFont, MyFont) Then
                            MyFont.Dispose()
                        Else
                            mvarEditorFont = MyFont
                        End If
                    End If
                End If
            End If
            Return mvarEditorFont
        End Get
        Set(ByVal value As Font)
            ' Font.Equals compares family, size, style and unit rather than references, so
            ' assigning an equal font neither rewrites nor saves the configuration.
            If Not Object.Equals(mvarEditorFont, value) Then
                mvarEditorFont = value
                BuildEditorFontString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' For Courier New at 10 points, regular, this yields "FontFamily:Courier
    ''' New;FontSize:10;FontStyle:Regular;GraphicsUnit:Point;"; a Nothing font stores an empty
    ''' string, which the getter treats as unset.
    ''' </summary>
    Private Sub BuildEditorFontString()
        Dim MyString As [String] = ""
        If mvarEditorFont IsNot Nothing Then
            MyString = MyString + "FontFamily:" + mvarEditorFont.FontFamily.Name + ";"
            MyString = MyString + "FontSize:" + mvarEditorFont.[Size].ToString() + ";"
            MyString = MyString + "FontStyle:" + mvarEditorFont.Style.ToString() + ";"
            MyString = MyString + "GraphicsUnit:" + mvarEditorFont.Unit.ToString() + ";"
        End If
        Try
            ' With no document loaded LocalConfig is Nothing, so this throws and the catch leaves
            ' the setting unsaved.
            LocalConfig.SetConfiguration("EditorFont", MyString)
            mvarDocument.Save(mvarConfigFile)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing on any exception, so callers must handle a Nothing result; segments with
    ''' unknown keys are skipped and missing keys keep the defaults below.
    ''' </summary>
    Private Function ParseEditorFontString(ByVal MyString As String) As Font
        Dim MyName As [String] = "Courier New"
        Dim MyFontSize As Integer = 10
        Dim MyFontStyle As FontStyle = FontStyle.Regular
        Dim MyGraphicsUnit As GraphicsUnit = GraphicsUnit.Point
        Try
            ' Every key, including the last, ends with ";", so the split leaves a trailing empty
            ' segment that the empty check below skips.
            Dim MyIndexString As [String]() = MyString.Split(";"c)
            If MyIndexString Is Nothing Then
                Return Nothing
            End If
            If MyIndexString.Length <= 0 Then
                Return Nothing
            End If

            For iLeft As Integer = MyIndexString.GetLowerBound(0) To MyIndexString.GetUpperBound(0)
                If Not (MyIndexString(iLeft) = "") Then
                    Select Case True
                        Case MyIndexString(iLeft).StartsWith("FontFamily:")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace("FontFamily:", "")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace(";", "")
                            If Not (MyIndexString(iLeft) = "") Then
                                MyName = MyIndexString(iLeft)
                            End If
                        Case MyIndexString(iLeft).StartsWith("FontSize:")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace("FontSize:", "")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace(";", "")
                            If Not (MyIndexString(iLeft) = "") Then
                                ' CInt rounds to even, so a stored "10.5" becomes 10, and a
                                ' non-numeric size throws, making the whole parse return Nothing.
                                MyFontSize = CInt(MyIndexString(iLeft))
                            End If
                        Case MyIndexString(iLeft).StartsWith("FontStyle:")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace("FontStyle:", "")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace(";", "")
                            If Not (MyIndexString(iLeft) = "") Then
                                ' Matching is case-insensitive against single member names only; a
                                ' combined value such as "Bold, Italic" matches no case and leaves
                                ' the style Regular.
                                Select Case MyIndexString(iLeft).ToUpper()
                                    Case FontStyle.Bold.ToString().ToUpper()
                                        MyFontStyle = FontStyle.Bold
                                    Case FontStyle.Italic.ToString().ToUpper()
                                        MyFontStyle = FontStyle.Italic
                                    Case FontStyle.Regular.ToString().ToUpper()
                                        MyFontStyle = FontStyle.Regular
                                    Case FontStyle.Strikeout.ToString().ToUpper()
                                        MyFontStyle = FontStyle.Strikeout
                                    Case FontStyle.Underline.ToString().ToUpper()
                                        MyFontStyle = FontStyle.Underline
                                End Select
                            End If
                        Case MyIndexString(iLeft).StartsWith("GraphicsUnit:")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace("GraphicsUnit:", "")
                            MyIndexString(iLeft) = MyIndexString(iLeft).Replace(";", "")
                            If Not (MyIndexString(iLeft) = "") Then
                                ' An unrecognised unit name leaves the Point default in place.
                                Select Case MyIndexString(iLeft).ToUpper()
                                    Case GraphicsUnit.Display.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.Display
                                    Case GraphicsUnit.Document.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.Document
                                    Case GraphicsUnit.Inch.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.Inch
                                    Case GraphicsUnit.Millimeter.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.Millimeter
                                    Case GraphicsUnit.Pixel.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.Pixel
                                    Case GraphicsUnit.Point.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.Point
                                    Case GraphicsUnit.World.ToString().ToUpper()
                                        MyGraphicsUnit = GraphicsUnit.World
                                End Select
                            End If
                    End Select
                End If
            Next

            ' A size of zero or less makes the Font constructor throw, which the catch turns into
            ' a Nothing result.
            Dim MyFont As New Font(MyName, MyFontSize, MyFontStyle, MyGraphicsUnit)
            Return MyFont
        Catch ex As System.Exception
        End Try
        Return Nothing
    End Function

    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' Without a loaded document the default schema is returned instead of reading; an
            ' empty stored value is treated the same way.
            If LocalConfig Is Nothing Then
                Return ColorSchemaEnum.DefaultWindowsColorSchema
            End If
            Dim MyString As String = LocalConfig.GetConfiguration("ColorSchema")
            If Not MyString = "" Then
                Return VerifyColorSchemaEnumString(MyString)
            Else
                Return ColorSchemaEnum.DefaultWindowsColorSchema
            End If
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Try
                ' The member name, not its numeric value, is stored so that
                ' VerifyColorSchemaEnumString can parse it back.
                LocalConfig.SetConfiguration("ColorSchema", MyValue.ToString())
                mvarDocument.Save(mvarConfigFile)
            Catch ex As System.Exception
            End Try
        End Set
    End Property

    Public Property Language() As LanguageEnum
        Get
            If LocalConfig Is Nothing Then
                Return LanguageEnum.English
            End If
            ' Like ColorSchema, an unloaded document or an empty stored value falls back to
            ' English.
            Dim MyString As String = LocalConfig.GetConfiguration("Language")
            If Not MyString = "" Then
                Return VerifyLanguageEnumString(MyString)
            Else
                Return LanguageEnum.English
            End If
        End Get
        Set(ByVal value As LanguageEnum)
            Try
                LocalConfig.SetConfiguration("Language", value.ToString())
                mvarDocument.Save(mvarConfigFile)
            Catch ex As System.Exception
            End Try
        End Set
    End Property
    ' The client's settings in the Configuration node of Solutions.Cydalio, once the file is read.
    Private ReadOnly Property LocalConfig() As SolutionClient
        Get
            ' Returns this same instance, so the configuration helpers run on the client itself
            ' once mvarDocument is set.
            If mvarDocument Is Nothing Then Return Nothing
            Return Me
        End Get
    End Property

    Private Function GetConfiguration(ByVal MyName As String) As String
        ' Getters treat an empty result from this read as meaning the setting is not stored.
        Return XMLHelper.ParseCDataSection(Me.ConfigurationNode, MyName)
    End Function

    Private Sub SetConfiguration(ByVal MyName As String, ByVal MyValue As String)
        ' The setting name is used as an XPath expression, so it must be a valid element name; a
        ' missing element is created through PrepareDocElement and then selected again.
        Dim MyNode As XmlNode = Me.ConfigurationNode.SelectSingleNode(MyName)
        If MyNode Is Nothing Then
            PrepareDocElement(CType(Me.ConfigurationNode, XmlElement), MyName)
            MyNode = Me.ConfigurationNode.SelectSingleNode(MyName)
        End If
        ' Clearing the node first leaves exactly one CDATA section holding the new value instead
        ' of adding to the old one; saving is left to the callers.
        MyNode.InnerXml = String.Empty
        MyNode.AppendChild(mvarDocument.CreateCDataSection(MyValue))
    End Sub

    ' A stored member name, or the default schema when the text names none.
    Private Function VerifyColorSchemaEnumString(ByVal MyString As String) As ColorSchemaEnum
        Dim MyValue As ColorSchemaEnum
        ' This TryParse overload is case-sensitive and also accepts numeric text, so a stored "99"
        ' succeeds even when no member has that value.
        If [Enum].TryParse(MyString, MyValue) Then Return MyValue
        Return ColorSchemaEnum.DefaultWindowsColorSchema
    End Function

    Private Function VerifyLanguageEnumString(ByVal MyString As String) As LanguageEnum
        Dim MyValue As LanguageEnum
        ' Any text that is not a member name or a number falls back to English.
        If [Enum].TryParse(MyString, MyValue) Then Return MyValue
        Return LanguageEnum.English
    End Function

End Class
