' Represents one OLAP measure that belongs to a measure group, and turns its stored properties
' into query text and a tooltip. Most attributes are read by name from the OlapProperties bag,
' with a fixed default when an entry or its value is missing. The navigation properties all go
' through Group.Level, so the measure needs a group with a level before any of them can be read.
' For a user-defined measure, WithMemberExpression builds a pipe-delimited MEMBER definition.
' ExtractRelatedWithExpression collects the definitions of sibling measures whose names appear in
' this one, and SetToolTip builds an HTML tooltip only once and caches it.
Imports System
Imports System.ComponentModel
Imports System.Drawing.Design

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Microsoft.VisualBasic

Namespace Connectors.Olap

    ''' <summary>
    ''' Implements IMeasure on top of the shared BaseObject property store, reading most values
    ''' through SetProperty and OlapProperties.
    ''' </summary>
    Public Class Measure
        Inherits BaseObject
        Implements IMeasure

#Region " Class Members "
        ''' <summary>
        ''' Owning group, set once by the constructor. Both MeasureGroup and Group return it, and
        ''' every Level-based navigation property starts from it.
        ''' </summary>
        Private mvarMeasureGroup As MeasureGroup

        ''' <summary>
        ''' The scope is stored as a typed property so that Scope and WithMemberExpression can tell
        ''' server measures from user-defined ones.
        ''' </summary>
        Public Sub New(ByRef MyMeasureGroup As MeasureGroup, ByVal MyScope As MeasureScopeEnum)
            mvarMeasureGroup = MyMeasureGroup
            SetProperty("Scope", GetType(MeasureScopeEnum), MyScope)
        End Sub
        ''' <summary>
        ''' Scratch list shared by ExtractRelatedWithExpression and ExtractWithMeasures. The first
        ''' of these replaces it on every call, so its contents only hold for the call in progress.
        ''' </summary>
        Private mvarInternalMeasures As Measures
#End Region 'Class Members

