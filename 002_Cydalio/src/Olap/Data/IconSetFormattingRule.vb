' Holds one icon-set formatting rule: the rule number, two operator/value thresholds and a
' threshold type, plus a collection of cells whose values feed percentage figures. ParserXMLNode
' fills the fields from child elements of an XML node, using the shared name lookups to turn
' element text into enum values. Caption and the default ImageIndex property map the rule number
' to a display caption and to a fixed icon for a given icon set. Sum, PercentInSeries and
' FormmatedPercentInSeries all read IconSetCells, which is created on first access, so the cells
' must be populated before those figures mean anything.
Imports System.Xml
Imports Cydalio.Common.Constants

Namespace Olap.Data
Public Class IconSetFormattingRule

#Region " Declarations "
    ''' <summary>
    ''' Only Rule1 through Rule5 get a distinct caption and icon; any other value falls to "Rule 0"
    ''' and the default icon.
    ''' </summary>
    Public Rule As IconSetsRuleEnum
    Public Value1 As Double
    Public Operator1 As IconSetsRuleOperatorEnum
    Public Value2 As Double
    Public Operator2 As IconSetsRuleOperatorEnum
    Public Type As IconSetsRuleTypeEnum

    ''' <summary>
    ''' Backing field for IconSetCells; it stays Nothing until that property is first read.
    ''' </summary>
    Private mvarIconSetCells As IconSetCells
#End Region

#Region " Constructors/Destructors "
    ''' <summary>
    ''' Defaults used when no XML is parsed: Rule1, both operators GreaterThan, both values 0.0, and
    ''' Percentage as the type.
    ''' </summary>
    Public Sub New()
        Rule = IconSetsRuleEnum.Rule1
        Operator1 = IconSetsRuleOperatorEnum.GreaterThan
        Value1 = 0.0
        Type = IconSetsRuleTypeEnum.Percentage
        Operator2 = IconSetsRuleOperatorEnum.GreaterThan
        Value2 = 0.0
    End Sub

#End Region


#Region " Load / Save Functions "

    ''' <summary>
    ''' Reads the elements Rule, Value1, Operator1, Value2, Operator2 and Type in that order and
    ''' returns True only when all six are present, non-empty and parsed; fields assigned before a
    ''' failure keep their new values.
    ''' </summary>
    Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
        Try
            Dim MyNode As XmlNode = Nothing

            '''' Rule
            MyNode = MySourceNode.SelectSingleNode("Rule")
            ' Exit Function returns the Boolean default False, so a missing or empty element stops
            ' parsing and leaves the later fields at their previous values.
            If MyNode Is Nothing Then Exit Function
            If String.IsNullOrEmpty(MyNode.InnerText) Then Exit Function
            Rule = IconSetFormattingRule.GetIconSetsRuleEnumString(MyNode.InnerText)

            '''' Value1
            MyNode = MySourceNode.SelectSingleNode("Value1")
            If MyNode Is Nothing Then Exit Function
            If String.IsNullOrEmpty(MyNode.InnerText) Then Exit Function
            ' XmlConvert reads the number culture-independently, so "1.5" parses the same
            ' everywhere; text such as "abc" throws and the Catch returns False.
            Value1 = System.Xml.XmlConvert.ToDouble(MyNode.InnerText)

            '''' Operator1
            MyNode = MySourceNode.SelectSingleNode("Operator1")
            If MyNode Is Nothing Then Exit Function
            If String.IsNullOrEmpty(MyNode.InnerText) Then Exit Function
            Operator1 = IconSetFormattingRule.GetIconSetsRuleOperatorEnumString(MyNode.InnerText)

            '''' Value2
            MyNode = MySourceNode.SelectSingleNode("Value2")
            If MyNode Is Nothing Then Exit Function
            If String.IsNullOrEmpty(MyNode.InnerText) Then Exit Function
            Value2 = System.Xml.XmlConvert.ToDouble(MyNode.InnerText)

            '''' Operator2
            MyNode = MySourceNode.SelectSingleNode("Operator2")
            If MyNode Is Nothing Then Exit Function
            If String.IsNullOrEmpty(MyNode.InnerText) Then Exit Function
            Operator2 = IconSetFormattingRule.GetIconSetsRuleOperatorEnumString(MyNode.InnerText)

            '''' Type
            MyNode = MySourceNode.SelectSingleNode("Type")
            If MyNode Is Nothing Then Exit Function
            If String.IsNullOrEmpty(MyNode.InnerText) Then Exit Function
            Type = IconSetFormattingRule.GetIconSetsRuleTypeEnumEnumString(MyNode.InnerText)

            ' ----------------------------------------------------
            ' Success
            ' ----------------------------------------------------
            Return True
        Catch ex As Exception
            ' ----------------------------------------------------
            ' Error
            ' ----------------------------------------------------
            Return False
        End Try
    End Function

#End Region

