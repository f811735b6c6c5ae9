' Holds the settings of one OLAP action on a cube: its type, how it is invoked, its coordinate,
' free-text content, and two string lists of measures and members that pick out a cell.
' DrillthroughCommand turns those lists into a pipe-delimited MDX command. IsDrillthrough chooses
' between putting each item on its own axis and putting all items in a WHERE tuple.
' MembersUniqueName joins the same lists with commas. Cube, Database and Server all read from the
' cube given at construction, which cannot be replaced afterwards.
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants

Namespace Connectors.Olap
Public Class Action
    Inherits BaseObject

#Region "Declarations"
    Private mvarActionMembers As ActionMembers
    Private mvarIsDrillthrough As Boolean
    ''' <summary>
    ''' Both cell lists start empty, so a new action names no cell and DrillthroughCommand returns
    ''' Content until items are added or the lists are replaced.
    ''' </summary>
    Private mvarCellMembers As New CVStrings
    Private mvarCellMeasures As New CVStrings
    Private mvarApplicationName As String
    Private mvarType As ActionTypeEnum
    Private mvarCoordinateName As String
    Private mvarActionInvocationTypeEnum As ActionInvocationTypeEnum
    Private mvarActionCoordinateTypeEnum As ActionCoordinateTypeEnum
    Private mvarCube As Cube
    Private mvarContent As String
    ''' <summary>
    ''' Database, Server and any non-empty DrillthroughCommand read through this cube, so they need
    ''' a cube that is not Nothing; the ByRef argument is only read here.
    ''' </summary>
    Public Sub New(Optional ByRef MyCube As Cube = Nothing)
        mvarCube = MyCube
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property ActionMembers() As ActionMembers
        Get
            ' Created on first read, so the getter never returns Nothing and callers need not
            ' assign a collection.
            If mvarActionMembers Is Nothing Then
                mvarActionMembers = New ActionMembers
            End If
            Return mvarActionMembers
        End Get
    End Property

    Public Property IsDrillthrough() As Boolean
        Get
            Return mvarIsDrillthrough
        End Get
        Set(ByVal value As Boolean)
            mvarIsDrillthrough = value
        End Set
    End Property
    Public Property CellMembers() As CVStrings
        Get
            Return mvarCellMembers
        End Get
        Set(ByVal value As CVStrings)
            mvarCellMembers = value
        End Set
    End Property

    Public Property CellMeasures() As CVStrings
        Get
            Return mvarCellMeasures
        End Get
        Set(ByVal value As CVStrings)
            mvarCellMeasures = value
        End Set
    End Property

    Public Property ApplicationName() As String
        Get
            Return mvarApplicationName
        End Get
        Set(ByVal value As String)
            mvarApplicationName = value
        End Set
    End Property
    Public Property Type() As ActionTypeEnum
        Get
            Return mvarType
        End Get
        Set(ByVal value As ActionTypeEnum)
            mvarType = value
        End Set
    End Property
    Public Property CoordinateName() As String
        Get
            Return mvarCoordinateName
        End Get
        Set(ByVal value As String)
            mvarCoordinateName = value
        End Set
    End Property
    Public Property InvocationType() As ActionInvocationTypeEnum
        Get
            Return mvarActionInvocationTypeEnum
        End Get
        Set(ByVal value As ActionInvocationTypeEnum)
            mvarActionInvocationTypeEnum = value
        End Set
    End Property
    Public Property CoordinateType() As ActionCoordinateTypeEnum
        Get
            Return mvarActionCoordinateTypeEnum
        End Get
        Set(ByVal value As ActionCoordinateTypeEnum)
            mvarActionCoordinateTypeEnum = value
        End Set
    End Property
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
    Public Property Content() As String
        Get
            Return mvarContent
        End Get
        Set(ByVal value As String)
            mvarContent = value
        End Set
    End Property
    ''' <summary>
    ''' Pieces are joined with "|" before the whole string goes to OptimizeMdxCommand. A limit of
    ''' zero or less adds no MAXROWS clause. Any exception is passed on to the caller.
    ''' </summary>
    Default Public ReadOnly Property DrillthroughCommand(ByVal MyMaxcount As Integer) As String
        Get
            Dim MyCommand As String
            Dim i As Integer, j As Integer
            Dim MySecondPart As String
            Dim MyNewCol As CVStrings
            Dim MyEmpty As Boolean
            MyCommand = ""
            MySecondPart = ""
            Try
                ' The command is skipped only when both lists are empty; Content is returned
                ' unchanged, or an empty string, and the cube is not read, so this path works
                ' without a cube.
                MyEmpty = (Me.CellMeasures.Count = 0 AndAlso Me.CellMembers.Count = 0)
                If MyEmpty Then
                    If Not String.IsNullOrEmpty(Me.Content) Then
                        Return Me.Content
                    Else
                        Return MyCommand
                    End If
                End If

                MyCommand &= "DrillThrough|"
                If MyMaxcount > 0 Then
                    MyCommand &= "MAXROWS " & MyMaxcount.ToString & "|"
                End If

                ' With limit 10, measures {M1}, members {A} and cube C, the string before
                ' optimizing is DrillThrough|MAXROWS 10|SELECT|{M1}| ON AXIS(0)|,{A}| ON
                ' AXIS(1)|FROM|[C]|; measures come first and each item takes the next axis number.
                If Me.IsDrillthrough Then
                    MyNewCol = New CVStrings
                    For i = 0 To Me.CellMeasures.Count - 1
                        MyNewCol.Add(Me.CellMeasures(i))
                    Next i
                    For i = 0 To Me.CellMembers.Count - 1
                        MyNewCol.Add(Me.CellMembers(i))
                    Next i
                    MyCommand &= "SELECT|"
                    For i = 0 To MyNewCol.Count - 1
                        ' The comma goes before every item but the first, so it lands after the
                        ' previous item's axis clause.
                        If MySecondPart <> "" Then
                            MySecondPart &= ","
                        End If
                        MySecondPart &= "{"
                        MySecondPart &= MyNewCol(i)
                        MySecondPart &= "}|"
                        MySecondPart &= " ON AXIS(" & i.ToString & ")|"
                    Next i
                    MyCommand &= MySecondPart
                    MyCommand &= "FROM|"
                    MyCommand &= "[" & Me.Cube.Name & "]|"
                Else
                    MyCommand &= "SELECT|"
                    MyCommand &= "FROM|"
                    MyCommand &= "[" & Me.Cube.Name & "]|"
                    MyCommand &= "WHERE|"
                    MyCommand &= "(|"
                    For j = 0 To Me.CellMeasures.Count - 1
                        If Not String.IsNullOrEmpty(MySecondPart) Then
                            MySecondPart &= ","
                        End If
                        MySecondPart &= Me.CellMeasures(j)
                    Next j
                    For j = 0 To Me.CellMembers.Count - 1
                        If Not String.IsNullOrEmpty(MySecondPart) Then
                            MySecondPart &= ","
                        End If
                        MySecondPart &= Me.CellMembers(j)
                    Next j
                    MyCommand &= MySecondPart & "|"
                    MyCommand &= ")"
                End If

                ' Only the assembled pipe-delimited string goes through OptimizeMdxCommand; the
                ' Content returned above skips this step.
                MyCommand = CommonRoutines.OptimizeMdxCommand(MyCommand)
            Catch ex As Exception
                ' Throw with no argument rethrows the same exception and keeps its original stack
                ' trace.
                Throw
            End Try
            Return MyCommand
        End Get
    End Property
    ''' <summary>
    ''' Joins measures then members with commas, in the same order as the WHERE tuple above; two
    ''' empty lists give an empty string, and an empty first item gets no comma after it because the
    ''' check tests the text built so far.
    ''' </summary>
    Public ReadOnly Property MembersUniqueName() As String
        Get
            Dim Myname As String
            Dim i As Integer
            Myname = ""
            Try
                For i = 0 To Me.CellMeasures.Count - 1
                    If Myname <> "" Then
                        Myname &= ","
                    End If
                    Myname &= Me.CellMeasures(i)
                Next i

                For i = 0 To Me.CellMembers.Count - 1
                    If Myname <> "" Then
                        Myname &= ","
                    End If
                    Myname &= Me.CellMembers(i)
                Next i
            Catch ex As Exception
            End Try
            ' Because the Catch above is empty, a failure partway through returns the text joined
            ' so far instead of raising.
            Return Myname
        End Get
    End Property
#End Region

#Region "Overrides"
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.Action
        End Get
    End Property
#End Region

End Class
End Namespace
