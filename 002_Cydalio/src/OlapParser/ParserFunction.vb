' Holds one parsed MDX function call: its predefined type, its flags, its expression and names,
' its parameter list and the text of its WITH clause. The constructor starts every string as empty
' and creates an empty parameter collection. FunctionParametersString and Caption build text from
' FunctionExpression and each parameter's TupleExpression. Clone copies into a new ParserFunction
' and GetCVInnerFunction copies into the connector's CVInnerFunction, and both convert each
' parameter with that parameter's own method, keeping their order.
Imports Cydalio.Common.Constants
Namespace OlapParser
Partial Public Class ParserFunction

    'local variable(s) to hold property value(s)
    Private mvarType As Cydalio.Common.Constants.PredefinedMdxFunctions 'local copy
    Private mvarFunctionIsLocal As Boolean 'local copy
    Private mvarFunctionIsSort As Boolean 'local copy
    Private mvarFunctionItemName As String 'local copy
    Private mvarFunctionName As String 'local copy
    Private mvarFunctionStandardOrder As Boolean 'local copy
    ''' <summary>
    ''' Created in the constructor and recreated by the FunctionParameters getter whenever it has
    ''' been set to Nothing.
    ''' </summary>
    Private mvarFunctionParameters As ParserFunctionParameters 'local copy
    Private mvarFunctionExpression As String 'local copy
    ''' <summary>
    ''' Raw WITH text. The WithExpression getter joins it with mvarWithMemberExpression.
    ''' </summary>
    Private mvarWithExpression As String 'local copy
    Private mvarWithMemberExpression As String 'local copy
    Private mvarParserMeasures As Cydalio.Connectors.Olap.Measures
    Private mvarTag As Object 'local copy
    Public Sub New()
        MyBase.New()
        'do not allow null function name
        mvarFunctionName = ""
        mvarFunctionIsLocal = True
        mvarFunctionIsSort = False
        mvarFunctionStandardOrder = False
        mvarFunctionParameters = New ParserFunctionParameters
        mvarTag = Nothing
        mvarFunctionExpression = ""
        mvarFunctionItemName = ""
        mvarWithExpression = ""
        mvarWithMemberExpression = ""
        ' The type is an enumeration, so assigning Nothing gives it its zero value.
        mvarType = Nothing
    End Sub
    Public Property Type() As Cydalio.Common.Constants.PredefinedMdxFunctions
        Get
            Type = mvarType
        End Get
        Set(ByVal value As Cydalio.Common.Constants.PredefinedMdxFunctions)
            mvarType = value
        End Set
    End Property
    Public Property FunctionIsLocal() As Boolean
        Get
            FunctionIsLocal = mvarFunctionIsLocal
        End Get
        Set(ByVal value As Boolean)
            mvarFunctionIsLocal = value
        End Set
    End Property
    Public Property FunctionIsSort() As Boolean
        Get
            FunctionIsSort = mvarFunctionIsSort
        End Get
        Set(ByVal value As Boolean)
            mvarFunctionIsSort = value
        End Set
    End Property
    Public Property FunctionItemName() As String
        Get
            FunctionItemName = mvarFunctionItemName
        End Get
        Set(ByVal value As String)
            mvarFunctionItemName = value
        End Set
    End Property
    Public Property FunctionName() As String
        Get
            FunctionName = mvarFunctionName
        End Get
        Set(ByVal value As String)
            mvarFunctionName = value
        End Set
    End Property
    Public Property FunctionStandardOrder() As Boolean
        Get
            FunctionStandardOrder = mvarFunctionStandardOrder
        End Get
        Set(ByVal value As Boolean)
            mvarFunctionStandardOrder = value
        End Set
    End Property
    ' The parameters as they stand inside the function's parentheses, separated by commas.
    Public ReadOnly Property FunctionParametersString() As String
        Get
            ' This guard matters only after the setter has stored Nothing, because this getter
            ' reads the field directly rather than going through FunctionParameters.
            If Me.mvarFunctionParameters Is Nothing Then Return String.Empty
            ' Joins each parameter's TupleExpression, in collection order, with a comma and a
            ' space. For example, parameters with "[Measures].[Sales]" and "10" give
            ' "[Measures].[Sales], 10". An empty collection gives an empty string.
            Return String.Join(", ", Me.mvarFunctionParameters.Select(Function(p) p.TupleExpression))
        End Get
    End Property
    Public Property FunctionParameters() As ParserFunctionParameters
        Get
            'Do not use this property to add new parameters, always use AddFunctionParameter() instead
            If mvarFunctionParameters Is Nothing Then
                ' Because of this, the getter never returns Nothing, so callers can add to the
                ' result right away.
                mvarFunctionParameters = New ParserFunctionParameters
            End If
            FunctionParameters = mvarFunctionParameters
        End Get
        Set(ByVal value As ParserFunctionParameters)
            mvarFunctionParameters = value
        End Set
    End Property
    Public Property FunctionExpression() As String
        Get
            FunctionExpression = mvarFunctionExpression
        End Get
        Set(ByVal value As String)
            mvarFunctionExpression = value
        End Set
    End Property
    Public Property WithExpression() As String
        Get
            ' The getter returns the raw WITH text followed directly by the member expression,
            ' with no separator. The setter changes only the raw part, so reading back after a set
            ' can return more than was written.
            Dim myWithExpression As String = String.Empty
            'Start with the raw WithExpression if it has been set at the function level
            If Not String.IsNullOrEmpty(mvarWithExpression) Then
                myWithExpression = mvarWithExpression
            End If
            'Append the WithMemberExpression if it has been set
            If Not String.IsNullOrEmpty(mvarWithMemberExpression) Then
                myWithExpression = myWithExpression & mvarWithMemberExpression
            End If
            WithExpression = myWithExpression
        End Get
        Set(ByVal value As String)
            mvarWithExpression = value
        End Set
    End Property
    Public Property WithMemberExpression() As String
        Get
            ' In Visual Basic, comparing a string with Nothing treats Nothing as "". The getter
            ' therefore returns String.Empty whenever the field is Nothing or empty.
            If Not Me.mvarWithMemberExpression Is Nothing AndAlso mvarWithMemberExpression <> Nothing Then
                WithMemberExpression = mvarWithMemberExpression
            Else
                WithMemberExpression = String.Empty
            End If
        End Get
        Set(ByVal value As String)
            mvarWithMemberExpression = value
        End Set
    End Property

    ''' <summary>
    ''' A default indexed property, so callers can write fn(name). In the non-Filter case, MyName is
    ''' placed right after the opening parenthesis and directly before the parameter list, with
    ''' nothing between them.
    ''' </summary>
    Default Public ReadOnly Property Caption(ByVal MyName As String) As String
        Get
            Dim str As String
            Dim sItem() As String
            Dim bNotFilter As Boolean
            str = ""
            'a Filter whose first parameter is negated is shown without the member name
            bNotFilter = (Me.FunctionExpression = "Filter" AndAlso Not Me.FunctionParameters Is Nothing AndAlso Me.FunctionParameters.Count > 0 AndAlso Me.FunctionParameters.Item(0).Operator = Cydalio.Connectors.Olap.CVFunctionOperator.OperatorNot)
            ' In a negated Filter, MyName is ignored and only the parameters appear. For example,
            ' a first parameter "[Measures].[Sales] > 5" gives "Filter(Sales > 5)".
            If bNotFilter Then
                ReDim sItem(4)
                sItem(0) = str
                sItem(1) = Me.FunctionExpression
                sItem(2) = "("
                sItem(3) = Me.FunctionParametersString
                sItem(4) = ")"
                str = String.Concat(sItem)
                If str <> "" Then
                    ' "[Measures]." must be removed before the brackets are stripped. Otherwise
                    ' "Measures." would stay in the caption once the brackets were gone.
                    str = Replace(str, "[Measures].", "")
                    str = Replace(str, "[", "")
                    str = Replace(str, "]", "")
                End If
            Else
                ' Here the caption is FunctionExpression, "(", MyName, the parameter string and
                ' ")", then the same bracket stripping. For example, "TopCount", "[Product]" and
                ' "10" give "TopCount(Product10)".
                ReDim sItem(5)
                sItem(0) = str
                sItem(1) = Me.FunctionExpression
                sItem(2) = "("
                sItem(3) = MyName
                sItem(4) = Me.FunctionParametersString
                sItem(5) = ")"
                str = String.Concat(sItem)
                If str <> "" Then
                    str = Replace(str, "[Measures].", "")
                    str = Replace(str, "[", "")
                    str = Replace(str, "]", "")
                End If
            End If
            Caption = str
        End Get
    End Property

    Public Property Tag() As Object
        Get
            Tag = Me.mvarTag
        End Get
        Set(ByVal value As Object)
            Me.mvarTag = value
        End Set
    End Property


    ''' <summary>
    ''' Value and string properties are copied into a fresh instance. Tag is assigned as an object
    ''' reference, so the original and the copy share it.
    ''' </summary>
    Public Function Clone() As ParserFunction
        Dim resp As New ParserFunction
        resp.Type = Me.Type
        resp.FunctionIsLocal = Me.FunctionIsLocal
        resp.FunctionIsSort = Me.FunctionIsSort
        resp.FunctionExpression = Me.FunctionExpression
        resp.FunctionItemName = Me.FunctionItemName
        resp.FunctionName = Me.FunctionName
        resp.FunctionStandardOrder = Me.FunctionStandardOrder
        resp.Tag = Me.Tag
        If Not Me.FunctionParameters Is Nothing AndAlso Me.FunctionParameters.Count >= 0 Then
            ' Each parameter is cloned separately into the copy's own collection. Changing a
            ' copied parameter therefore does not change the parameters of this function.
            For Each myParameter As ParserFunctionParameter In Me.FunctionParameters
                resp.FunctionParameters.Add(myParameter.Clone)
            Next
        End If

        Return resp
    End Function
    ''' <summary>
    ''' Converts this function into the connector's CVInnerFunction by copying the type, the sort
    ''' and order flags, the expression, the names and the tag.
    ''' </summary>
    Public Function GetCVInnerFunction() As Cydalio.Connectors.Olap.CVInnerFunction
        Dim ipf As Cydalio.Connectors.Olap.CVInnerFunction
        ipf = New Cydalio.Connectors.Olap.CVInnerFunction
        ipf.Type = Me.Type
        ipf.FunctionIsSort = Me.FunctionIsSort
        ipf.FunctionExpression = Me.FunctionExpression
        ipf.FunctionItemName = Me.FunctionItemName
        ipf.FunctionName = Me.FunctionName
        ipf.FunctionStandardOrder = Me.FunctionStandardOrder
        ipf.Tag = Me.Tag
        If Not Me.FunctionParameters Is Nothing AndAlso Me.FunctionParameters.Count >= 0 Then
            For Each myParameter As ParserFunctionParameter In Me.FunctionParameters
                ' Each parameter is converted with GetCVInnerFunctionParameter and appended in the
                ' same order, so parameter positions match between the parser and the connector.
                ipf.FunctionParameters.Add(myParameter.GetCVInnerFunctionParameter)
            Next
        End If
        GetCVInnerFunction = ipf
    End Function

End Class
End Namespace