#Region " General Functions "

    ''' <summary>
    ''' Matches the text case-insensitively against the enum's names, so "percentage" or
    ''' "PERCENTAGE" yields the Percentage member, then parses the matched name exactly.
    ''' </summary>
    Public Shared Function GetIconSetsRuleTypeEnumEnumString(ByVal MyInnerText As String) As IconSetsRuleTypeEnum

        Dim MyArray() As String = Nothing
        Dim MyArrayString As String = Nothing
        Dim MyFlag As Boolean

        ' ----------------------------------------------
        ' Default
        ' ----------------------------------------------
        If String.IsNullOrEmpty(MyInnerText) Then Return IconSetsRuleTypeEnum.Percentage

        ' ----------------------------------------------
        ' 1. Load the String Array
        ' ----------------------------------------------
        MyArray = [Enum].GetNames(GetType(IconSetsRuleTypeEnum))

        ' ----------------------------------------------
        ' 2. Find the value in the string array
        ' ----------------------------------------------
        For Each MyArrayString In MyArray
            '' Compare
            MyFlag = MyInnerText.ToUpper.Equals(MyArrayString.ToUpper)
            '' OK
            If MyFlag Then
                ' ----------------------------------------------
                ' 3. Use the name to find the Item already there
                ' ----------------------------------------------
                Return CType([Enum].Parse(GetType(IconSetsRuleTypeEnum), MyArrayString), IconSetsRuleTypeEnum)
            End If
        Next

        ' Reached when no name matches, e.g. "foo"; unknown text becomes Percentage rather than
        ' raising an error.
        Return IconSetsRuleTypeEnum.Percentage

    End Function

    ''' <summary>
    ''' Same lookup as the type version, but empty or unmatched text becomes LessThan, which differs
    ''' from the GreaterThan default set by the constructor.
    ''' </summary>
    Public Shared Function GetIconSetsRuleOperatorEnumString(ByVal MyInnerText As String) As IconSetsRuleOperatorEnum
        Dim MyArray() As String = Nothing
        Dim MyArrayString As String = Nothing
        Dim MyFlag As Boolean

        ' ----------------------------------------------
        ' Default
        ' ----------------------------------------------
        If String.IsNullOrEmpty(MyInnerText) Then Return IconSetsRuleOperatorEnum.LessThan

        ' ----------------------------------------------
        ' 1. Load the String Array
        ' ----------------------------------------------
        MyArray = [Enum].GetNames(GetType(IconSetsRuleOperatorEnum))

        ' ----------------------------------------------
        ' 2. Find the value in the string array
        ' ----------------------------------------------
        For Each MyArrayString In MyArray
            '' Compare
            MyFlag = MyInnerText.ToUpper.Equals(MyArrayString.ToUpper)
            '' OK
            If MyFlag Then
                ' ----------------------------------------------
                ' 3. Use the name to find the Item already there
                ' ----------------------------------------------
                Return CType([Enum].Parse(GetType(IconSetsRuleOperatorEnum), MyArrayString), IconSetsRuleOperatorEnum)
            End If
        Next

        Return IconSetsRuleOperatorEnum.LessThan
    End Function

    ''' <summary>
    ''' Same case-insensitive name lookup; empty or unmatched text gives Rule1.
    ''' </summary>
    Public Shared Function GetIconSetsRuleEnumString(ByVal MyInnerText As String) As IconSetsRuleEnum
        Dim MyArray() As String = Nothing
        Dim MyArrayString As String = Nothing
        Dim MyFlag As Boolean

        ' ----------------------------------------------
        ' Default
        ' ----------------------------------------------
        If String.IsNullOrEmpty(MyInnerText) Then Return IconSetsRuleEnum.Rule1

        ' ----------------------------------------------
        ' 1. Load the String Array
        ' ----------------------------------------------
        MyArray = [Enum].GetNames(GetType(IconSetsRuleEnum))

        ' ----------------------------------------------
        ' 2. Find the value in the string array
        ' ----------------------------------------------
        For Each MyArrayString In MyArray
            '' Compare
            MyFlag = MyInnerText.ToUpper.Equals(MyArrayString.ToUpper)
            '' OK
            If MyFlag Then
                ' ----------------------------------------------
                ' 3. Use the name to find the Item already there
                ' ----------------------------------------------
                Return CType([Enum].Parse(GetType(IconSetsRuleEnum), MyArrayString), IconSetsRuleEnum)
            End If
        Next

        Return IconSetsRuleEnum.Rule1
    End Function

#End Region

    ''' <summary>
    ''' Copies the six settings into a new instance; the cell collection is not copied, so the clone
    ''' creates its own empty collection when first read.
    ''' </summary>
    Public Function Clone() As IconSetFormattingRule
        Dim MyValue As New IconSetFormattingRule
        MyValue.Rule = Rule
        MyValue.Value1 = Value1
        MyValue.Operator1 = Operator1
        MyValue.Value2 = Value2
        MyValue.Operator2 = Operator2
        MyValue.Type = Type
        Return MyValue
    End Function



    ''' <summary>
    ''' Caption is chosen from Rule alone, e.g. Rule3 gives "Rule 3".
    ''' </summary>
    Public ReadOnly Property Caption() As String
        Get
            ' ----------------------------------------------
            ' 1. Basic
            ' ----------------------------------------------
            If Rule = IconSetsRuleEnum.Rule1 Then Return "Rule 1"
            If Rule = IconSetsRuleEnum.Rule2 Then Return "Rule 2"
            If Rule = IconSetsRuleEnum.Rule3 Then Return "Rule 3"
            If Rule = IconSetsRuleEnum.Rule4 Then Return "Rule 4"
            If Rule = IconSetsRuleEnum.Rule5 Then Return "Rule 5"
            Return "Rule 0"
        End Get
    End Property

    ''' <summary>
    ''' Returns a fixed IconList16 value for each rule within the three supported icon sets; the
    ''' numbers are cast straight to the enum, so they must stay in step with the IconList16
    ''' members.
    ''' </summary>
    Default Public ReadOnly Property ImageIndex(ByVal MyIconSetsEnum As IconSetsEnum) As IconList16
        Get
            ' ----------------------------------------------
            ' Basic Characteristics
            ' ----------------------------------------------
            Select Case MyIconSetsEnum
                Case IconSetsEnum.Type3Arrows
                    If Rule = IconSetsRuleEnum.Rule1 Then Return CType(171, IconList16)
                    If Rule = IconSetsRuleEnum.Rule2 Then Return CType(172, IconList16)
                    If Rule = IconSetsRuleEnum.Rule3 Then Return CType(173, IconList16)
                    If Rule = IconSetsRuleEnum.Rule4 Then Return CType(174, IconList16)
                    If Rule = IconSetsRuleEnum.Rule5 Then Return CType(175, IconList16)

                Case IconSetsEnum.Type3ArrowsGray
                    If Rule = IconSetsRuleEnum.Rule1 Then Return CType(161, IconList16)
                    If Rule = IconSetsRuleEnum.Rule2 Then Return CType(162, IconList16)
                    If Rule = IconSetsRuleEnum.Rule3 Then Return CType(163, IconList16)
                    If Rule = IconSetsRuleEnum.Rule4 Then Return CType(164, IconList16)
                    If Rule = IconSetsRuleEnum.Rule5 Then Return CType(165, IconList16)

                Case IconSetsEnum.Type3TrafficLightsUnrimmed
                    If Rule = IconSetsRuleEnum.Rule1 Then Return CType(166, IconList16)
                    If Rule = IconSetsRuleEnum.Rule2 Then Return CType(167, IconList16)
                    If Rule = IconSetsRuleEnum.Rule3 Then Return CType(168, IconList16)
                    If Rule = IconSetsRuleEnum.Rule4 Then Return CType(169, IconList16)
                    If Rule = IconSetsRuleEnum.Rule5 Then Return CType(170, IconList16)

            End Select
            ' Reached for any other icon set, or for a supported set when Rule is outside
            ' Rule1–Rule5; Nothing here is the enum's zero value.
            Return Nothing
        End Get
    End Property

#Region " Items "

    ''' <summary>
    ''' Created lazily, so reading this property, including through Sum, never yields Nothing.
    ''' </summary>
    Public ReadOnly Property IconSetCells() As IconSetCells
        Get
            If mvarIconSetCells Is Nothing Then mvarIconSetCells = New IconSetCells
            Return mvarIconSetCells
        End Get
    End Property

