' Models a calculated set that belongs to a hierarchy, and turns its stored expression into
' pipe-separated query fragments and an HTML tooltip. Cube, Dimension, Database and Server are all
' read through the hierarchy passed to the constructor, so that hierarchy must not be Nothing when
' they are used. The expression lives in the inherited property bag, and SetToolTip writes its
' result there too. Both fragment builders return an empty string when there is no hierarchy or no
' expression.
Imports Cydalio.Connectors.Olap.Common.Constants
Imports Cydalio.Connectors.Olap.Common.Structures


Namespace Connectors.Olap
Public Class CalculatedSet
    Inherits BaseObject
    Implements ICalculatedSet
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return Common.Structures.ObjectTypeEnum.LocalCalculatedSet
        End Get
    End Property
    Public ReadOnly Property Cube() As ICube Implements ICalculatedSet.Cube
        Get
            Return mvarHierarchy.Cube
        End Get
    End Property

    Public ReadOnly Property Dimension() As Dimension Implements ICalculatedSet.Dimension
        Get
            Return mvarHierarchy.Dimension()
        End Get
    End Property

    Public ReadOnly Property Database() As IDatabase Implements ICalculatedSet.Database
        Get
            Return mvarHierarchy.Database
        End Get
    End Property

    Public ReadOnly Property Server() As IServer Implements ICalculatedSet.Server
        Get
            Return mvarHierarchy.Server
        End Get
    End Property

    Public Property Expression() As String Implements ICalculatedSet.Expression
        Get
            ' A missing "Expression" entry and a Nothing value both read back as an empty string,
            ' so callers test against "" rather than Nothing.
            Dim p As OlapProperty = Me.OlapProperties("Expression")
            If p Is Nothing = False Then
                If p.Value Is Nothing = False Then
                    Return CStr(p.Value)
                End If
            End If

            Return String.Empty
        End Get
        Set(ByVal value As String)
            Me.SetProperty("Expression", GetType(String), value)
        End Set
    End Property
    Dim mvarHierarchy As Hierarchy
    Public ReadOnly Property Heirarchy() As Hierarchy
        Get
            Return mvarHierarchy
        End Get
    End Property
    Public Sub New(ByRef MyHeirarchy As Hierarchy)
        mvarHierarchy = MyHeirarchy
    End Sub

    Public ReadOnly Property ParserObject() As Cydalio.OlapParser.ParserObject
        Get
            ' Each read builds a new parser object around this set; nothing is cached.
            Return New Cydalio.OlapParser.ParserObject(Me)
        End Get
    End Property

    Public ReadOnly Property WithFilterExpression() As String Implements ICalculatedSet.WithExpression
        Get
            Dim s As String = String.Empty
            If Me.Heirarchy Is Nothing Then Return s
            If Me.Expression = "" Then Return s

            ' Tokens are joined with "|". For hierarchy "[Time].[Year]", name "Recent" and
            ' expression "[Time].[2020]" the result is
            ' MEMBER|[Time].[Year].[Recent]|AS|'|AGGREGATE|(|{[Time].[2020]}|)|'|.
            s = s & "MEMBER|"
            s = s & Me.Heirarchy.UniqueName & ".[" & Me.Name & "]|"
            s = s & "AS|"
            s = s & "'|"
            s = s & "AGGREGATE|"
            s = s & "(|"
            s = s & "{" & Me.Expression & "}|"
            s = s & ")|"
            s = s & "'|"

            Return s
        End Get
    End Property
    Public ReadOnly Property WithMemberExpression() As String Implements ICalculatedSet.WithMemberExpression
        Get
            Dim s As String = ""
            If Me.Heirarchy Is Nothing = False Then
                If Me.Expression <> "" Then
                    ' With name "Recent" and expression "X" this yields SET|[Recent]|AS|'X'||,
                    ' because the last step adds an empty token after the quoted expression.
                    s = s & "SET|"
                    s = s & "[" & Me.Name & "]|"
                    s = s & "AS|"
                    s = s & "'" & Me.Expression & "'|"
                    s = s & "|"
                End If
            End If

            Return s
        End Get
    End Property
    Public ReadOnly Property AggregateName() As String Implements ICalculatedSet.AggregateName
        Get
            Dim s1 As String = Me.Name
            If s1 <> "" Then
                ' Strips the hierarchy prefix and every closing bracket, then qualifies the name
                ' again. Under hierarchy "[Time].[Year]", the name "[Time].[Year].[Recent]"
                ' becomes "Recent" and then "[Time].[Year].[Recent]|", and a bare "Recent" gives
                ' the same result. Heirarchy is dereferenced here, so a non-empty name needs one.
                s1 = Replace(s1, Me.Heirarchy.UniqueName & ".[", "")
                s1 = Replace(s1, "]", "")
            End If
            If s1 <> "" Then
                s1 = Me.Heirarchy.UniqueName & ".[" & s1 & "]|"
            End If
            Return s1

        End Get

    End Property
    Public Overrides Sub SetToolTip()
        Dim p As String = String.Empty
        Dim ss As String = String.Empty
        Dim s1 As String = String.Empty

        ' An existing tooltip is kept, so the HTML is built only once unless ShortTooltip is
        ' cleared.
        If Not String.IsNullOrEmpty(Me.ShortTooltip) Then
            Return
        End If

        p = String.Empty
        p = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
        p = Replace(p, "@Title", Me.Caption)
        p = p & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

        ss = String.Empty
        p = p & "<table>"
        ss = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        ss = Replace(ss, "@PropertyName", "Unique Name")
        ss = Replace(ss, "@PropertyValue", Me.UniqueName)
        p = p & ss
        p = p & "</table>"

        If Not String.IsNullOrEmpty(Me.Expression) Then
            p = p & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            p = p & "<table>"
            ss = "<tr><td><parm>Expression</parm></td></tr>"
            p = p & ss

            s1 = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(Me.Expression)
            ' CR-LF pairs are replaced before single CR and LF so each Windows line break becomes
            ' one "<br/>", not two. Every comma then also gets a break after it.
            s1 = Replace(s1, vbCrLf, "<br/>")
            s1 = Replace(s1, vbCr, "<br/>")
            s1 = Replace(s1, vbLf, "<br/>")
            s1 = Replace(s1, ",", ",<br/>")

            ss = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"
            ' At most the first 500 characters are shown, with "..." appended. The count includes
            ' the inserted "<br/>" markup, and a "<br/>" that the cut would split is left out whole.
            If s1.Length > 500 Then
                ss = Replace(ss, "@Expression", s1.CutBeforeTag(500) & "...")
            Else
                ss = Replace(ss, "@Expression", s1)
            End If
            p = p & ss
            p = p & "</table>"
        End If

        ' Storing through SetProperty makes the result readable via ShortTooltip, which the early
        ' return checks.
        Me.SetProperty("ShortTooltip", GetType(String), p)
    End Sub
End Class
End Namespace
