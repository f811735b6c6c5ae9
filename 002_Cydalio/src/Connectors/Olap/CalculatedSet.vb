' Models a calculated set that belongs to one hierarchy and turns its stored expression into
' pipe-delimited MDX text fragments and an HTML tooltip. The constructor stores the hierarchy,
' which the cube, database, dimension, server, name-building and fragment properties all read
' through. Expression and Visible are kept in the inherited OlapProperties collection and written
' through SetProperty, so values set earlier are what the fragment builders and SetToolTip later
' read. SetToolTip caches its result in the same property store.
Imports Cydalio.Common.Constants

Namespace Connectors.Olap
Public Class CalculatedSet
    Inherits BaseObject
    Implements ICalculatedSet


    ''' <summary>
    ''' Keeps the hierarchy in mvarHierarchy. AggregateName and the delegating properties read it
    ''' without a null check, so it should be supplied before they are used.
    ''' </summary>
    Sub New(ByRef MyHeirarchy As Hierarchy)
        MyBase.new()

        mvarHierarchy = MyHeirarchy
    End Sub
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.LocalCalculatedSet
        End Get
    End Property

    ''' <summary>
    ''' Reduces Name to its bare member text and then re-qualifies it with the hierarchy, so the
    ''' name comes out the same whether or not it was already qualified. For example, with
    ''' UniqueName "[Time].[Year]", the name "[Time].[Year].[Q1]" becomes "Q1" and then
    ''' "[Time].[Year].[Q1]|". A blank name returns "".
    ''' </summary>
    Public ReadOnly Property AggregateName() As String
        Get
            Dim myPart1 As String
            Dim myAggregateName As String
            Dim hasName As Boolean

            myPart1 = Me.Name
            hasName = myPart1 <> ""
            If hasName = True Then
                myPart1 = Replace(myPart1, Me.Heirarchy.UniqueName & ".[", "")
                ' Removes every closing bracket, not only the last one, so a name with embedded
                ' "]" characters loses them.
                myPart1 = Replace(myPart1, "]", "")
            End If

            hasName = myPart1 <> ""
            If hasName = True Then
                myPart1 = Me.Heirarchy.UniqueName & ".[" & myPart1 & "]|"
            End If

            myAggregateName = myPart1
            Return myAggregateName
        End Get
    End Property

    Public ReadOnly Property Cube() As ICube
        Get
            Return Me.Heirarchy.Cube
        End Get
    End Property

    Public ReadOnly Property Database() As IDatabase
        Get
            Return Me.Heirarchy.Database
        End Get
    End Property

    Public ReadOnly Property Dimension() As Dimension
        Get
            Return Me.Heirarchy.Dimension
        End Get
    End Property

    ''' <summary>
    ''' Returns String.Empty when the property is absent or holds Nothing. Callers can therefore
    ''' test against "" rather than Nothing.
    ''' </summary>
    Public Property Expression() As String
        Get
            Dim myExpression As String
            Dim myOlapProperty As OlapProperty
            Dim IsOlapProp As Boolean

            myOlapProperty = Me.OlapProperties("Expression")

            If myOlapProperty Is Nothing Then
                IsOlapProp = False
            ElseIf myOlapProperty.Value Is Nothing Then
                IsOlapProp = False
            Else
                IsOlapProp = True
            End If


            If IsOlapProp = True Then
                myExpression = CStr(myOlapProperty.Value)
            Else
                myExpression = String.Empty
            End If

            Return myExpression
        End Get
        Set(ByVal Value As String)
            Me.SetProperty("Expression", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True when no value has been stored, so a new set counts as visible until Visible
    ''' is explicitly set to False.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Dim myOlapProperty As OlapProperty
            Dim IsOlapProp As Boolean
            Dim myVisible As Boolean

            myOlapProperty = Me.OlapProperties("Visible")

            If myOlapProperty Is Nothing Then
                IsOlapProp = False
            ElseIf myOlapProperty.Value Is Nothing Then
                IsOlapProp = False
            Else
                IsOlapProp = True
            End If


            If IsOlapProp = True Then
                myVisible = CBool(myOlapProperty.Value)
            Else
                myVisible = True
            End If

            Return myVisible
        End Get
        Set(ByVal Value As Boolean)
            Me.SetProperty("Visible", GetType(Boolean), Value)
        End Set
    End Property
    Public ReadOnly Property Heirarchy() As Hierarchy Implements ICalculatedSet.Heirarchy
        Get
            Return Me.mvarHierarchy
        End Get
    End Property

    Public ReadOnly Property Server() As IServer
        Get
            Return Me.Heirarchy.Server
        End Get
    End Property

    ''' <summary>
    ''' Builds a calculated-member fragment whose tokens are separated by "|". For hierarchy "[H]",
    ''' name "S" and expression "X", it yields "MEMBER|[H].[S]|AS|'|AGGREGATE|(|{X}|)|'|". It
    ''' returns "" when there is no hierarchy or no expression.
    ''' </summary>
    Public ReadOnly Property WithFilterExpression() As String
        Get
            Dim sql As String = String.Empty
            Dim newsql As String

            Dim isBlank As Boolean
            isBlank = Me.Heirarchy Is Nothing
            If isBlank = True Then
                newsql = sql
                Return newsql
            End If

            isBlank = Me.Expression = ""
            If isBlank = True Then
                newsql = sql
                Return newsql
            End If

            sql = sql & "MEMBER|"

            Dim myStringArray(4) As String
            myStringArray(0) = sql
            myStringArray(1) = Me.Heirarchy.UniqueName
            myStringArray(2) = ".["
            myStringArray(3) = Me.Name
            myStringArray(4) = "]|"

            sql = String.Concat(myStringArray)

            sql = sql & "AS|"
            sql = sql & "'|"
            sql = sql & "AGGREGATE|"
            sql = sql & "(|"
            sql = sql & "{" & Me.Expression & "}|"
            sql = sql & ")|"
            sql = sql & "'|"

            newsql = sql

            Return newsql
        End Get
    End Property

    ''' <summary>
    ''' Builds a named-set fragment from the bare Name, without the hierarchy prefix. For name "S"
    ''' and expression "X", it yields "SET|[S]|AS|'X'||", where the extra "|" adds an empty final
    ''' token. The same blank-input rules as WithFilterExpression apply.
    ''' </summary>
    Public ReadOnly Property WithMemberExpression() As String
        Get
            Dim sql As String
            Dim newsql As String

            sql = ""

            Dim isBlank As Boolean

            isBlank = Me.Heirarchy Is Nothing
            If isBlank = True Then
                newsql = sql
                Return newsql
            End If

            isBlank = Me.Expression = ""
            If isBlank = True Then
                newsql = sql
                Return newsql
            End If

            sql = sql & "SET|"
            sql = sql & "[" & Me.Name & "]|"
            sql = sql & "AS|"
            sql = sql & "'" & Me.Expression & "'|"
            sql = sql & "|"

            newsql = sql
            Return newsql
        End Get
    End Property
    ''' <summary>
    ''' Creates a new parser object on every read, so two reads do not return the same instance.
    ''' </summary>
    Public ReadOnly Property ParserObject() As OlapParser.ParserObject
        Get
            Return New OlapParser.ParserObject(Me)
        End Get
    End Property
    ''' <summary>
    ''' Builds the HTML tooltip once. It has a caption header, a Unique Name row and, when an
    ''' expression exists, an expression section.
    ''' </summary>
    Public Overrides Sub SetToolTip()
        Dim isBlank As Boolean
        Dim hasExpression As Boolean
        Dim isLong As Boolean
        Dim myToolTip As String
        Dim myShortToolTip As String
        Dim myExpression As String

        ' An existing ShortTooltip ends the method early. Because the result is stored at the end,
        ' later calls reuse it until that property is cleared.
        isBlank = System.String.IsNullOrEmpty(Me.ShortTooltip)
        If isBlank = False Then
            Exit Sub
        End If

        myShortToolTip = String.Empty
        myShortToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
        myShortToolTip = Replace(myShortToolTip, "@Title", Me.Caption)
        myShortToolTip = myShortToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

        myToolTip = String.Empty
        myShortToolTip = myShortToolTip & "<table>"
        myToolTip = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        myToolTip = Replace(myToolTip, "@PropertyName", "Unique Name")
        myToolTip = Replace(myToolTip, "@PropertyValue", Me.UniqueName)
        myShortToolTip = myShortToolTip & myToolTip
        myShortToolTip = myShortToolTip & "</table>"

        hasExpression = Not System.String.IsNullOrEmpty(Me.Expression)
        If hasExpression = True Then
            myShortToolTip = myShortToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            myShortToolTip = myShortToolTip & "<table>"
            myToolTip = "<tr><td><parm>Expression</parm></td></tr>"
            myShortToolTip = myShortToolTip & myToolTip

            myExpression = CommonRoutines.OptimizeMdxCommand(Me.Expression)
            ' vbCrLf is replaced before lone vbCr and vbLf, so a Windows line break becomes one
            ' <br/> rather than two.
            myExpression = Replace(myExpression, vbCrLf, "<br/>")
            myExpression = Replace(myExpression, vbCr, "<br/>")
            myExpression = Replace(myExpression, vbLf, "<br/>")
            ' Adds a break after every comma so long argument lists wrap in the tooltip. This also
            ' breaks commas that sit inside quoted strings.
            myExpression = Replace(myExpression, ",", ",<br/>")

            myToolTip = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"
            ' The 500-character limit is measured after the <br/> tags are inserted, so the tags
            ' count toward it; a tag that the cut would split is left out whole.
            isLong = myExpression.Length > 500
            If isLong = True Then
                myToolTip = Replace(myToolTip, "@Expression", myExpression.CutBeforeTag(500) & "...")
            Else
                myToolTip = Replace(myToolTip, "@Expression", myExpression)
            End If

            myShortToolTip = myShortToolTip & myToolTip
            myShortToolTip = myShortToolTip & "</table>"
        End If

        ' Stored through SetProperty, which makes the early-exit check above succeed on the next
        ' call.
        Me.SetProperty("ShortTooltip", GetType(String), myShortToolTip)


    End Sub
    ''' <summary>
    ''' Assigned only in the constructor and exposed read-only through Heirarchy.
    ''' </summary>
    Private mvarHierarchy As Hierarchy
End Class
End Namespace