#Region " Properties "
        Public ReadOnly Property MeasureGroup() As MeasureGroup
            Get
                Return mvarMeasureGroup
            End Get
        End Property
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.Measure
            End Get
        End Property

        ''' <summary>
        ''' Cube, Database, Dimension, Hierarchy and Server all delegate to Level, which in turn
        ''' reads Group.Level. A measure with no group or no level fails here rather than returning
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Cube() As Cube Implements IMeasure.Cube
            Get
                Return Me.Level.Cube
            End Get
        End Property

        Public ReadOnly Property Database As Database Implements IMeasure.Database
            Get
                Return Me.Level.Database
            End Get
        End Property

        Public ReadOnly Property Dimension() As Dimension Implements Cydalio.Connectors.Olap.IMeasure.Dimension
            Get
                Return Me.Level.Dimension
            End Get
        End Property

        ''' <summary>
        ''' A missing entry or a Nothing value counts as False. A stored value that CBool cannot
        ''' convert raises an exception instead of falling back to the default.
        ''' </summary>
        Public ReadOnly Property IsDefaultMember() As Boolean Implements IMeasure.IsDefaultMember
            Get
                Dim oProperty As OlapProperty = Me.OlapProperties.Item("IsDefaultMember")
                Dim fSuccess As Boolean = (oProperty IsNot Nothing AndAlso oProperty.Value IsNot Nothing)
                Dim oIsDefaultMeber As Boolean

                If fSuccess Then
                    oIsDefaultMeber = CBool(oProperty.Value)
                Else
                    oIsDefaultMeber = False
                End If

                Return oIsDefaultMeber
            End Get
        End Property

        ''' <summary>
        ''' DisplayFolder, Expression, FormatString, GroupName and SolveOrder all follow the same
        ''' rule: an absent entry or a Nothing value gives String.Empty, never Nothing.
        ''' </summary>
        Public ReadOnly Property DisplayFolder() As String Implements IMeasure.DisplayFolder
            Get
                Dim mvarReturnValue As String

                Dim oOlapProperty As OlapProperty = Me.OlapProperties.Item("DisplayFolder")

                Dim fSuccess As Boolean = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    mvarReturnValue = CType(oOlapProperty.Value, String)
                Else
                    mvarReturnValue = String.Empty
                End If

                Return mvarReturnValue
            End Get
        End Property

        Public ReadOnly Property Expression() As String Implements IMeasure.Expression
            Get
                Dim oOlapProperty As OlapProperty = Me.OlapProperties.Item("Expression")

                Dim fSuccess As Boolean = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    Return CType(oOlapProperty.Value, String)
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property FormatString() As String Implements IMeasure.FormatString
            Get
                Dim fSuccess As Boolean
                Dim mvarReturnValue As String

                Dim oOlapProperty As OlapProperty = Me.OlapProperties.Item("FormatString")

                fSuccess = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    mvarReturnValue = CType(oOlapProperty.Value, String)
                Else
                    mvarReturnValue = String.Empty
                End If

                Return mvarReturnValue
            End Get
        End Property

        Public ReadOnly Property GroupName() As String Implements IMeasure.GroupName
            Get
                Dim oOlapProperty As OlapProperty = Me.OlapProperties.Item("GroupName")

                Dim fSuccess As Boolean = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    Return CType(oOlapProperty.Value, String)
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property Hierarchy() As Hierarchy Implements IMeasure.Hierarchy
            Get
                Return Me.Level.Hierarchy
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other flags, visibility defaults to True, so a measure without an IsVisible
        ''' entry is treated as shown.
        ''' </summary>
        Public ReadOnly Property IsVisible() As Boolean Implements IMeasure.IsVisible
            Get
                Dim fSuccess As Boolean
                Dim mvarReturnValue As Boolean

                Dim oOlapProperty As OlapProperty = Me.OlapProperties.Item("IsVisible")

                fSuccess = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    mvarReturnValue = CType(oOlapProperty.Value, Boolean)
                Else
                    mvarReturnValue = True
                End If

                Return mvarReturnValue
            End Get
        End Property

        ''' <summary>
        ''' Level comes from the owning group, not from the measure's own properties.
        ''' </summary>
        Public ReadOnly Property Level() As Level Implements Cydalio.Connectors.Olap.IMeasure.Level
            Get
                Return Me.Group.Level
            End Get
        End Property

        ''' <summary>
        ''' Returns the same field as MeasureGroup. Group exists to satisfy the interface member.
        ''' </summary>
        Public ReadOnly Property [Group]() As MeasureGroup Implements Cydalio.Connectors.Olap.IMeasure.Group
            Get
                Return Me.mvarMeasureGroup
            End Get
        End Property

        ''' <summary>
        ''' A measure with no stored scope counts as a server measure. That means
        ''' WithMemberExpression returns an empty string for it.
        ''' </summary>
        Public ReadOnly Property Scope() As MeasureScopeEnum Implements IMeasure.Scope
            Get
                Dim fSuccess As Boolean
                Dim oOlapProperty As OlapProperty

                oOlapProperty = Me.OlapProperties.Item("Scope")

                fSuccess = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    Return CType(oOlapProperty.Value, MeasureScopeEnum)
                Else
                    Return MeasureScopeEnum.Server
                End If
            End Get
        End Property

        Public ReadOnly Property Server() As Server Implements IMeasure.Server
            Get
                Return Me.Level.Server
            End Get
        End Property

        ''' <summary>
        ''' SolveOrder is kept as text and inserted verbatim into SOLVE_ORDER, so it is not checked
        ''' to be numeric.
        ''' </summary>
        Public ReadOnly Property SolveOrder() As String Implements IMeasure.SolveOrder
            Get
                Dim fSuccess As Boolean
                Dim oOlapProperty As OlapProperty
                Dim mvarReturnValue As String

                oOlapProperty = Me.OlapProperties.Item("SolveOrder")

                fSuccess = (oOlapProperty IsNot Nothing AndAlso oOlapProperty.Value IsNot Nothing)
                If fSuccess Then
                    mvarReturnValue = CType(oOlapProperty.Value, String)
                Else
                    mvarReturnValue = String.Empty
                End If

                Return mvarReturnValue
            End Get
        End Property

        ''' <summary>
        ''' Builds the pipe-delimited definition only for a user-defined measure with an expression;
        ''' for any other measure it returns an empty string. Example: name [Measures].[M],
        ''' expression a-b, format 0.00 and solve order 5 give
        ''' MEMBER|[Measures].[M]|AS|'a-b'||,FORMAT_STRING = '0.00'|,SOLVE_ORDER = 5|.
        ''' </summary>
        Public ReadOnly Property WithMemberExpression() As String Implements IMeasure.WithMemberExpression
            Get
                Dim fSuccess As Boolean
                Dim mStrWithMember As String
                Dim mStrFormatString As String
                Dim mvarReturnValue As String

                mStrWithMember = String.Empty

                ' Both conditions are needed, because an empty definition is what the extraction
                ' methods use to skip a measure.
                fSuccess = (Me.Scope = MeasureScopeEnum.UserDefined AndAlso Me.Expression <> "")
                If fSuccess Then
                    mStrWithMember = mStrWithMember & "MEMBER|"
                    mStrWithMember = mStrWithMember & Me.UniqueName & "|"
                    mStrWithMember = mStrWithMember & "AS|"
                    mStrWithMember = mStrWithMember & "'" & Me.Expression & "'|"
                    ' The extra pipe ends the AS part. Each optional clause that follows starts
                    ' with its own comma.
                    mStrWithMember = mStrWithMember & "|"

                    ' Expression, FormatString and SolveOrder are read again from the property bag
                    ' each time they are used here.
                    fSuccess = Not String.IsNullOrEmpty(Me.FormatString)
                    If fSuccess Then
                        mStrWithMember = mStrWithMember & ","
                        mStrFormatString = Me.FormatString.Trim
                        ' The test uses the trimmed format, but the untrimmed FormatString is what
                        ' gets written. A format starting with "(" is inserted without quotes,
                        ' while any other format is wrapped in single quotes.
                        fSuccess = mStrFormatString.StartsWith("(")
                        If fSuccess Then
                            mStrWithMember = mStrWithMember & "FORMAT_STRING = " & Me.FormatString & "|"
                        Else
                            mStrWithMember = mStrWithMember & "FORMAT_STRING = '" & Me.FormatString & "'|"
                        End If
                    End If

                    ' An empty solve order leaves out the SOLVE_ORDER clause entirely.
                    fSuccess = Not (Me.SolveOrder = "")
                    If fSuccess Then
                        mStrWithMember = mStrWithMember & ","
                        mStrWithMember = mStrWithMember & "SOLVE_ORDER = " & Me.SolveOrder & "|"
                    End If
                End If

                mvarReturnValue = mStrWithMember

                Return mvarReturnValue
            End Get
        End Property

#End Region 'Properties

#Region " Methods "
        ''' <summary>
        ''' Returns the MEMBER definitions of the other measures that this measure's definition
        ''' mentions, joined with "|". It looks only one step deep: measures mentioned by those
        ''' measures are not followed. Any exception makes the whole result empty.
        ''' </summary>
        Public Function ExtractRelatedWithExpression() As String
            Dim mvarReturnValue As String = ""
            Dim i As Integer

            Dim oMeasure As Measure

            Try
                ' The list is seeded with Me, so the loops below start from this measure's name
                ' and definition only.
                mvarInternalMeasures = New Measures
                mvarInternalMeasures.Add(Me)

                Dim oStrings As New CVStrings

                If mvarInternalMeasures.Count > 0 Then
                    'Format for the queries
                    For Each oMeasure In mvarInternalMeasures
                        ' Me's own name goes into the list too, so ExtractWithMeasures may add Me
                        ' back. It is filtered out again at the final loop.
                        oStrings.Add(oMeasure.UniqueName)
                    Next

                    'Only Additional measures to add to the With clause will be added
                    For Each oMeasure In mvarInternalMeasures
                        ' Appends the names of other measures, in the same level's user groups,
                        ' whose names appear in Me's definition.
                        Me.ExtractAdditionMeasures(oStrings, oMeasure)
                    Next

                    If oStrings.Count > 0 Then
                        ' Cleared so that only measures found by name lookup, each with a
                        ' non-empty definition, remain for output.
                        mvarInternalMeasures.Clear()
                        'Just its related measures and groups will be added

                        For i = 0 To oStrings.Count - 1
                            ' A name found in several groups was added once per group, so its
                            ' matching measures can be added more than once.
                            Me.ExtractWithMeasures(oStrings(i))
                        Next
                    End If
                End If
                oStrings.Clear()

                ' Each definition is followed by "|", so a non-empty result always ends with a
                ' pipe.
                If mvarInternalMeasures.Count > 0 Then
                    For Each oMeasure In mvarInternalMeasures
                        ' Me is left out by a case-insensitive comparison of unique names,
                        ' although the lookups before this compared names case-sensitively.
                        If oMeasure.WithMemberExpression <> "" AndAlso Not oMeasure.UniqueName.ToUpper.Equals(Me.UniqueName.ToUpper) Then
                            mvarReturnValue = mvarReturnValue & oMeasure.WithMemberExpression & "|"
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any failure in the steps above discards the partial result and returns an empty
                ' string.
                mvarReturnValue = ""
            End Try

            ExtractRelatedWithExpression = mvarReturnValue
        End Function


        ''' <summary>
        ''' Scans the user measure groups of the given measure's level for measures other than
        ''' itself whose unique name appears, case-insensitively, in its MEMBER definition.
        ''' Exceptions are swallowed, which keeps any names already added.
        ''' </summary>
        Private Sub ExtractAdditionMeasures(ByRef MyStrings As CVStrings, ByRef MyMeasure As Measure)
            Try
                ' MyStrings is ByRef, so a list created here replaces the caller's Nothing.
                If MyStrings Is Nothing Then MyStrings = New CVStrings
                ' Returns early when there is no level or no user measure groups to search.
                If MyMeasure.Level Is Nothing OrElse CType(MyMeasure.Level, Level).UserMeasureGroups(False) Is Nothing OrElse CType(MyMeasure.Level, Level).UserMeasureGroups(False).Count <= 0 Then Exit Sub

                Dim mvarMeasureGroup As MeasureGroup
                Dim oMeasure As Measure

                For Each mvarMeasureGroup In CType(MyMeasure.Level, Level).UserMeasureGroups(False)
                    If mvarMeasureGroup.Measures(False).Count > 0 Then
                        For Each oMeasure In mvarMeasureGroup.Measures(False)
                            ' The self check is case-sensitive, but the containment test below
                            ' ignores case.
                            If Not oMeasure.UniqueName.Equals(MyMeasure.UniqueName) Then
                                ' A plain substring test, so a name counts as related wherever it
                                ' occurs in the definition text, including inside quoted format
                                ' text.
                                If MyMeasure.WithMemberExpression.ToUpper.Contains(oMeasure.UniqueName.ToUpper) Then
                                    MyStrings.Add(oMeasure.UniqueName)
                                End If
                            End If
                        Next
                    End If
                Next

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Adds to the scratch list every measure in Me's level's user groups whose unique name
        ''' equals the given one exactly (case-sensitive) and which has a definition. Errors are
        ''' swallowed, leaving whatever was already added.
        ''' </summary>
        Private Sub ExtractWithMeasures(ByRef MyUniqueName As String)
            Try
                If Me.Level Is Nothing Then Exit Sub

                Dim mvarLevel As Level = CType(Me.Level, Level)
                If mvarLevel.UserMeasureGroups(False) Is Nothing OrElse mvarLevel.UserMeasureGroups(False).Count <= 0 Then Exit Sub

                Dim mvarMeasureGroup As MeasureGroup
                Dim oMeasure As Measure

                For Each mvarMeasureGroup In mvarLevel.UserMeasureGroups(False)
                    If mvarMeasureGroup.Measures(False).Count > 0 Then
                        For Each oMeasure In mvarMeasureGroup.Measures(False)
                            ' Measures without a definition are skipped here, so server measures
                            ' never reach the output loop.
                            If oMeasure.UniqueName.Equals(MyUniqueName) AndAlso oMeasure.WithMemberExpression <> "" Then
                                Me.mvarInternalMeasures.Add(oMeasure)
                            End If
                        Next
                    End If
                Next

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Builds an HTML tooltip with the caption as the title, a rule, the unique name and, when
        ''' there is one, the expression. The result is stored as ShortTooltip.
        ''' </summary>
        Public Overrides Sub SetToolTip()
            Dim fSuccess As Boolean
            Dim oToolTip As String
            Dim mStrFields As String
            Dim mStrExpression As String

            ' An existing tooltip is kept, so the HTML is built only on the first call.
            fSuccess = String.IsNullOrEmpty(Me.ShortTooltip)
            If Not fSuccess Then Exit Sub

            oToolTip = String.Empty

            oToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
            oToolTip = Replace(oToolTip, "@Title", Me.Caption)
            ' The parm-wrapped rule separates the title table from the field tables, and the same
            ' rule is reused before the expression.
            oToolTip = oToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            mStrFields = String.Empty

            oToolTip = oToolTip & "<table>"
            mStrFields = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            mStrFields = Replace(mStrFields, "@PropertyName", "Unique Name")
            mStrFields = Replace(mStrFields, "@PropertyValue", Me.UniqueName)
            oToolTip = oToolTip & mStrFields
            oToolTip = oToolTip & "</table>"

            fSuccess = Not String.IsNullOrEmpty(Me.Expression)
            If fSuccess Then
                oToolTip = oToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                oToolTip = oToolTip & "<table>"

                mStrFields = "<tr><td><parm>Expression</parm></td></tr>"
                oToolTip = oToolTip & mStrFields

                mStrExpression = CommonRoutines.OptimizeMdxCommand(Me.Expression)
                ' The CrLf pair is replaced first, so that a Windows line break becomes a single
                ' <br/> instead of two.
                mStrExpression = Replace(mStrExpression, vbCrLf, "<br/>")
                mStrExpression = Replace(mStrExpression, vbCr, "<br/>")
                mStrExpression = Replace(mStrExpression, vbLf, "<br/>")
                ' A break is added after every comma so that long expressions wrap onto several
                ' lines in the tooltip.
                mStrExpression = Replace(mStrExpression, ",", ",<br/>")

                mStrFields = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"

                ' The 500-character limit counts the inserted "<br/>" tags, so an expression with
                ' many commas shows fewer of its own characters. A longer text is cut to at most
                ' 500, without splitting a "<br/>", and ends with "...".
                fSuccess = (mStrExpression.Length > 500)
                If Not fSuccess Then
                    mStrFields = Replace(mStrFields, "@Expression", mStrExpression)
                Else
                    '--- Add 500 characters due to OLAP browsers may not display more than that the full expression and causing unwanted blank
                    mStrFields = Replace(mStrFields, "@Expression", mStrExpression.CutBeforeTag(500) & "...")
                End If

                oToolTip = oToolTip & mStrFields
                oToolTip = oToolTip & "</table>"
            End If

            ' Storing the HTML under ShortTooltip is what makes the early exit at the top skip
            ' later rebuilds.
            Me.SetProperty("ShortTooltip", GetType(System.String), oToolTip)
        End Sub

#End Region 'Methods

    End Class

End Namespace
