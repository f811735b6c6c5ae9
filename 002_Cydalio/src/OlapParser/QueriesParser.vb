' Holds one parsed function parameter: a connector, an operator, a numeric value, value
' expressions, a main expression and a pipe-separated members expression. TupleExpression combines
' the main expression and the members expression into one parenthesized, comma-separated tuple
' string. Clone copies the parameter, and GetCVInnerFunctionParameter moves the same eight values
' into a CVInnerFunctionParameter from the connectors library. ParserFunctionParameters is an
' ordered list of these parameters.
Imports Cydalio.Connectors.Olap

Namespace OlapParser
Public Class ParserFunctionParameter
    Private mvarConnector As CVFunctionConnector
    Private mvarExpression As String
    Private mvarIsNumeric As Boolean
    Private mvarOperator As CVFunctionOperator
    Private mvarValueNumeric As Double
    Private mvarValueExpression As String
    Private mvarValueExpression2 As String
    Private mvarMembersExpression As String

    Public Sub New()
        '/ set intial values
        mvarConnector = CVFunctionConnector.ExpressionNone
        mvarOperator = CVFunctionOperator.OperatorNone
        mvarExpression = String.Empty
        mvarIsNumeric = False
        mvarValueNumeric = 0
        mvarMembersExpression = String.Empty
        mvarValueExpression2 = String.Empty
        mvarValueExpression = String.Empty
    End Sub

    ''' <summary>
    ''' Each argument is stored as given, with no validation, so a Nothing string stays Nothing.
    ''' ValueExpression2 is empty unless the caller passes it.
    ''' </summary>
    Public Sub New(ByVal MyConnector As CVFunctionConnector, ByVal MyExpression As String, ByVal MyIsNumeric As Boolean, ByVal MyOperator As CVFunctionOperator, ByVal MyValueNumeric As Double, ByVal MyValueExpression As String, ByVal MyMembersExpression As String, Optional ByVal MyValueExpression2 As String = "")
        '/ copy values
        mvarConnector = MyConnector
        mvarExpression = MyExpression
        mvarIsNumeric = MyIsNumeric
        mvarOperator = MyOperator
        mvarValueNumeric = MyValueNumeric
        mvarValueExpression = MyValueExpression
        mvarMembersExpression = MyMembersExpression
        mvarValueExpression2 = MyValueExpression2
    End Sub

    Public Property Connector() As CVFunctionConnector
        Get
            Return mvarConnector
        End Get
        Set(ByVal Value As CVFunctionConnector)
            mvarConnector = Value
        End Set
    End Property

    Public Property Expression() As String
        Get
            Return mvarExpression
        End Get
        Set(ByVal Value As String)
            mvarExpression = Value
        End Set
    End Property
    Public Property IsNumeric() As Boolean
        Get
            Return mvarIsNumeric
        End Get
        Set(ByVal Value As Boolean)
            mvarIsNumeric = Value
        End Set
    End Property


    Public Property [Operator]() As CVFunctionOperator
        Get
            Return mvarOperator
        End Get
        Set(ByVal Value As CVFunctionOperator)
            mvarOperator = Value
        End Set
    End Property

    Public Property ValueNumeric() As Double
        Get
            Return mvarValueNumeric
        End Get
        Set(ByVal Value As Double)
            mvarValueNumeric = Value
        End Set
    End Property

    Public Property ValueExpression() As String
        Get
            Return mvarValueExpression
        End Get
        Set(ByVal Value As String)
            mvarValueExpression = Value
        End Set
    End Property
    Public Property ValueExpression2() As String
        Get
            Return mvarValueExpression2
        End Get
        Set(ByVal Value As String)
            mvarValueExpression2 = Value
        End Set
    End Property
    Public Property MembersExpression() As String
        Get
            Return mvarMembersExpression
        End Get
        Set(ByVal Value As String)
            mvarMembersExpression = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns an empty string when Expression is empty and returns Expression unchanged when
    ''' MembersExpression is empty. Otherwise it turns every "|" in MembersExpression into "," and
    ''' wraps the result in parentheses.
    ''' </summary>
    Public ReadOnly Property TupleExpression() As String
        Get
            Dim tmpMembersExpression As String
            Dim itmExpression As Boolean

            tmpMembersExpression = ""
            itmExpression = String.IsNullOrEmpty(Me.Expression)
            If itmExpression Then
                Return tmpMembersExpression
            End If

            tmpMembersExpression = Me.Expression
            itmExpression = String.IsNullOrEmpty(Me.MembersExpression)
            If itmExpression Then
                Return tmpMembersExpression
            End If

            ' This is a case-sensitive substring test, so Expression is not repeated when the
            ' members already include it. Example: Expression "[A].[x]" with members
            ' "[A].[x]|[B].[y]" gives "([A].[x],[B].[y])".
            itmExpression = Me.MembersExpression.Contains(Me.Expression)
            If itmExpression Then
                tmpMembersExpression = String.Empty
                tmpMembersExpression = tmpMembersExpression & Replace(Me.MembersExpression, "|", ",")
                tmpMembersExpression = "(" & tmpMembersExpression & ")"
                Return tmpMembersExpression
            Else
                ' Expression is known to be non-empty here, so it is always followed by a comma.
                ' Example: Expression "[A].[x]" with members "[B].[y]|[C].[z]" gives
                ' "([A].[x],[B].[y],[C].[z])".
                itmExpression = (tmpMembersExpression <> "")
                If itmExpression Then
                    tmpMembersExpression = tmpMembersExpression & ","
                End If
                tmpMembersExpression = tmpMembersExpression & Replace(Me.MembersExpression, "|", ",")
                tmpMembersExpression = "(" & tmpMembersExpression & ")"
                Return tmpMembersExpression
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies all eight stored values into a new instance through its properties. A field added to
    ''' this class must also be added here, in GetCVInnerFunctionParameter and in the full
    ''' constructor, or it will be lost.
    ''' </summary>
    Public Function Clone() As ParserFunctionParameter
        Dim MyInstance As New ParserFunctionParameter
        MyInstance.Connector = Me.Connector
        MyInstance.Expression = Me.Expression
        MyInstance.IsNumeric = Me.IsNumeric
        MyInstance.Operator = Me.Operator
        MyInstance.ValueNumeric = Me.ValueNumeric
        MyInstance.ValueExpression = Me.ValueExpression
        MyInstance.ValueExpression2 = Me.ValueExpression2
        MyInstance.MembersExpression = Me.MembersExpression
        Return MyInstance
    End Function
    ''' <summary>
    ''' Maps the same eight values one-to-one onto a CVInnerFunctionParameter. TupleExpression is
    ''' not stored, so the target gets only the raw parts.
    ''' </summary>
    Public Function GetCVInnerFunctionParameter() As CVInnerFunctionParameter
        Dim MyInstance As New CVInnerFunctionParameter
        MyInstance.Connector = Me.Connector
        MyInstance.Expression = Me.Expression
        MyInstance.IsNumeric = Me.IsNumeric
        MyInstance.Operator = Me.Operator
        MyInstance.ValueNumeric = Me.ValueNumeric
        MyInstance.ValueExpression = Me.ValueExpression
        MyInstance.ValueExpression2 = Me.ValueExpression2
        MyInstance.MembersExpression = Me.MembersExpression


        Return MyInstance
    End Function

End Class
 
''' <summary>
''' Adds no members of its own. Order, duplicates and Nothing entries follow the behavior of List(Of
''' ParserFunctionParameter).
''' </summary>
Public Class ParserFunctionParameters
    Inherits List(Of ParserFunctionParameter)

End Class


End Namespace