#End Region

#Region " Value Functions "

    ''' <summary>
    ''' Recomputed on every read by adding each cell's Value; an empty collection gives 0.0.
    ''' </summary>
    Public ReadOnly Property Sum() As Double
        Get
            Dim MySum As Double = 0.0
            Dim MySingle As IconSetCell
            For Each MySingle In IconSetCells
                MySum += MySingle.Value
            Next
            Return MySum
        End Get
    End Property

    ''' <summary>
    ''' Multiplies the fraction by 100 and formats it with two decimals, a leading zero and digit
    ''' grouping, e.g. a fraction of 0.3 gives "30.00%" and 0.12345 gives "12.35%".
    ''' </summary>
    Public ReadOnly Property FormmatedPercentInSeries(ByVal MyValue As Double) As String
        Get
            Return FormatNumber(PercentInSeries(MyValue) * 100.0, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    ''' <summary>
    ''' Gives MyValue as a fraction of the cell total, e.g. cells 10, 30 and 60 sum to 100, so
    ''' MyValue 30 gives 0.3.
    ''' </summary>
    Public ReadOnly Property PercentInSeries(ByVal MyValue As Double) As Double
        Get
            ' A zero total returns 0.0 instead of dividing by zero; a zero value returns 0.0
            ' directly. Sum is read twice here, so the cells are walked twice.
            If Sum <> 0.0 AndAlso MyValue <> 0.0 Then
                Return MyValue / Sum
            Else
                Return 0.0
            End If
        End Get
    End Property

#End Region

End Class
End Namespace
