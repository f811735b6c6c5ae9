' Holds the icon-set conditional formatting settings of one pivot measure: which icon set is used,
' what it applies to, and an ordered list of rules. ParserXMLNode fills these from an XML node,
' using the two shared name-to-enum helpers and IconSetFormattingRule's own parser for each rule
' element. Clone copies the settings onto a new instance bound to a different measure, cloning
' each rule and the parser objects. The rule list and parser objects are created lazily, so their
' properties never return Nothing.
Imports Cydalio.Olap.Data
Imports System.Xml
Imports Cydalio.Utilities

Namespace Olap.Data

#Region "Icon set formatting"

    Public Class IconSetFormattingRules
        Inherits List(Of IconSetFormattingRule)

        ''' <summary>
        ''' Copies the list by cloning each rule, so changing the copy leaves the source rules
        ''' untouched; an empty list yields an empty copy.
        ''' </summary>
        Public Function Clone() As IconSetFormattingRules

            Dim myIconSetFormattingRules As New IconSetFormattingRules

            If Me.Count > 0 Then
                For Each myIconSetFormattingRule As IconSetFormattingRule In Me
                    myIconSetFormattingRules.Add(myIconSetFormattingRule.Clone)
                Next
            End If

            Return myIconSetFormattingRules
        End Function

    End Class

    Public Class IconSetFormatting

        Private mvarPivotMeasure As PivotMeasure

        Private mvarIconSetsEnum As IconSetsEnum
        Private mvarIconSetAppliesEnum As IconSetAppliesEnum
        Private mvarIconSetFormattingRules As IconSetFormattingRules

        Private mvarParserObjects As Cydalio.OlapParser.ParserObjects

        Public Sub New(ByVal MyPivotMeasure As PivotMeasure)

            mvarPivotMeasure = MyPivotMeasure

            mvarIconSetsEnum = IconSetsEnum.Ratings5
            mvarIconSetAppliesEnum = IconSetAppliesEnum.ISA_Series

            mvarParserObjects = New Cydalio.OlapParser.ParserObjects
        End Sub

        ''' <summary>
        ''' Returns False when either enum element is missing or empty, or when any exception is
        ''' thrown; the rules element is optional. Fields assigned before a failure keep their new
        ''' values, so a False result can leave the object partly updated.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean

            Try

                Dim mySelectXmlNode As XmlNode = Nothing

                mySelectXmlNode = MySourceNode.SelectSingleNode("IconSetsEnum")
                If mySelectXmlNode Is Nothing Then
                    Return False
                End If

                If String.IsNullOrEmpty(mySelectXmlNode.InnerText) Then
                    Return False
                End If

                ' Unrecognised text does not fail here; it falls back to the helper's default.
                mvarIconSetsEnum = GetIconSetsEnumString(mySelectXmlNode.InnerText)

                mySelectXmlNode = MySourceNode.SelectSingleNode("IconSetAppliesEnum")
                If mySelectXmlNode Is Nothing Then
                    Return False
                End If

                If String.IsNullOrEmpty(mySelectXmlNode.InnerText) Then
                    Return False
                End If

                mvarIconSetAppliesEnum = GetIconSetAppliesEnumString(mySelectXmlNode.InnerText)

                ' The rules container element is looked up by the rule-list type's class name, so
                ' renaming that class changes the expected XML.
                mySelectXmlNode = MySourceNode.SelectSingleNode(GetType(IconSetFormattingRules).Name)
                If mySelectXmlNode IsNot Nothing AndAlso mySelectXmlNode.ChildNodes.Count > 0 Then

                    Dim myEnumerator As IEnumerator = Nothing
                    Dim myChildXmlNode As XmlNode
                    Dim myIconSetFormattingRule As IconSetFormattingRule

                    Dim myResult As Boolean

                    Try
                        ' Iterated through an explicit enumerator so it can be disposed in the
                        ' Finally block if it implements IDisposable.
                        myEnumerator = mySelectXmlNode.ChildNodes.GetEnumerator

                        While myEnumerator.MoveNext
                            myChildXmlNode = CType(myEnumerator.Current, XmlNode)

                            If myChildXmlNode.Name.Equals(GetType(IconSetFormattingRule).Name) AndAlso myChildXmlNode.ChildNodes IsNot Nothing AndAlso mySelectXmlNode.ChildNodes.Count > 0 Then
                                myIconSetFormattingRule = New IconSetFormattingRule

                                ' Rules that fail to parse are skipped silently, and parsed rules
                                ' are appended to whatever the list already holds, so parsing
                                ' twice duplicates rules.
                                myResult = myIconSetFormattingRule.ParserXMLNode(myChildXmlNode)

                                If myResult Then
                                    IconSetFormattingRules.Add(myIconSetFormattingRule)
                                End If
                            End If
                        End While

                    Finally
                        If myEnumerator IsNot Nothing AndAlso TypeOf myEnumerator Is IDisposable Then DirectCast(myEnumerator, IDisposable).Dispose()
                    End Try

                End If

                Return True

            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Matches case-insensitively by upper-casing both sides, e.g. "ratings5" returns Ratings5.
        ''' Empty, Nothing or unmatched text returns Ratings5, the same value the constructor sets.
        ''' </summary>
        Public Shared Function GetIconSetsEnumString(ByVal MyInnerText As String) As IconSetsEnum

            If Not String.IsNullOrEmpty(MyInnerText) Then
                For Each myString As String In [Enum].GetNames(GetType(IconSetsEnum))
                    If MyInnerText.ToUpper.Equals(myString.ToUpper) Then
                        Return CType([Enum].Parse(GetType(IconSetsEnum), myString), IconSetsEnum)
                    End If
                Next
            End If

            Return IconSetsEnum.Ratings5

        End Function

        ''' <summary>
        ''' Matches case-insensitively like GetIconSetsEnumString, e.g. "isa_series" returns
        ''' ISA_Series. The fallback is ISA_None, which is not the constructor's ISA_Series default,
        ''' so a stored value that matches no name switches the formatting to ISA_None.
        ''' </summary>
        Public Shared Function GetIconSetAppliesEnumString(ByVal MyInnerText As String) As IconSetAppliesEnum

            If Not String.IsNullOrEmpty(MyInnerText) Then
                For Each myString As String In [Enum].GetNames(GetType(IconSetAppliesEnum))
                    If MyInnerText.ToUpper.Equals(myString.ToUpper) Then
                        Return CType([Enum].Parse(GetType(IconSetAppliesEnum), myString), IconSetAppliesEnum)
                    End If
                Next
            End If

            Return IconSetAppliesEnum.ISA_None

        End Function

        Public ReadOnly Property PivotMeasure() As PivotMeasure
            Get
                Return mvarPivotMeasure
            End Get
        End Property

        Public Property IconSetsEnum() As IconSetsEnum
            Get
                Return mvarIconSetsEnum
            End Get
            Set(ByVal value As IconSetsEnum)
                mvarIconSetsEnum = value
            End Set
        End Property

        Public Property IconSetAppliesEnum() As IconSetAppliesEnum
            Get
                Return mvarIconSetAppliesEnum
            End Get
            Set(ByVal value As IconSetAppliesEnum)
                mvarIconSetAppliesEnum = value
            End Set
        End Property

        ''' <summary>
        ''' Created on first access, so callers and ParserXMLNode can add rules without a null
        ''' check.
        ''' </summary>
        Public ReadOnly Property IconSetFormattingRules As IconSetFormattingRules
            Get
                If mvarIconSetFormattingRules Is Nothing Then
                    mvarIconSetFormattingRules = New IconSetFormattingRules
                End If

                Return mvarIconSetFormattingRules
            End Get
        End Property

        Public ReadOnly Property ParserObjects As Cydalio.OlapParser.ParserObjects
            Get
                If mvarParserObjects Is Nothing Then
                    mvarParserObjects = New Cydalio.OlapParser.ParserObjects
                End If

                Return mvarParserObjects
            End Get
        End Property

        ''' <summary>
        ''' Builds the copy for the given measure instead of this one's, so the copy's PivotMeasure
        ''' points at the new owner. Reading the rules through the property creates an empty list if
        ''' none exists yet, so the copy always gets its own list.
        ''' </summary>
        Public Function Clone(ByVal MyPivotMeasure As PivotMeasure) As IconSetFormatting

            Dim myNew As New IconSetFormatting(MyPivotMeasure)

            myNew.mvarIconSetsEnum = mvarIconSetsEnum
            myNew.mvarIconSetAppliesEnum = mvarIconSetAppliesEnum
            myNew.mvarIconSetFormattingRules = IconSetFormattingRules.Clone

            ' Reads the field directly rather than through the lazy property, relying on the
            ' constructor having already created it.
            myNew.mvarParserObjects = mvarParserObjects.Clone

            Return myNew
        End Function

    End Class

#End Region

End Namespace
