' Converts one filter condition (connector, item name, operator, expression) into
' semicolon-separated "Key:value;" text and reads such text back. BuildString writes all four
' fields in a fixed order. ParseString splits on semicolons, gathers values into locals and copies
' them into the fields only when the condition is complete. Connector and operator values are both
' written and matched through DeclaredName, so the two methods round-trip only while DeclaredName
' gives the same text for the same member. ParserFilterConditions holds several conditions as a
' plain list.
Imports Cydalio.Connectors.Olap

Namespace OlapParser

    Public Class ParserFilterCondition

#Region "declarations"
        ''' <summary>
        ''' The backing fields start as None or empty and change only through the properties, the
        ''' constructors or a successful ParseString.
        ''' </summary>
        Private mvarFilterExpressionConnector As CVFunctionConnector
        Private mvarFilterItemName As String
        Private mvarFilterOperator As CVFunctionOperator
        Private mvarFilterExpression As String
#End Region

#Region "Instance Management"
        ''' <summary>
        ''' Leaves the condition empty with OperatorNone, which ParseString would reject as
        ''' incomplete if this object were written out and parsed back.
        ''' </summary>
        Public Sub New()
            mvarFilterExpressionConnector = CVFunctionConnector.ExpressionNone
            mvarFilterItemName = ""
            mvarFilterOperator = CVFunctionOperator.OperatorNone
            mvarFilterExpression = ""
        End Sub

        ''' <summary>
        ''' Stores the arguments as given without validation, so an empty item name or OperatorNone
        ''' is accepted here.
        ''' </summary>
        Public Sub New(FilterExpressionConnector As CVFunctionConnector, FilterItemName As String, FilterOperator As CVFunctionOperator, FilterExpression As String)
            mvarFilterExpressionConnector = FilterExpressionConnector
            mvarFilterItemName = FilterItemName
            mvarFilterOperator = FilterOperator
            mvarFilterExpression = FilterExpression
        End Sub

#End Region

#Region "Interface Management"

#End Region

