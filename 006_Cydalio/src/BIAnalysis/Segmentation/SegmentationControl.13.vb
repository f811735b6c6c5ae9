' Turns a semicolon-separated settings string into the control's gradient mode and node size, and
' supplies the query and cube members that other code reads from the control. Parsing works on
' local copies and writes the fields only after every segment is read, so one failed segment
' leaves all settings as they were. Most query members return fixed values or a backing field; the
' busy flag also switches the cursor, and the cube is reached through the active member of SAData.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls

Namespace BIAnalysis.Segmentation


    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl

#Region " IColorSchema implementation "

        ''' <summary>
        ''' Reads "Key:Value" segments; for example "GradientMode:vertical;SuperNodeSize:Small" ends
        ''' with Vertical and Small stored, and the input string is returned unchanged.
        ''' </summary>
        Public Function ParseString(ByVal MyString As String) As String

            ' The locals start from the current settings, so any key missing from the string keeps
            ' its present value.
            Dim myBackColor1 As Color = BackColor1
            Dim myBackColor2 As Color = BackColor2
            Dim myGradientMode As LinearGradientMode = GradientMode
            Dim mySANodeSize As SANodeSizeEnum = SANodeSize

            Dim linesArray() As String = MyString.Split(";"c)

            If linesArray Is Nothing Then Return MyString

            If linesArray.Length <= 0 Then Return MyString

            ' Any exception, such as CInt failing on non-numeric color text, is swallowed here,
            ' and because the fields are only assigned after the loop, nothing is changed.
            Try

                Dim I As Integer

                For I = linesArray.GetLowerBound(0) To linesArray.GetUpperBound(0)

                    ' Empty segments, such as the one after a trailing semicolon, are skipped.
                    If linesArray(I) <> "" Then

                        Select Case True

                            ' Select Case True runs the first case whose prefix matches, and
                            ' segments with unknown keys fall through unchanged.
                            Case linesArray(I).StartsWith("BackColor1:")

                                linesArray(I) = linesArray(I).Replace("BackColor1:", "")
                                linesArray(I) = linesArray(I).Replace(";", "")

                                If linesArray(I) <> "" Then
                                    ' The number is read as one signed 32-bit ARGB integer; text
                                    ' outside the Integer range or not numeric throws and abandons
                                    ' the whole parse.
                                    myBackColor1 = Color.FromArgb(CInt(linesArray(I)))
                                End If

                            Case linesArray(I).StartsWith("BackColor2:")

                                linesArray(I) = linesArray(I).Replace("BackColor2:", "")
                                linesArray(I) = linesArray(I).Replace(";", "")

                                If linesArray(I) <> "" Then
                                    myBackColor2 = Color.FromArgb(CInt(linesArray(I)))
                                End If

                            Case linesArray(I).StartsWith("GradientMode:")

                                linesArray(I) = linesArray(I).Replace("GradientMode:", "")
                                linesArray(I) = linesArray(I).Replace(";", "")

                                If linesArray(I) <> "" Then

                                    ' Both sides are upper-cased, so the match ignores case; an
                                    ' unrecognised name leaves the previous mode in place.
                                    Dim myValue As String = linesArray(I).ToUpper

                                    If myValue = LinearGradientMode.ForwardDiagonal.ToString.ToUpper Then
                                        myGradientMode = LinearGradientMode.ForwardDiagonal
                                    ElseIf myValue = LinearGradientMode.BackwardDiagonal.ToString.ToUpper Then
                                        myGradientMode = LinearGradientMode.BackwardDiagonal
                                    ElseIf myValue = LinearGradientMode.Vertical.ToString.ToUpper Then
                                        myGradientMode = LinearGradientMode.Vertical
                                    ElseIf myValue = LinearGradientMode.Horizontal.ToString.ToUpper Then
                                        myGradientMode = LinearGradientMode.Horizontal
                                    End If

                                End If

                            Case linesArray(I).StartsWith("SuperNodeSize:")

                                linesArray(I) = linesArray(I).Replace("SuperNodeSize:", "")
                                linesArray(I) = linesArray(I).Replace(";", "")

                                If linesArray(I) <> "" Then

                                    ' The text key is "SuperNodeSize" but it sets the node size;
                                    ' names other than Large, Medium and Small are ignored.
                                    Dim myValue As String = linesArray(I).ToUpper

                                    If myValue = SANodeSizeEnum.Large.ToString.ToUpper Then
                                        mySANodeSize = SANodeSizeEnum.Large
                                    ElseIf myValue = SANodeSizeEnum.Medium.ToString.ToUpper Then
                                        mySANodeSize = SANodeSizeEnum.Medium
                                    ElseIf myValue = SANodeSizeEnum.Small.ToString.ToUpper Then
                                        mySANodeSize = SANodeSizeEnum.Small
                                    End If

                                End If

                        End Select

                    End If

                Next I

                ' These assignments come after the loop so the update is all or nothing.
                mvarGradientMode = myGradientMode
                mvarSANodeSize = mySANodeSize

            Catch ex As Exception

            End Try

            Return MyString

        End Function

