' Represents a calculated member attached to a parent Member or Level. Its definition (expression,
' second expression, format string, solve order, visibility) is kept in the inherited
' OlapProperties bag, while its kind is held in a plain field. Cube, Database, Dimension,
' Hierarchy, Level and Server are all read through the parent, after branching on the parent's
' exact runtime type. WithMemberExpression combines the stored expression, the type and values
' passed by the caller into an MDX "MEMBER ... AS" clause. Clone, GetMeasure and SetToolTip reuse
' the same stored properties, so a parent and an Expression must be set before most members return
' anything but empty values.
#Region " Imports "

#Region " Cydalio Imports "
Imports Cydalio.Common.Constants.CommonRoutines
Imports Cydalio.Common
Imports Cydalio.Olap.Data
#End Region

#End Region

Namespace Connectors.Olap

    Partial Public Class CalculatedMember
        Inherits BaseObject
        Implements ICalculatedMember

#Region " Constructor "

        ''' <summary>
        ''' Holds either a Member or a Level, typed as Object. Every navigation property compares
        ''' its exact runtime type with GetType(Member) or GetType(Level), so a subclass of either,
        ''' or any other object assigned through ParentMember, falls into the Case Else branches and
        ''' yields Nothing or an empty string.
        ''' </summary>
        Private mvarParent As Object
        ''' <summary>
        ''' Unlike the other definition values, the type is not stored in OlapProperties, so
        ''' anything that copies only the property bag (GetMeasure, for example) does not carry it.
        ''' </summary>
        Private mvarType As CalculatedMemberType

        ''' <summary>
        ''' Only the parent is set here. Type keeps the enum's default value, and the
        ''' property-backed values read as empty (Visible reads as True) until assigned.
        ''' </summary>
        Public Sub New(ByVal MyParentMember As Member)
            mvarParent = MyParentMember
        End Sub

        ''' <summary>
        ''' Same as the Member constructor, but the parent is a Level. Level then returns this
        ''' object itself rather than walking up from a member.
        ''' </summary>
        Public Sub New(ByVal MyParentMember As Level)
            mvarParent = MyParentMember
        End Sub

        ''' <summary>
        ''' Builds the copy through the public setters, so each value lands in the new object's own
        ''' OlapProperties. The name and unique name are not assigned here, so the copy carries
        ''' whatever BaseObject gives a new instance.
        ''' </summary>
        Public Function Clone(ByRef MyParentMember As Member) As CalculatedMember
            Dim MyCalculatedMember As CalculatedMember
            Dim MyNewCalculatedMember As CalculatedMember
            ' The copy is attached to the given parent. Type, Expression, Expression2, FormatString,
            ' SolveOrder and Visible are copied.
            MyNewCalculatedMember = New CalculatedMember(MyParentMember)
            MyNewCalculatedMember.Type = Me.Type
            MyNewCalculatedMember.Expression2 = Me.Expression2
            MyNewCalculatedMember.Expression = Me.Expression
            MyNewCalculatedMember.FormatString = Me.FormatString
            MyNewCalculatedMember.SolveOrder = Me.SolveOrder
            MyNewCalculatedMember.Visible = Me.Visible
            MyCalculatedMember = MyNewCalculatedMember
            Return MyCalculatedMember
        End Function

        ''' <summary>
        ''' Performs the same copy as the Member overload. Because the new parent is a Level, the
        ''' copy's navigation properties resolve through that level.
        ''' </summary>
        Public Function Clone(ByRef MyParentMember As Level) As CalculatedMember
            Dim MyCalculatedMember As CalculatedMember
            Dim MyNewCalculatedMember As CalculatedMember
            MyNewCalculatedMember = New CalculatedMember(MyParentMember)
            MyNewCalculatedMember.Type = Me.Type
            MyNewCalculatedMember.Expression2 = Me.Expression2
            MyNewCalculatedMember.Expression = Me.Expression
            MyNewCalculatedMember.FormatString = Me.FormatString
            MyNewCalculatedMember.SolveOrder = Me.SolveOrder
            MyNewCalculatedMember.Visible = Me.Visible
            MyCalculatedMember = MyNewCalculatedMember
            Return MyCalculatedMember
        End Function

#End Region

#Region " Properties "

#Region " ObjectType "

        ''' <summary>
        ''' Returns the object type of the class
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>
        ''' The object type is a constant value which is used for describing the
        ''' Class type
        ''' </remarks>
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                ' This constant identifies the object as a local calculated member to code that
                ' switches on ObjectType.
                Return ObjectTypeEnum.LocalCalculatedMember
            End Get
        End Property

