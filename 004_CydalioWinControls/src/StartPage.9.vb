' Part of the StartPage control that hit-tests its levels, saves and restores its background
' settings as text, and switches color schemas. Both GetLevelAtPoint overloads scan
' mvarSuperLevels in list order and return the index of the first level whose Bounds match, or -1.
' BuildString writes four "Name:value;" pairs, and ParseString reads such a string back into the
' backing fields for the two back colors, the gradient mode and the node size. Setting ColorSchema
' picks a back color, resets both gradient colors to it and repaints, while RootBackColor1 maps
' each schema to a fixed first color.
#Region " Imports "

Imports Cydalio.Common
Imports System.Drawing.Drawing2D
Imports Cydalio.Common.Constants

#End Region

Partial Public Class StartPage
    Inherits ScrollableControl
    Implements IColorSchema

#Region " Member Variables "

#End Region

#Region " Helper Functions "

    ''' <summary>
    ''' Tests only the vertical coordinate, with both edges inclusive: a level with Y=10 and
    ''' Height=20 has Bottom=30, so 10 and 30 both match. If levels overlap, the one earlier in the
    ''' list wins. Returns -1 when the list is missing, empty or has no match.
    ''' </summary>
    Private Function GetLevelAtPoint(ByVal MyPoint As Integer) As Integer

        Dim OutLevel As Integer
        Dim iCounter As Integer
        Dim CurrentLevel As StartPageLevel

        If mvarSuperLevels Is Nothing OrElse mvarSuperLevels.Count <= 0 Then
            Return -1
        Else
            OutLevel = -1

            For Each CurrentLevel In mvarSuperLevels
                ' IndexOf returns the first position of this item, so the same level object added
                ' twice always reports its first index.
                iCounter = mvarSuperLevels.IndexOf(CurrentLevel)
                If MyPoint >= CurrentLevel.Bounds.Y AndAlso MyPoint <= CurrentLevel.Bounds.Bottom Then
                    OutLevel = iCounter
                    Exit For
                End If
            Next


        End If

        Return OutLevel

    End Function

    ''' <summary>
    ''' Rectangle.Contains counts the right and bottom edges as outside, so a point at Y=30 misses a
    ''' level with Y=10 and Height=20. The integer overload counts that row as a hit.
    ''' </summary>
    Private Function GetLevelAtPoint(ByVal MyPoint As Point) As Integer

        Dim OutLevel As Integer
        Dim iCounter As Integer
        Dim CurrentLevel As StartPageLevel
        Dim CurrentRect As Rectangle
        Dim HitTest As Boolean

        If mvarSuperLevels Is Nothing OrElse mvarSuperLevels.Count <= 0 Then
            Return -1
        Else
            OutLevel = -1

            For Each CurrentLevel In mvarSuperLevels
                iCounter = mvarSuperLevels.IndexOf(CurrentLevel)
                CurrentRect = CurrentLevel.Bounds
                HitTest = CurrentRect.Contains(MyPoint)
                If HitTest Then
                    OutLevel = iCounter
                    Exit For
                End If
            Next
        End If

        Return OutLevel

    End Function

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Always writes the keys in the same order and ends each pair with ";", e.g.
    ''' "BackColor2:&lt;html color&gt;;BackColor1:&lt;html
    ''' color&gt;;GradientMode:Vertical;SuperNodeSize:NodeSizeMedium;". The trailing ";" leaves an
    ''' empty last piece after splitting, and ParseString skips it.
    ''' </summary>
    Public Function BuildString() As String

        Dim strValue As String = ""

        strValue &= "BackColor2:" & ColorTranslator.ToHtml(Me.BackColor2) & ";"
        strValue &= "BackColor1:" & ColorTranslator.ToHtml(Me.BackColor1) & ";"
        strValue &= "GradientMode:" & Me.GradientMode.ToString & ";"
        strValue &= "SuperNodeSize:" & Me.SPNodeSize.ToString & ";"

        Return strValue

    End Function

    ''' <summary>
    ''' Accepts pairs in any order and ignores unknown keys. Each setting starts from its current
    ''' value, so a key that is missing or has an unrecognised value leaves that setting unchanged.
    ''' Always returns the input string itself, whether or not it parsed.
    ''' </summary>
    Public Function ParseString(ByVal MyString As String) As String

        Dim arrString() As String
        Dim tmpColor2 As Color
        Dim tmpColor1 As Color
        Dim tmpGradientMode As SuperLinearGradientMode
        Dim tmpSuperNodeSize As SPNodeSizeEnum

        ' The results collect in these locals and are written to the fields only after the whole
        ' loop finishes.
        tmpColor2 = Me.BackColor2
        tmpColor1 = Me.BackColor1
        tmpGradientMode = Me.GradientMode
        tmpSuperNodeSize = Me.SPNodeSize

        arrString = MyString.Split(";"c)

        If arrString Is Nothing OrElse arrString.Length <= 0 Then
            ParseString = MyString
        Else
            Dim iCounter As Integer
            Dim strValue As String
            Dim isValid As Boolean
            Dim BackColor1Header As String
            Dim BackColor2Header As String
            Dim GradientModeHeader As String
            Dim SuperNodeSizeHeader As String

            Try
                iCounter = 0

                BackColor1Header = "BackColor1:"
                BackColor2Header = "BackColor2:"
                GradientModeHeader = "GradientMode:"
                SuperNodeSizeHeader = "SuperNodeSize:"

                Do Until iCounter < 0 OrElse iCounter > arrString.GetUpperBound(0)

                    strValue = arrString(iCounter)

                    If strValue <> "" Then

                        Select Case True
                            ' Keys are matched with a case-sensitive StartsWith, in the order of
                            ' these cases.
                            Case strValue.StartsWith(BackColor1Header)
                                strValue = strValue.Replace(";", "")
                                ' Replace removes every copy of the header, and an empty value
                                ' after it keeps the current color.
                                strValue = strValue.Replace(BackColor1Header, "")
                                If strValue <> "" Then
                                    ' FromHtml throws on text it can't read as a color. The Catch
                                    ' below then swallows the exception before the fields are
                                    ' written, so one bad pair discards every setting in the
                                    ' string.
                                    tmpColor1 = ColorTranslator.FromHtml(strValue)
                                End If

                            Case strValue.StartsWith(BackColor2Header)
                                strValue = strValue.Replace(";", "")
                                strValue = strValue.Replace(BackColor2Header, "")
                                If strValue <> "" Then
                                    tmpColor2 = ColorTranslator.FromHtml(strValue)
                                End If

                            Case strValue.StartsWith(GradientModeHeader)
                                'GradientMode
                                strValue = strValue.Replace(";", "")
                                strValue = strValue.Replace(GradientModeHeader, "")
                                ' Only exact, case-sensitive enum names match: "Vertical" selects
                                ' Vertical, but "vertical" or a number leaves the gradient mode as
                                ' it was.
                                isValid = (strValue = SuperLinearGradientMode.Horizontal.ToString)
                                If isValid Then
                                    tmpGradientMode = SuperLinearGradientMode.Horizontal
                                Else
                                    isValid = (strValue = SuperLinearGradientMode.Vertical.ToString)
                                    If isValid Then
                                        tmpGradientMode = SuperLinearGradientMode.Vertical
                                    Else
                                        isValid = (strValue = SuperLinearGradientMode.None.ToString)
                                        If isValid Then
                                            tmpGradientMode = SuperLinearGradientMode.None
                                        Else
                                            isValid = (strValue = SuperLinearGradientMode.BackwardDiagonal.ToString)
                                            If isValid Then
                                                tmpGradientMode = SuperLinearGradientMode.BackwardDiagonal
                                            Else
                                                isValid = (strValue = SuperLinearGradientMode.ForwardDiagonal.ToString)
                                                If isValid Then
                                                    tmpGradientMode = SuperLinearGradientMode.ForwardDiagonal
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Case strValue.StartsWith(SuperNodeSizeHeader)
                                'SuperNodeSize
                                strValue = strValue.Replace(";", "")
                                strValue = strValue.Replace(SuperNodeSizeHeader, "")
                                ' Matched the same way as the gradient mode: an exact
                                ' NodeSizeSmall, NodeSizeMedium or NodeSizeLarge, otherwise the
                                ' size is unchanged.
                                isValid = (strValue = SPNodeSizeEnum.NodeSizeSmall.ToString)
                                If isValid Then
                                    tmpSuperNodeSize = SPNodeSizeEnum.NodeSizeSmall
                                Else
                                    isValid = (strValue = SPNodeSizeEnum.NodeSizeMedium.ToString)
                                    If isValid Then
                                        tmpSuperNodeSize = SPNodeSizeEnum.NodeSizeMedium
                                    Else
                                        isValid = (strValue = SPNodeSizeEnum.NodeSizeLarge.ToString)
                                        If isValid Then
                                            tmpSuperNodeSize = SPNodeSizeEnum.NodeSizeLarge
                                        End If
                                    End If
                                End If

                        End Select

                    End If
                    iCounter += 1

                Loop
                ' Writes the backing fields directly rather than assigning through the properties.
                Me.mvarBackColour1 = tmpColor1
                Me.mvarBackColour2 = tmpColor2
                Me.mvarGradientMode = tmpGradientMode
                Me.mvarSuperNodeSize = tmpSuperNodeSize

            Catch ex As Exception
            End Try
            Return MyString
        End If

    End Function

