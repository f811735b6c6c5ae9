' Describes one OLAP action on a cube: its cell measures and members, a drillthrough flag, fixed
' content text and several type settings. DrillthroughCommand and MembersUniqueName both read the
' measure list first and then the member list. DrillthroughCommand turns them into pipe-delimited
' query text and passes that text to CommonRoutines.OptimizeMdxCommand. Database and Server are
' reached through Cube, so they need Cube to be set.
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants

Namespace Connectors.Olap
    Public Class Action : Inherits BaseObject

        ''' <summary>
        ''' Created lazily on first read, so the ActionMembers property never returns Nothing.
        ''' </summary>
        Private mvarActionMembers As ActionMembers
        Public ReadOnly Property ActionMembers() As ActionMembers
            Get
                If mvarActionMembers Is Nothing Then
                    mvarActionMembers = New ActionMembers
                End If
                Return mvarActionMembers
            End Get
        End Property
        Private mvarIsDrillthrough As Boolean
        Public Property IsDrillthrough() As Boolean
            Get
                Return mvarIsDrillthrough
            End Get
            Set(ByVal value As Boolean)
                mvarIsDrillthrough = value
            End Set
        End Property
        ''' <summary>
        ''' CellMembers and CellMeasures start as Nothing. DrillthroughCommand reads Count on both
        ''' without a null check, so both must be assigned before it is called.
        ''' </summary>
        Private mvarCellMembers As CVStrings
        Public Property CellMembers() As CVStrings
            Get
                Return mvarCellMembers
            End Get
            Set(ByVal value As CVStrings)
                mvarCellMembers = value
            End Set
        End Property
        Private mvarCellMeasures As CVStrings
        Public Property CellMeasures() As CVStrings
            Get
                Return mvarCellMeasures
            End Get
            Set(ByVal value As CVStrings)
                mvarCellMeasures = value
            End Set
        End Property
        Private mvarApplicationName As String
        Public Property ApplicationName() As String
            Get
                Return mvarApplicationName
            End Get
            Set(ByVal value As String)
                mvarApplicationName = value
            End Set
        End Property
        Private mvarType As ActionTypeEnum
        Public Property Type() As ActionTypeEnum
            Get
                Return mvarType
            End Get
            Set(ByVal value As ActionTypeEnum)
                mvarType = value
            End Set
        End Property
        Private mvarCoordinateName As String
        Public Property CoordinateName() As String
            Get
                Return mvarCoordinateName
            End Get
            Set(ByVal value As String)
                mvarCoordinateName = value
            End Set
        End Property
        Private mvarActionInvocationTypeEnum As ActionInvocationTypeEnum
        Public Property InvocationType() As ActionInvocationTypeEnum
            Get
                Return mvarActionInvocationTypeEnum
            End Get
            Set(ByVal value As ActionInvocationTypeEnum)
                mvarActionInvocationTypeEnum = value
            End Set
        End Property
        Private mvarActionCoordinateTypeEnum As ActionCoordinateTypeEnum
        Public Property CoordinateType() As ActionCoordinateTypeEnum
            Get
                Return mvarActionCoordinateTypeEnum
            End Get
            Set(ByVal value As ActionCoordinateTypeEnum)
                mvarActionCoordinateTypeEnum = value
            End Set
        End Property
        Private mvarCube As Cube
        Public ReadOnly Property Cube() As Cube
            Get
                Return mvarCube
            End Get
        End Property
        Public ReadOnly Property Database() As Database
            Get
                Return Me.Cube.Database
            End Get
        End Property
        Public ReadOnly Property Server() As Server
            Get
                Return Me.Cube.Server
            End Get
        End Property
        ''' <summary>
        ''' Raw command text, returned as-is by DrillthroughCommand when there are no measures or
        ''' members.
        ''' </summary>
        Private mvarContent As String
        Public Property Content() As String
            Get
                Return mvarContent
            End Get
            Set(ByVal value As String)
                mvarContent = value
            End Set
        End Property
        ''' <summary>
        ''' A MyMaxcount above zero adds a "MAXROWS n|" clause; zero or a negative value leaves the
        ''' row limit out.
        ''' </summary>
        Public ReadOnly Property DrillthroughCommand(ByVal MyMaxcount As Integer) As String
            Get
                Dim ss As String = ""
                Dim StrMem As String = ""
                Try
                    ' With no measures and no members, the stored Content (or an empty string) is
                    ' returned directly and skips OptimizeMdxCommand.
                    If Me.CellMeasures.Count = 0 AndAlso Me.CellMembers.Count = 0 Then
                        If String.IsNullOrEmpty(Me.Content) Then
                            Return ss
                        Else
                            Return Me.Content
                        End If
                    End If
                    ' Every clause ends with "|", and the joined text goes to OptimizeMdxCommand
                    ' at the end.
                    ss = ss & "DrillThrough|"
                    If MyMaxcount > 0 Then
                        ss = ss & "MAXROWS " & MyMaxcount.ToString & "|"
                    End If
                    Dim icnt As Integer
                    Dim myCVStrings As CVStrings
                    Dim i As Integer
                    ' Measures are copied first and members after them, so each one gets its own
                    ' axis numbered by its position in the combined list.
                    If Me.IsDrillthrough Then
                        myCVStrings = New CVStrings
                        For icnt = 0 To Me.CellMeasures.Count - 1
                            myCVStrings.Add(Me.CellMeasures.Item(icnt))
                        Next
                        For icnt = 0 To Me.CellMembers.Count - 1
                            myCVStrings.Add(Me.CellMembers.Item(icnt))
                        Next
                        ss = ss & "SELECT|"
                        ' Example: measure "[Measures].[Sales]" and member "[Store].[A]" give
                        ' "{[Measures].[Sales]}| ON AXIS(0)|,{[Store].[A]}| ON AXIS(1)|".
                        For icnt = 0 To myCVStrings.Count - 1
                            ' A comma goes only before the second and later sets, because StrMem
                            ' is empty on the first pass.
                            If StrMem <> "" Then
                                StrMem = StrMem & ","
                            End If
                            StrMem = StrMem & "{"
                            StrMem = StrMem & myCVStrings.Item(icnt)
                            StrMem = StrMem & "}|"
                            StrMem = StrMem & " ON AXIS(" & icnt.ToString & ")|"
                        Next
                        ss = ss & StrMem
                        ss = ss & "FROM|"
                        ss = ss & "[" & Me.Cube.Name & "]|"
                    Else
                        ' This branch has an empty SELECT list and puts all measures and members,
                        ' joined by commas, into one WHERE tuple on the cube.
                        ss = ss & "SELECT|"
                        ss = ss & "FROM|"
                        ss = ss & "[" & Me.Cube.Name & "]|"
                        ss = ss & "WHERE|"
                        ss = ss & "(|"
                        For i = 0 To Me.CellMeasures.Count - 1
                            If Not String.IsNullOrEmpty(StrMem) Then
                                StrMem = StrMem & ","
                            End If
                            StrMem = StrMem & Me.CellMeasures(i)
                        Next
                        For i = 0 To Me.CellMembers.Count - 1
                            If Not String.IsNullOrEmpty(StrMem) Then
                                StrMem = StrMem & ","
                            End If
                            StrMem = StrMem & Me.CellMembers(i)
                        Next
                        ss = ss & StrMem & "|"
                        ' The closing parenthesis is the only segment added without a trailing
                        ' "|".
                        ss = ss & ")"
                    End If
                    ss = CommonRoutines.OptimizeMdxCommand(ss)
                Catch ex As Exception
                    ' Rethrows the exception unchanged, so callers see the original error and
                    ' stack.
                    Throw
                End Try
                Return ss
            End Get
        End Property
        ''' <summary>
        ''' Builds the same comma-joined list as the WHERE tuple, with measures first, but without
        ''' any pipes or braces.
        ''' </summary>
        Public ReadOnly Property MembersUniqueName() As String
            Get
                Dim i As Integer
                Dim DMem As String = ""
                Try
                    ' When CellMeasures is Nothing the upper bound is 0 - 1 = -1, so the loop runs
                    ' zero times.
                    For i = 0 To If(Me.CellMeasures Is Nothing, 0, Me.CellMeasures.Count) - 1
                        If DMem <> "" Then
                            DMem = DMem & ","
                        End If
                        DMem = DMem & Me.CellMeasures(i)
                    Next
                    ' If CellMembers is Nothing, the exception is swallowed and only the measures
                    ' gathered so far are returned.
                    For i = 0 To Me.CellMembers.Count - 1
                        If DMem <> "" Then
                            DMem = DMem & ","
                        End If
                        DMem = DMem & Me.CellMembers(i)
                    Next
                Catch ex As Exception
                End Try
                Return DMem
            End Get
        End Property
        ''' <summary>
        ''' Reports this object as ObjectTypeEnum.Action to code that handles objects through
        ''' BaseObject.
        ''' </summary>
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.Action
            End Get
        End Property
    End Class
End Namespace