#Region "Property Management"
        Public Property FilterExpressionConnector() As CVFunctionConnector
            Get
                FilterExpressionConnector = mvarFilterExpressionConnector
            End Get
            Set(ByVal Value As CVFunctionConnector)
                mvarFilterExpressionConnector = Value
            End Set
        End Property

        Public Property FilterItemName() As String
            Get
                FilterItemName = mvarFilterItemName
            End Get
            Set(ByVal Value As String)
                mvarFilterItemName = Value
            End Set
        End Property

        Public Property FilterOperator() As CVFunctionOperator
            Get
                FilterOperator = mvarFilterOperator
            End Get
            Set(ByVal Value As CVFunctionOperator)
                mvarFilterOperator = Value
            End Set
        End Property

        Public Property FilterExpression() As String
            Get
                FilterExpression = mvarFilterExpression
            End Get
            Set(ByVal Value As String)
                mvarFilterExpression = Value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' The output always has four segments, each ending in ';'. For example, item "Year" and
        ''' expression "2020" give "...ItemName:Year;...Expression:2020;". Item names or expressions
        ''' that contain ';' or a key text such as "Operator:" will not read back the same through
        ''' ParseString.
        ''' </summary>
        Public Function BuildString() As String
            Dim myReturnValue As String
            Dim myString As String

            myString = ""
            myString = myString & "ExpressionConnector:" & DeclaredName(FilterExpressionConnector) & ";"
            myString = myString & "ItemName:" & FilterItemName & ";"
            myString = myString & "Operator:" & DeclaredName(FilterOperator) & ";"
            myString = myString & "Expression:" & FilterExpression & ";"

            myReturnValue = myString
            Return myReturnValue
        End Function

        ''' <summary>
        ''' Returns True and overwrites all four fields only when an item name, an operator other
        ''' than OperatorNone and an expression were all found; otherwise it returns False and
        ''' leaves the object unchanged. For example, "ItemName:Year;Expression:2020;" has no
        ''' operator segment, so the result is False.
        ''' </summary>
        Public Function ParseString(MyString As String) As Boolean
            Dim myReturnValue As Boolean
            Dim myArray() As String
            Dim myCounter As Integer
            Dim myNextConnector As CVFunctionConnector
            Dim myNextOperator As CVFunctionOperator
            Dim myNextItemName As String
            Dim myValueName As String
            Dim myNextExpression As String
            Dim myError As Exception
            Dim myNextValueName As String

            ' These defaults apply to any key missing from the input; a missing connector stays
            ' ExpressionNone and still allows success.
            myNextConnector = CVFunctionConnector.ExpressionNone
            myNextItemName = ""
            myNextOperator = CVFunctionOperator.OperatorNone
            myNextExpression = ""

            ' Any exception, such as the one raised when MyString is Nothing, is swallowed by the
            ' empty Catch, and the checks below then report False.
            Try
                myArray = MyString.Split(";"c)

                If myArray Is Nothing Then
                    myReturnValue = False
                    Return myReturnValue
                End If

                If myArray.Length <= 0 Then
                    myReturnValue = False
                    Return myReturnValue
                End If

                ' Segments are handled left to right, so a key that appears twice keeps its last
                ' non-empty value; the empty segment after the trailing ';' is skipped.
                For myCounter = myArray.GetLowerBound(0) To myArray.GetUpperBound(0)
                    If Not myArray(myCounter) = "" Then
                        ' Select Case True takes the first Case whose key text occurs anywhere in
                        ' the segment, not only at its start, and Replace strips every occurrence
                        ' of that key, so a value holding a key text is assigned by whichever key
                        ' is tested first.
                        Select Case True
                            Case myArray(myCounter).Contains("ExpressionConnector:")
                                myArray(myCounter) = myArray(myCounter).Replace("ExpressionConnector:", "")
                                myArray(myCounter) = myArray(myCounter).Replace(";", "")
                                If Not myArray(myCounter) = "" Then
                                    myValueName = myArray(myCounter)
                                    ' A name that matches none of the listed members is ignored,
                                    ' leaving the connector at its earlier value.
                                    Select Case myValueName
                                        Case DeclaredName(CVFunctionConnector.ExpressionAnd)
                                            myNextConnector = CVFunctionConnector.ExpressionAnd
                                        Case DeclaredName(CVFunctionConnector.ExpressionAndNot)
                                            myNextConnector = CVFunctionConnector.ExpressionAndNot
                                        Case DeclaredName(CVFunctionConnector.ExpressionNone)
                                            myNextConnector = CVFunctionConnector.ExpressionNone
                                        Case DeclaredName(CVFunctionConnector.ExpressionOr)
                                            myNextConnector = CVFunctionConnector.ExpressionOr
                                        Case DeclaredName(CVFunctionConnector.ExpressionOrNot)
                                            myNextConnector = CVFunctionConnector.ExpressionOrNot
                                    End Select
                                End If

                            Case myArray(myCounter).Contains("ItemName:")
                                myArray(myCounter) = myArray(myCounter).Replace("ItemName:", "")
                                myArray(myCounter) = myArray(myCounter).Replace(";", "")
                                ' The value is kept exactly as written, including any spaces after
                                ' the colon, and is not checked against any list.
                                If Not myArray(myCounter) = "" Then
                                    myNextItemName = myArray(myCounter)
                                End If

                            Case myArray(myCounter).Contains("Operator:")
                                myArray(myCounter) = myArray(myCounter).Replace("Operator:", "")
                                myArray(myCounter) = myArray(myCounter).Replace(";", "")
                                If Not myArray(myCounter) = "" Then
                                    myNextValueName = myArray(myCounter)
                                    ' As with the connector, an unknown name leaves the operator
                                    ' unchanged, and an explicit OperatorNone still makes the
                                    ' parse fail below.
                                    Select Case myNextValueName
                                        Case DeclaredName(CVFunctionOperator.OperatorDifferent)
                                            myNextOperator = CVFunctionOperator.OperatorDifferent
                                        Case DeclaredName(CVFunctionOperator.OperatorEqual)
                                            myNextOperator = CVFunctionOperator.OperatorEqual
                                        Case DeclaredName(CVFunctionOperator.OperatorLess)
                                            myNextOperator = CVFunctionOperator.OperatorLess
                                        Case DeclaredName(CVFunctionOperator.OperatorLessOrEqual)
                                            myNextOperator = CVFunctionOperator.OperatorLessOrEqual
                                        Case DeclaredName(CVFunctionOperator.OperatorMore)
                                            myNextOperator = CVFunctionOperator.OperatorMore
                                        Case DeclaredName(CVFunctionOperator.OperatorMoreOrEqual)
                                            myNextOperator = CVFunctionOperator.OperatorMoreOrEqual
                                        Case DeclaredName(CVFunctionOperator.OperatorNone)
                                            myNextOperator = CVFunctionOperator.OperatorNone
                                    End Select
                                End If

                            Case myArray(myCounter).Contains("Expression:")
                                myArray(myCounter) = myArray(myCounter).Replace("Expression:", "")
                                myArray(myCounter) = myArray(myCounter).Replace(";", "")
                                If Not myArray(myCounter) = "" Then
                                    myNextExpression = myArray(myCounter)
                                End If
                        End Select
                    End If
                Next
            Catch myError
            End Try

            ' All three required parts are checked before any field is touched, so a failed parse
            ' never leaves a partly updated condition.
            If String.IsNullOrEmpty(myNextItemName) Then
                myReturnValue = False
            ElseIf myNextOperator = CVFunctionOperator.OperatorNone Then
                myReturnValue = False
            ElseIf String.IsNullOrEmpty(myNextExpression) Then
                myReturnValue = False
            Else
                mvarFilterExpressionConnector = myNextConnector
                mvarFilterItemName = myNextItemName
                mvarFilterOperator = myNextOperator
                mvarFilterExpression = myNextExpression
                myReturnValue = True
            End If

            Return myReturnValue
        End Function

#End Region

    End Class

    ''' <summary>
    ''' A plain ordered list of conditions, where each entry carries its own connector; it adds no
    ''' members beyond List.
    ''' </summary>
    Public Class ParserFilterConditions
        Inherits List(Of ParserFilterCondition)

#Region "declarations"

#End Region

#Region "Instance Management"

#End Region

    End Class
End Namespace