#End Region

#Region " IQuery "

        ''' <summary>
        ''' Change data source on the fly full reload
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub ChangeDataSource(MyDataSource As DataSource) Implements IQuery.ChangeDataSource
        End Sub

        ''' <summary>
        ''' Plain flag kept in a field; this code only stores and returns it.
        ''' </summary>
        Public Property CanFireEvents As Boolean Implements IQuery.CanFireEvents
            Get
                Return mvarCanFireEvents
            End Get
            Set(MyValue As Boolean)
                mvarCanFireEvents = MyValue
            End Set
        End Property

        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements IQuery.ChangeValue

        End Function

        ''' <summary>
        ''' No command text is produced for this query type, so callers get an empty string.
        ''' </summary>
        Public ReadOnly Property CommandText As String Implements IQuery.CommandText
            Get
                Return String.Empty
            End Get
        End Property

        Public Sub ExecuteParameters() Implements IQuery.ExecuteParameters

        End Sub

        Public ReadOnly Property PivotParameters As PivotParameters Implements IQuery.PivotParameters
            Get

                ' Created lazily on first read, so callers never get Nothing, and later reads
                ' return the same collection.
                Dim blnIsNothing As Boolean = (mvarPivotParameters Is Nothing)

                If blnIsNothing Then mvarPivotParameters = New PivotParameters

                Return mvarPivotParameters

            End Get
        End Property

        Public ReadOnly Property QueryDataSource As DataSource Implements IQuery.QueryDataSource
            Get
                Return mvarDataSource
            End Get
        End Property

        Public ReadOnly Property QueryType As QueryTypeEnum Implements IQuery.QueryType
            Get
                ' Fixed, letting callers tell this query apart from other query types.
                Return QueryTypeEnum.Segmentation
            End Get
        End Property



        ''' <summary>
        ''' The getter always reports None and the setter discards its value.
        ''' </summary>
        Public Property QueryUsageMode As QueryUsageMode Implements IQuery.QueryUsageMode
            Get
                Return Cydalio.Solutions.QueryUsageMode.None
            End Get
            Set(value As QueryUsageMode)

            End Set
        End Property

        ''' <summary>
        ''' Setting True before long work and False after it keeps the wait cursor in step;
        ''' forgetting the False leaves the wait cursor showing.
        ''' </summary>
        Public Property IsBusy As Boolean
            Get
                Return mvarIsBusy
            End Get
            Set(ByVal value As Boolean)

                mvarIsBusy = value

                If mvarIsBusy Then
                    Cursor = Cursors.WaitCursor
                Else
                    Cursor = Cursors.Default
                End If


            End Set
        End Property

#End Region

#Region " IOlapInfo "

        Public ReadOnly Property Cube As Cydalio.Connectors.Olap.Cube
            Get

                ' Returns Nothing until a member is active.
                If Me.SAData Is Nothing OrElse Me.SAData.ActiveMember Is Nothing Then Return Nothing

                ' OrElse short-circuits, so ActiveMember is read only when SAData exists and the
                ' cube only when a member is present.
                Return Me.SAData.ActiveMember.Cube

            End Get
        End Property

#End Region

    End Class


End Namespace