#End Region

        ''' <summary>
        ''' The setter only stores the value. It takes effect the next time WithMemberExpression is
        ''' read, where it selects which MDX template wraps Expression.
        ''' </summary>
        Public Property Type() As CalculatedMemberType Implements ICalculatedMember.Type
            Get
                Return mvarType
            End Get
            Set(ByVal MyValue As CalculatedMemberType)
                mvarType = MyValue
            End Set
        End Property

        ''' <summary>
        ''' Retrieves the Cube that the calculated member is attached to. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A reference to a Cube object</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Cube() As Cube Implements ICalculatedMember.Cube
            Get
                Dim MyCube As Cube
                ' A missing parent short-circuits before GetType is called on it. Without this
                ' check, mvarParent.GetType would throw on Nothing.
                If mvarParent Is Nothing Then Return Nothing
                Select Case True
                    ' Select Case True runs the first branch whose condition evaluates to True.
                    ' "Is" compares Type objects, so only an exact Member or Level matches.
                    Case mvarParent.GetType Is GetType(Member)
                        MyCube = CType(CType(mvarParent, Member).Cube, Cube)
                    Case mvarParent.GetType Is GetType(Level)
                        MyCube = CType(CType(mvarParent, Level).Cube, Cube)
                    Case Else
                        Return Nothing
                End Select
                Return MyCube
            End Get
        End Property

        ''' <summary>
        ''' Retrieves the Database that the calculated member is attached to. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A reference to a Database object</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Database() As Database Implements ICalculatedMember.Database
            Get
                Dim MyDatabase As Database
                If mvarParent Is Nothing Then Return Nothing
                Select Case True
                    Case mvarParent.GetType Is GetType(Member)
                        MyDatabase = CType(CType(mvarParent, Member).Database, Database)
                    Case mvarParent.GetType Is GetType(Level)
                        MyDatabase = CType(CType(mvarParent, Level).Database, Database)
                    Case Else
                        Return Nothing
                End Select
                Return MyDatabase
            End Get
        End Property

        ''' <summary>
        ''' Retrieves the Dimension that the calculated member is attached to. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A reference to a Dimension object</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Dimension() As Dimension Implements ICalculatedMember.Dimension
            Get
                Dim MyDimension As Dimension
                If mvarParent Is Nothing Then Return Nothing
                Select Case True
                    Case mvarParent.GetType Is GetType(Member)
                        ' For both parent kinds, the dimension is reached through the parent's
                        ' hierarchy, so the parent must already have its Hierarchy set.
                        MyDimension = CType(CType(mvarParent, Member).Hierarchy.Dimension, Dimension)
                    Case mvarParent.GetType Is GetType(Level)
                        MyDimension = CType(CType(mvarParent, Level).Hierarchy.Dimension, Dimension)
                    Case Else
                        Return Nothing
                End Select
                Return MyDimension
            End Get
        End Property

        ''' <summary>
        ''' Retrieves / sets the Visible property of the calculated member if there
        ''' is a calculated member created.
        ''' </summary>
        ''' <value></value>
        ''' <returns>a boolean value containing the visible status of a calculated
        ''' member</returns>
        ''' <remarks></remarks>
        Public Property Visible() As Boolean Implements ICalculatedMember.Visible
            Get
                Dim MyProperty As OlapProperty
                Dim MyValue As Boolean
                ' If the lookup yields Nothing or holds no value, the getter falls through to the
                ' default below. A stored value is converted with CBool, so a value that cannot be
                ' converted to Boolean throws here.
                MyProperty = Me.OlapProperties("Visible")
                If MyProperty IsNot Nothing AndAlso MyProperty.Value IsNot Nothing Then
                    MyValue = CBool(MyProperty.Value)
                Else
                    ' When nothing has been stored, the member counts as visible. Clone therefore
                    ' copies True even when Visible was never set.
                    Return True
                End If
                Return MyValue
            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("Visible", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Retrieves / sets the Expression property of the calculated member.
        ''' </summary>
        ''' <value></value>
        ''' <returns>a string value containing the expression of the
        ''' calculation member</returns>
        ''' <remarks></remarks>
        Public Property Expression() As String Implements ICalculatedMember.Expression
            Get
                Dim MyProperty As OlapProperty
                Dim MyValue As String
                ' A missing or null entry reads as String.Empty. WithMemberExpression and
                ' SetToolTip both treat that as "no expression" and produce nothing for it.
                MyProperty = Me.OlapProperties("Expression")
                If MyProperty IsNot Nothing AndAlso MyProperty.Value IsNot Nothing Then
                    MyValue = CStr(MyProperty.Value)
                Else
                    Return String.Empty
                End If
                Return MyValue
            End Get
            Set(ByVal value As String)
                Me.SetProperty("Expression", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Retrieves / sets the Expression2 property of the calculated member.
        ''' </summary>
        ''' <value></value>
        ''' <returns>a string value containing the Expression2 of the
        ''' calculation member</returns>
        ''' <remarks></remarks>
        Public Property Expression2() As String Implements ICalculatedMember.Expression2
            Get
                Dim MyProperty As OlapProperty
                Dim MyValue As String
                ' Expression2 is read and written like Expression and is copied by Clone.
                ' WithMemberExpression and GetMeasure do not use it.
                MyProperty = Me.OlapProperties("Expression2")
                If MyProperty IsNot Nothing AndAlso MyProperty.Value IsNot Nothing Then
                    MyValue = CStr(MyProperty.Value)
                Else
                    Return String.Empty
                End If
                Return MyValue
            End Get
            Set(ByVal value As String)
                Me.SetProperty("Expression2", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Retrieves / sets the FormatString property of the calculated member.
        ''' </summary>
        ''' <value></value>
        ''' <returns>a string value containing the format string of the
        ''' calculation member</returns>
        ''' <remarks></remarks>
        Public Property FormatString() As String Implements ICalculatedMember.FormatString
            Get
                Dim MyProperty As OlapProperty
                Dim MyValue As String
                ' An empty result here makes WithMemberExpression leave out the FORMAT_STRING
                ' clause completely.
                MyProperty = Me.OlapProperties("FormatString")
                If MyProperty IsNot Nothing AndAlso MyProperty.Value IsNot Nothing Then
                    MyValue = CStr(MyProperty.Value)
                Else
                    Return String.Empty
                End If
                Return MyValue
            End Get
            Set(ByVal value As String)
                Me.SetProperty("FormatString", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Retrieves / sets the SolveOrder of the calculated member
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the solve order value for the calculated 
        ''' member</returns>
        ''' <remarks></remarks>
        Public Property SolveOrder() As String Implements ICalculatedMember.SolveOrder
            Get
                Dim MyProperty As OlapProperty
                Dim MyValue As String
                ' The solve order is kept as text and inserted verbatim after "SOLVE_ORDER =". For
                ' example, "10" produces SOLVE_ORDER = 10, and any non-numeric text is passed
                ' through unchanged.
                MyProperty = Me.OlapProperties("SolveOrder")
                If MyProperty IsNot Nothing AndAlso MyProperty.Value IsNot Nothing Then
                    MyValue = CStr(MyProperty.Value)
                Else
                    Return String.Empty
                End If
                Return MyValue
            End Get
            Set(ByVal value As String)
                Me.SetProperty("SolveOrder", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Retrieves the Hierarchy that the calculated member is attached to. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A reference to a Hierarchy object</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Hierarchy() As Hierarchy Implements ICalculatedMember.Hierarchy
            Get
                Dim MyHierarchy As Hierarchy
                If mvarParent Is Nothing Then Return Nothing
                Select Case True
                    Case mvarParent.GetType Is GetType(Member)
                        MyHierarchy = CType(CType(mvarParent, Member).Hierarchy, Hierarchy)
                    Case mvarParent.GetType Is GetType(Level)
                        MyHierarchy = CType(CType(mvarParent, Level).Hierarchy, Hierarchy)
                    Case Else
                        Return Nothing
                End Select
                Return MyHierarchy
            End Get
        End Property

        ''' <summary>
        ''' Retrieves the Level that the calculated member is attached to. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A reference to a Level object</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Level() As Level Implements ICalculatedMember.Level
            Get
                Dim MyLevel As Level
                If mvarParent Is Nothing Then Return Nothing
                Select Case True
                    ' A member parent supplies its own Level. A level parent is returned as the
                    ' level itself.
                    Case mvarParent.GetType Is GetType(Member)
                        MyLevel = CType(CType(mvarParent, Member).Level, Level)
                    Case mvarParent.GetType Is GetType(Level)
                        MyLevel = CType(mvarParent, Level)
                    Case Else
                        Return Nothing
                End Select
                Return MyLevel
            End Get
        End Property

        Public ReadOnly Property ParentUniqueName() As String Implements ICalculatedMember.ParentUniqueName
            Get
                ' A missing or unrecognised parent yields an empty string rather than Nothing, so
                ' callers can concatenate the result directly.
                If mvarParent Is Nothing Then Return String.Empty
                Select Case True
                    Case mvarParent.GetType Is GetType(Member)
                        Return CType(mvarParent, Member).UniqueName
                    Case mvarParent.GetType Is GetType(Level)
                        Return CType(mvarParent, Level).UniqueName
                    Case Else
                        Return String.Empty
                End Select
            End Get
        End Property

        Public ReadOnly Property ParentCaption() As String Implements ICalculatedMember.ParentCaption
            Get
                If mvarParent Is Nothing Then Return String.Empty
                Select Case True
                    Case mvarParent.GetType Is GetType(Member)
                        Return CType(mvarParent, Member).Caption
                    Case mvarParent.GetType Is GetType(Level)
                        Return CType(mvarParent, Level).Caption
                    Case Else
                        Return String.Empty
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The setter accepts any object without checking it. Only a Member or a Level makes the
        ''' navigation properties return values; anything else makes them return Nothing or
        ''' String.Empty.
        ''' </summary>
        Public Property ParentMember() As Object Implements ICalculatedMember.ParentMember
            Get
                Return mvarParent
            End Get
            Set(ByVal value As Object)
                mvarParent = value
            End Set
        End Property

        ''' <summary>
        ''' Retrieves the Server that the calculated member is attached to. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A reference to a Server object</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Server() As Server Implements ICalculatedMember.Server
            Get
                Dim MyServer As Server
                If mvarParent Is Nothing Then Return Nothing
                Select Case True
                    Case mvarParent.GetType Is GetType(Member)
                        ' The server is reached through the parent's Database, cast to Database,
                        ' so the parent must have a Database for this branch to succeed.
                        MyServer = CType(CType(mvarParent, Member).Database, Database).Server
                    Case mvarParent.GetType Is GetType(Level)
                        MyServer = CType(CType(mvarParent, Level).Database, Database).Server
                    Case Else
                        Return Nothing
                End Select
                Return MyServer
            End Get
        End Property

        ''' <summary>
        ''' Returns the calculated member specification. ReadOnly.
        ''' </summary>
        ''' <value></value>
        ''' <param name="MyRefHierarchy">Optional. The hierarchy the calculation refers to.</param>
        ''' <param name="MySetName">Optional. A string containing the set specification usually a
        ''' SELECT MDX statement</param>
        ''' <param name="MyTuple">Optional. A string containing an MDX tuple specification.</param>
        ''' <param name="MyPivotAxisIndex">Optional. PivotAxisIndex used to tell on which axis
        ''' the parent member is looked up.</param>
        ''' <returns>A string containing the calculated member specification</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property WithMemberExpression( _
                Optional ByVal MyRefHierarchy As Hierarchy = Nothing, _
                Optional ByVal MySetName As String = "", _
                Optional ByVal MyTuple As String = "", _
                Optional ByVal MyPivotAxisIndex As PivotAxisIndex = PivotAxisIndex.AxisIndexUndefined) _
            As String Implements ICalculatedMember.WithMemberExpression
            Get
                Dim CalculatedMemberExpression As String = String.Empty
                Dim InternalWithMemberExpression As String = String.Empty
                Dim TrimmedFormatString As String

                ' Both guards apply to every type, including Custom, so a member with no parent or
                ' no Expression always yields an empty string.
                If Me.ParentMember Is Nothing Then Return CalculatedMemberExpression
                If String.IsNullOrEmpty(Me.Expression) Then Return CalculatedMemberExpression

                ' Each branch fills InternalWithMemberExpression with the body of the calculation.
                ' Its "_|" tokens are placeholders that Replace swaps for caller values. A type
                ' not listed here leaves the body empty before the common wrapping step.
                Select Case Me.Type
                    Case CalculatedMemberType.Custom
                        InternalWithMemberExpression = Me.Expression
                        ' InStr is 1-based and CompareMethod.Text ignores case, so "member
                        ' [Measures].[X] AS ..." matches and is returned unchanged, without the
                        ' FORMAT_STRING or SOLVE_ORDER additions. Leading spaces would stop the
                        ' match, and the text would then be wrapped like any other body.
                        If InStr(InternalWithMemberExpression, "MEMBER", CompareMethod.Text) = 1 Then
                            Return InternalWithMemberExpression
                        End If

                    Case CalculatedMemberType.Percent
                        ' The percentage is measured against the other axis. It takes the last
                        ' member of the first tuple on the opposite axis, moves to the current
                        ' member of that member's dimension, then to its parent, and divides by
                        ' the measure there. For example, 30 under a parent of 120 gives 0.25, and
                        ' a parent value of 0 gives NULL.
                        Select Case MyPivotAxisIndex
                            Case PivotAxisIndex.AxisIndex0
                                InternalWithMemberExpression &= "IIF((MEASURE_|,Axis(1).Item(0).Item(Axis(1).Item(0).Count-1).Dimension.CurrentMember.Parent)=0,NULL,|"
                                InternalWithMemberExpression &= "MEASURE_|/(MEASURE_|,Axis(1).Item(0).Item(Axis(1).Item(0).Count-1).Dimension.CurrentMember.Parent))|"
                                InternalWithMemberExpression = Replace(InternalWithMemberExpression, "MEASURE_|", Me.Expression)
                            Case PivotAxisIndex.AxisIndex1
                                InternalWithMemberExpression &= "IIF((MEASURE_|,Axis(0).Item(0).Item(Axis(0).Item(0).Count-1).Dimension.CurrentMember.Parent)=0,NULL,|"
                                InternalWithMemberExpression &= "MEASURE_|/(MEASURE_|,Axis(0).Item(0).Item(Axis(0).Item(0).Count-1).Dimension.CurrentMember.Parent))|"
                                InternalWithMemberExpression = Replace(InternalWithMemberExpression, "MEASURE_|", Me.Expression)
                            Case Else
                                ' If no axis is given, the Percent type cannot pick a reference
                                ' axis, so the raw Expression becomes the body.
                                InternalWithMemberExpression = Me.Expression
                        End Select

                    Case CalculatedMemberType.Delta
                        ' Delta, Growth and Index all look up members by position in the named set
                        ' along MyRefHierarchy, so each returns an empty string when either the
                        ' hierarchy or the set name is missing.
                        If MyRefHierarchy Is Nothing Then Return String.Empty
                        If String.IsNullOrEmpty(MySetName) Then Return String.Empty
                        ' Rank is 1-based and Item is 0-based, so Rank-1 is the current member's
                        ' own position and Rank-2 is the one before it. For the third member, Rank
                        ' is 3, so Item(2) is the current member and Item(1) is the previous one.
                        ' With 200 before and 250 now, the delta is 50, and it is NULL when the
                        ' earlier value is 0.
                        InternalWithMemberExpression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
                        InternalWithMemberExpression &= "(SET_|.Item(Rank ((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)|"
                        InternalWithMemberExpression &= "-|"
                        InternalWithMemberExpression &= "(SET_|.Item(Rank ((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)|"
                        InternalWithMemberExpression &= ")|"
                        ' Replacements run in the order set, hierarchy unique name, then measure
                        ' expression. Each placeholder occurs several times, and Replace
                        ' substitutes every occurrence.
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "SET_|", MySetName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "DIMENSION_|", MyRefHierarchy.UniqueName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "MEASURE_|", Me.Expression)

                    Case CalculatedMemberType.Growth
                        If MyRefHierarchy Is Nothing Then Return String.Empty
                        If String.IsNullOrEmpty(MySetName) Then Return String.Empty
                        ' Growth uses the same positions as Delta but computes current/previous
                        ' minus 1. For example, 250 after 200 gives 0.25, and it is NULL when the
                        ' previous value is 0.
                        InternalWithMemberExpression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
                        InternalWithMemberExpression &= "(((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)/|"
                        InternalWithMemberExpression &= "(SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)-1)))|"
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "SET_|", MySetName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "DIMENSION_|", MyRefHierarchy.UniqueName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "MEASURE_|", Me.Expression)

                    Case CalculatedMemberType.Index
                        If MyRefHierarchy Is Nothing Then Return String.Empty
                        If String.IsNullOrEmpty(MySetName) Then Return String.Empty
                        ' Index is the plain ratio current/previous with no subtraction, so 250
                        ' after 200 gives 1.25. A previous value of 0 again gives NULL.
                        InternalWithMemberExpression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
                        InternalWithMemberExpression &= "(((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)/|"
                        InternalWithMemberExpression &= "(SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|))))|"
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "SET_|", MySetName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "DIMENSION_|", MyRefHierarchy.UniqueName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "MEASURE_|", Me.Expression)

                    Case CalculatedMemberType.PercentOfTotal
                        ' Neither the set name nor the tuple is checked here, so empty arguments
                        ' are substituted as empty text. The share is the tuple divided by the
                        ' measure summed over the set. For example, 40 out of a sum of 160 gives
                        ' 0.25, and it is NULL when the sum or the tuple is 0.
                        InternalWithMemberExpression &= "IIF(SUM(SET_|,MEASURE_|)<>0,IIF(TUPLE_| = 0,NULL,TUPLE_| / SUM(SET_|,MEASURE_|)),NULL)"
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "SET_|", MySetName)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "MEASURE_|", Me.Expression)
                        InternalWithMemberExpression = Replace(InternalWithMemberExpression, "TUPLE_|", MyTuple)
                End Select

                ' Wraps the body as MEMBER, the unique name, AS, then the body between single
                ' quotes, with "|" kept exactly as written in each literal. For example, a Custom
                ' body of [Measures].[Sales]-[Measures].[Cost] is placed between "'|" and "|'|".
                CalculatedMemberExpression &= "MEMBER|"
                CalculatedMemberExpression &= Me.UniqueName
                CalculatedMemberExpression &= "AS|"
                CalculatedMemberExpression &= "'|" & InternalWithMemberExpression & "|'|"

                ' Each optional clause is preceded by a comma, so it follows the quoted body in
                ' the same MEMBER definition.
                If Not String.IsNullOrEmpty(Me.FormatString) Then
                    CalculatedMemberExpression &= ","
                    TrimmedFormatString = Me.FormatString.Trim
                    ' The test uses the trimmed text, but the untrimmed FormatString is inserted.
                    ' A value starting with "(" is inserted as an unquoted expression. Anything
                    ' else, such as #,##0.00, becomes FORMAT_STRING = '#,##0.00'.
                    If TrimmedFormatString.StartsWith("(") Then
                        CalculatedMemberExpression &= "FORMAT_STRING = " & Me.FormatString & "|"
                    Else
                        CalculatedMemberExpression &= "FORMAT_STRING = '" & Me.FormatString & "'|"
                    End If
                End If

                ' Empty solve order text leaves the clause out entirely, so no SOLVE_ORDER appears
                ' in the result.
                If Not String.IsNullOrEmpty(Me.SolveOrder) Then
                    CalculatedMemberExpression &= ","
                    CalculatedMemberExpression &= "SOLVE_ORDER = " & Me.SolveOrder & "|"
                End If

                Return CalculatedMemberExpression
            End Get
        End Property

#Region " ParserObject "

        ''' <summary>
        ''' Returns a Reference to a LocalParserObject object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ParserObject() As Cydalio.OlapParser.ParserObject _
            Implements ICalculatedMember.ParserObject
            Get
                ' Each read creates a new ParserObject wrapping this instance. Nothing is cached,
                ' so two reads return different objects.
                Return New Cydalio.OlapParser.ParserObject(Me)
            End Get
        End Property

#End Region

#End Region

#Region " Methods "

        ''' <summary>
        ''' Transform a calcualted object to be registered as a Measure
        ''' </summary>
        ''' <param name="MyMeasureGroup"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMeasure(ByVal MyMeasureGroup As MeasureGroup) As Measure
            Dim MyMeasure As Measure
            Dim MyNewMeasure As Measure
            ' The measure is created in the given group with user-defined scope. Only the values
            ' copied below carry over; Type, Visible and Expression2 do not.
            MyNewMeasure = New Measure(MyMeasureGroup, MeasureScopeEnum.UserDefined)
            ' Both Name and Caption take this member's Name, so any separate caption on the
            ' calculated member is not carried over.
            MyNewMeasure.Name = Me.Name
            MyNewMeasure.Caption = Me.Name
            MyNewMeasure.UniqueName = Me.UniqueName
            ' The values are written straight into the measure's property bag under the same keys
            ' this class reads from. GroupName records the owning group's name alongside them.
            MyNewMeasure.OlapProperties.SetProperty("Expression", GetType(String), Me.Expression)
            MyNewMeasure.OlapProperties.SetProperty("GroupName", GetType(String), MyMeasureGroup.Name)
            MyNewMeasure.OlapProperties.SetProperty("FormatString", GetType(String), Me.FormatString)
            MyNewMeasure.OlapProperties.SetProperty("SolveOrder", GetType(String), Me.SolveOrder)
            MyMeasure = MyNewMeasure
            Return MyMeasure
        End Function

        ''' <summary>
        ''' Set the calculated member ToolTip
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub SetToolTip()
            Dim RawStructureToReturn As String
            Dim StructureToReturn As String
            Dim ExpressionText As String
            ' The tooltip is built only while ShortTooltip is empty. Once stored, it is kept, so
            ' later changes to Expression or UniqueName show up only if ShortTooltip is cleared
            ' first.
            If String.IsNullOrEmpty(Me.ShortTooltip) Then
                StructureToReturn = String.Empty
                ' The header table places the caption in bold. The grey rule that follows
                ' separates it from the unique-name row.
                StructureToReturn = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                StructureToReturn = Replace(StructureToReturn, "@Title", Me.Caption)
                StructureToReturn &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                RawStructureToReturn = String.Empty
                StructureToReturn &= "<table>"
                RawStructureToReturn = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                RawStructureToReturn = Replace(RawStructureToReturn, "@PropertyName", "Unique Name")
                RawStructureToReturn = Replace(RawStructureToReturn, "@PropertyValue", Me.UniqueName)
                StructureToReturn &= RawStructureToReturn
                StructureToReturn &= "</table>"
                If Not String.IsNullOrEmpty(Me.Expression) Then
                    StructureToReturn &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                    StructureToReturn &= "<table>"
                    RawStructureToReturn = "<tr><td><parm>Expression</parm></td></tr>"
                    StructureToReturn &= RawStructureToReturn
                    ExpressionText = OptimizeMdxCommand(Me.Expression)
                    ' CrLf is replaced before the lone Cr and Lf, so a Windows line break becomes
                    ' one "<br/>" rather than two.
                    ExpressionText = Replace(ExpressionText, vbCrLf, "<br/>")
                    ExpressionText = Replace(ExpressionText, vbCr, "<br/>")
                    ExpressionText = Replace(ExpressionText, vbLf, "<br/>")
                    ' A break is added after every comma so long argument lists wrap. This also
                    ' inserts breaks after commas inside string literals in the expression.
                    ExpressionText = Replace(ExpressionText, ",", ",<br/>")
                    RawStructureToReturn = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"
                    ' The 500-character limit counts the text after the "<br/>" markup has been
                    ' inserted. For example, 620 characters become at most the first 500 followed
                    ' by "...", without splitting a "<br/>".
                    If ExpressionText.Length > 500 Then
                        RawStructureToReturn = Replace(RawStructureToReturn, "@Expression", ExpressionText.CutBeforeTag(500) & "...")
                    Else
                        RawStructureToReturn = Replace(RawStructureToReturn, "@Expression", ExpressionText)
                    End If
                    StructureToReturn &= RawStructureToReturn
                    StructureToReturn &= "</table>"
                End If
                ' Storing the result through SetProperty both caches it and marks the tooltip as
                ' built for the check at the top.
                SetProperty("ShortTooltip", GetType(String), StructureToReturn)
            End If
        End Sub

#End Region

    End Class

End Namespace
