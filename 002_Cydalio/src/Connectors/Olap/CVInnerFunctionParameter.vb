' Describes a single condition parameter of an inner function as plain stored values: a logical
' connector, the target expression, a comparison operator, a numeric value, one or two string
' values, and a "|"-separated member list. The only computed output is TupleExpression, which
' joins Expression and the member list into one parenthesised, comma-separated MDX tuple. Clone
' gives callers an independent copy, so editing one parameter does not change another that shares
' its starting values.
Namespace Connectors.Olap

Public Class CVInnerFunctionParameter
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Each argument is stored in its backing field unchanged, with no checks; only
    ''' MyValueExpression2 can be left out, and it then defaults to "".
    ''' </summary>
    Public Sub New(ByVal MyConnector As CVFunctionConnector, _
        ByVal MyExpression As String, _
        ByVal MyIsNumeric As Boolean, _
        ByVal MyOperator As CVFunctionOperator, _
        ByVal MyValueNumeric As Double, _
        ByVal MyValueExpression As String, _
        ByVal MyMembersExpression As String, _
        Optional ByVal MyValueExpression2 As String = "")
        If True Then
            Me.mvarExpression = MyExpression
        End If

        If True Then
            Me.mvarMembersExpression = MyMembersExpression
        End If

        If True Then
            Me.mvarOperator = MyOperator
        End If

        If True Then
            Me.mvarValueNumeric = MyValueNumeric
        End If

        If True Then
            Me.mvarValueExpression = MyValueExpression
        End If
        If True Then
            Me.mvarValueExpression2 = MyValueExpression2
        End If
        If True Then
            Me.mvarConnector = MyConnector
        End If


        If True Then
            Me.mvarIsNumeric = MyIsNumeric
        End If
    End Sub

    Private mvarConnector As CVFunctionConnector = CVFunctionConnector.ExpressionNone '逻辑连接词，也描述了用户选择的逻辑
    Public Property Connector() As CVFunctionConnector
        Get
            Return mvarConnector
        End Get
        Set(value As CVFunctionConnector)
            mvarConnector = value
        End Set
    End Property
    Private mvarExpression As String = "" '用户描述的参数表达式
    Public Property Expression() As String
        Get
            Return mvarExpression
        End Get
        Set(value As String)
            mvarExpression = value
        End Set
    End Property
    ''' <summary>
    ''' This class only stores and copies IsNumeric. It never picks ValueNumeric or ValueExpression
    ''' from it, so callers must read the flag themselves.
    ''' </summary>
    Private mvarIsNumeric As Boolean = False
    Public Property IsNumeric() As Boolean
        Get
            Return mvarIsNumeric
        End Get
        Set(value As Boolean)
            mvarIsNumeric = value
        End Set
    End Property

    Private mvarOperator As CVFunctionOperator = CVFunctionOperator.OperatorNone '比较运算符号
    Public Property [Operator]() As CVFunctionOperator
        Get
            Return mvarOperator
        End Get
        Set(value As CVFunctionOperator)
            mvarOperator = value
        End Set
    End Property

    Private mvarValueNumeric As Double = 0
    Public Property ValueNumeric() As Double
        Get
            Return mvarValueNumeric
        End Get
        Set(value As Double)
            mvarValueNumeric = value
        End Set
    End Property

    Private mvarValueExpression As String = ""
    Public Property ValueExpression() As String
        Get
            Return mvarValueExpression
        End Get
        Set(value As String)
            mvarValueExpression = value
        End Set
    End Property
    Private mvarValueExpression2 As String = String.Empty
    Public Property ValueExpression2() As String
        Get
            Return (mvarValueExpression2)
        End Get
        Set(value As String)
            mvarValueExpression2 = value
        End Set
    End Property


    ''' <summary>
    ''' Members are separated by "|", not commas, and TupleExpression turns each "|" into a comma.
    ''' </summary>
    Private mvarMembersExpression As String = ""
    Public Property MembersExpression() As String
        Get
            Return mvarMembersExpression
        End Get
        Set(value As String)
            mvarMembersExpression = value
        End Set
    End Property
    ''' <summary>
    ''' 获取生成Tuple的MDX表达式
    ''' </summary>
    Public ReadOnly Property TupleExpression() As String
        Get
            ' For example, Expression "[M].[a]" with MembersExpression "[A].[x]|[B].[y]" produces
            ' "([M].[a],[A].[x],[B].[y])". If Expression is empty, the result is "".
            Dim MyMDX As String = ""
            Dim CheckOK As Boolean
            CheckOK = Me.Expression = ""
            If CheckOK Then
                GoTo ErrorExit
            End If
            MyMDX = Me.Expression
            ' If there are no members, the getter returns Expression as it stands, with no
            ' parentheses around it.
            CheckOK = Me.MembersExpression = ""
            If CheckOK Then
                GoTo ErrorExit
            End If
            CheckOK = Not MyMDX = ""
            If CheckOK Then
                MyMDX &= ","
            End If
            ' Start 1 and count -1 replace every "|", and the binary compare makes the match
            ' exact.
            MyMDX &= Replace(Me.MembersExpression, "|", ",", 1, -1, CompareMethod.Binary)
            MyMDX = "(" & MyMDX & ")"
            Return MyMDX
ErrorExit:
            Return MyMDX
        End Get
    End Property

    ''' <summary>
    ''' Builds the copy with the parameterless constructor and then sets all eight properties one by
    ''' one, so a property added later must also be copied here.
    ''' </summary>
    Public Function Clone() As CVInnerFunctionParameter
        Dim mNewClone As CVInnerFunctionParameter
        mNewClone = New CVInnerFunctionParameter()
        mNewClone.IsNumeric = Me.IsNumeric
        mNewClone.Connector = Me.Connector
        mNewClone.Expression = Me.Expression
        mNewClone.Operator = Me.Operator
        mNewClone.ValueNumeric = Me.ValueNumeric
        mNewClone.ValueExpression = Me.ValueExpression
        mNewClone.MembersExpression = Me.MembersExpression
        mNewClone.ValueExpression2 = Me.ValueExpression2
        Return mNewClone
    End Function


End Class
End Namespace