#End Region

#Region " IColorSchema Implementation "

    ''' <summary>
    ''' Changing the schema replaces both gradient colors with the schema's flat back color, so any
    ''' colors loaded earlier by ParseString are lost.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Dim bChanged As Boolean
            Dim eIndex As Integer

            ' Setting the same value again does nothing, so no recolor and no repaint.
            bChanged = Not mvarColorSchema.Equals(MyValue)

            If bChanged Then
                mvarColorSchema = MyValue

                eIndex = CInt(Me.ColorSchema)

                ' If the value matches none of these cases, BackColor keeps its old color, but the
                ' steps below still copy that color to the container and both gradient fields.
                Select Case eIndex
                    Case ColorSchemaEnum.Automatic
                        Me.BackColor = AutomaticBackColor
                    Case ColorSchemaEnum.CorporateIdentity
                        Me.BackColor = CorporateIdentityBackColor
                    Case ColorSchemaEnum.Customer
                        Me.BackColor = CustomerBackColor
                    Case ColorSchemaEnum.ParentContainer
                        Me.BackColor = ParentContainerBackColor
                    Case ColorSchemaEnum.OfficeStyle
                        Me.BackColor = OfficeStyleBackColor
                    Case ColorSchemaEnum.VS2005
                        Me.BackColor = Vs2005BackColor
                End Select

                Me.StartPageContainer.BackColor = Me.BackColor
                mvarBackColour1 = Me.BackColor
                mvarBackColour2 = Me.BackColor
                ' True also invalidates child controls, so the container repaints with its new
                ' color.
                Me.Invalidate(True)
            End If
        End Set
    End Property

#End Region

#Region "Helper functions"

    ''' <summary>
    ''' Automatic falls back to the Office style color, ParentContainer to the VS2005 color and
    ''' Customer to the corporate identity color. Any other value also gets the Office style color.
    ''' </summary>
    Public ReadOnly Property RootBackColor1() As Color
        Get
            Dim eIndex As Integer

            eIndex = CInt(Me.ColorSchema)

            Select Case eIndex
                Case ColorSchemaEnum.OfficeStyle
                    Return OfficeStyleBackColor1
                Case ColorSchemaEnum.VS2005
                    Return Vs2005BackColor1
                Case ColorSchemaEnum.CorporateIdentity
                    Return CorporateIdentityBackColor1
                Case ColorSchemaEnum.Automatic
                    Return OfficeStyleBackColor1
                Case ColorSchemaEnum.ParentContainer
                    Return Vs2005BackColor1
                Case ColorSchemaEnum.Customer
                    Return CorporateIdentityBackColor1
                Case Else
                    Return OfficeStyleBackColor1
            End Select

        End Get
    End Property

#End Region

End Class
