' Holds one search condition anchored on an OLAP Hierarchy, Level or Member: an operator, a
' condition type, a search value, a result cap, and optional sub-conditions on member properties.
' CreateInstance checks the exact runtime type of the object it is given and calls the matching
' constructor. Every constructor stores the anchor in a single Object field, and most set the
' searched property to "Name". IsValid checks each member-property sub-condition against the
' property captions of the anchor's level. GetXML writes the condition and its sub-conditions as
' an XML fragment with every value in a CDATA section.
Imports System.Xml
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Enumerations

Namespace Connectors.Olap
Public Class SearchCondition
    Implements ISearchCondition
    ''' <summary>
    ''' Holds a Hierarchy, Level or Member as Object, so IsValid has to test its exact type before
    ''' it can use it.
    ''' </summary>
    Private mvarOwner As Object
    Private mvarPropertyName As String
    Private mvarOperatorType As SearchOperatorTypeEnum
    Private mvarConditionType As SearchConditionTypeEnum
    Private mvarSearchValue As String
    ''' <summary>
    ''' Constructors without a MaxCount argument set this to 0, and the MaxCount setter never stores
    ''' a value below 0.
    ''' </summary>
    Private mvarMaxCount As Integer
    ''' <summary>
    ''' Can be Nothing if a caller passes Nothing to a constructor or assigns it through the
    ''' property, so IncludesMemberProperties and GetXML test for Nothing before they read Count.
    ''' </summary>
    Private mvarMemberPropertyConditions As MemberPropertySearchConditions

    ''' <summary>
    ''' Compares types with GetType Is GetType, which is an exact match, so a subclass of Member,
    ''' Level or Hierarchy falls through to Case Else. Select Case True takes the first Case whose
    ''' test is True.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyObject As Object, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String) As SearchCondition
        Dim LocalMember As Member
        Dim LocalLevel As Level
        Dim LocalHierarchy As Hierarchy

        ' Returns Nothing at once because MyObject.GetType would throw on a Nothing reference.
        If MyObject Is Nothing Then
            CreateInstance = Nothing
            Exit Function
        End If

        Select Case True
            Case MyObject.GetType Is GetType(Member)
                LocalMember = CType(MyObject, Member)
                CreateInstance = New SearchCondition(LocalMember, OperatorType, ConditionType, SearchValue)
            Case MyObject.GetType Is GetType(Level)
                LocalLevel = CType(MyObject, Level)
                CreateInstance = New SearchCondition(LocalLevel, OperatorType, ConditionType, SearchValue)
            Case MyObject.GetType Is GetType(Hierarchy)
                LocalHierarchy = CType(MyObject, Hierarchy)
                CreateInstance = New SearchCondition(LocalHierarchy, OperatorType, ConditionType, SearchValue)
            ' Any other type also gives Nothing, so callers must check the result before they use
            ' it.
            Case Else
                CreateInstance = Nothing
        End Select

    End Function

    ''' <summary>
    ''' The only Hierarchy constructor: it takes no MaxCount and no sub-conditions. The ByRef
    ''' parameters in all constructors are only read and never assigned, so the caller's variable is
    ''' left unchanged.
    ''' </summary>
    Public Sub New(ByRef MyHierarchy As Hierarchy, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String)

        mvarOwner = MyHierarchy
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = 0
        ' Starts with an empty collection rather than Nothing, so IncludesMemberProperties returns
        ' False and GetXML writes no sub-condition elements.
        mvarMemberPropertyConditions = New MemberPropertySearchConditions

    End Sub


    Public Sub New(ByRef StartLevel As Level, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String)
        mvarOwner = StartLevel
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = 0
        mvarMemberPropertyConditions = New MemberPropertySearchConditions

    End Sub

    ''' <summary>
    ''' MaxCount is stored as given, without the clamping that the MaxCount setter applies.
    ''' </summary>
    Public Sub New(ByRef StartLevel As Level, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByVal MaxCount As Integer)
        mvarOwner = StartLevel
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = MaxCount
        mvarMemberPropertyConditions = New MemberPropertySearchConditions

    End Sub

    ''' <summary>
    ''' Stores the collection the caller passes instead of creating an empty one. If that collection
    ''' is Nothing, IncludesMemberProperties returns False.
    ''' </summary>
    Public Sub New(ByRef StartLevel As Level, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByRef MemberPropertyConditions As MemberPropertySearchConditions)
        mvarOwner = StartLevel
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = 0
        mvarMemberPropertyConditions = MemberPropertyConditions

    End Sub

    Public Sub New(ByRef StartLevel As Level, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByVal MaxCount As Integer, ByRef MemberPropertyConditions As MemberPropertySearchConditions)
        mvarOwner = StartLevel
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = MaxCount
        mvarMemberPropertyConditions = MemberPropertyConditions

    End Sub

    ''' <summary>
    ''' Only this overload and its Member counterpart let the searched property be something other
    ''' than "Name". PropertyName has no setter, so this is the only way to change it on a Level
    ''' anchor.
    ''' </summary>
    Public Sub New(ByRef StartLevel As Level, ByVal PropertyName As String, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByVal MaxCount As Integer, ByRef MemberPropertyConditions As MemberPropertySearchConditions)
        mvarOwner = StartLevel
        mvarPropertyName = PropertyName
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = MaxCount
        mvarMemberPropertyConditions = MemberPropertyConditions

    End Sub

    Public Sub New(ByRef StartMember As Member, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String)
        mvarOwner = StartMember
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = 0
        mvarMemberPropertyConditions = New MemberPropertySearchConditions
    End Sub

    Public Sub New(ByRef StartMember As Member, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByVal MaxCount As Integer)
        mvarOwner = StartMember
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = MaxCount
        mvarMemberPropertyConditions = New MemberPropertySearchConditions

    End Sub

    Public Sub New(ByRef StartMember As Member, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByRef MemberPropertyConditions As MemberPropertySearchConditions)
        mvarOwner = StartMember
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = 0
        mvarMemberPropertyConditions = MemberPropertyConditions

    End Sub

    Public Sub New(ByRef StartMember As Member, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByVal MaxCount As Integer, ByRef MemberPropertyConditions As MemberPropertySearchConditions)
        mvarOwner = StartMember
        mvarPropertyName = "Name"
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = MaxCount
        mvarMemberPropertyConditions = MemberPropertyConditions

    End Sub

    ''' <summary>
    ''' The Member form of the overload that takes an explicit PropertyName.
    ''' </summary>
    Public Sub New(ByRef StartMember As Member, ByVal PropertyName As String, ByVal OperatorType As SearchOperatorTypeEnum, ByVal ConditionType As SearchConditionTypeEnum, ByVal SearchValue As String, ByVal MaxCount As Integer, ByRef MemberPropertyConditions As MemberPropertySearchConditions)
        mvarOwner = StartMember
        mvarPropertyName = PropertyName
        mvarOperatorType = OperatorType
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
        mvarMaxCount = MaxCount
        mvarMemberPropertyConditions = MemberPropertyConditions

    End Sub

    Public ReadOnly Property Owner As Object Implements ISearchCondition.Owner
        Get
            Return mvarOwner
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the collection exists and holds at least one sub-condition. IsValid
    ''' uses this to skip the caption checks entirely.
    ''' </summary>
    Public ReadOnly Property IncludesMemberProperties As Boolean Implements ISearchCondition.IncludesMemberProperties
        Get
            If mvarMemberPropertyConditions IsNot Nothing AndAlso mvarMemberPropertyConditions.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property OperatorType As SearchOperatorTypeEnum Implements ISearchCondition.OperatorType
        Get
            Return mvarOperatorType
        End Get
        Set(ByVal value As SearchOperatorTypeEnum)
            mvarOperatorType = value
        End Set
    End Property

    Public ReadOnly Property PropertyName As String Implements ISearchCondition.PropertyName
        Get
            Return mvarPropertyName
        End Get
    End Property

    Public Property ConditionType As SearchConditionTypeEnum Implements ISearchCondition.ConditionType
        Get
            Return mvarConditionType
        End Get
        Set(ByVal value As SearchConditionTypeEnum)
            mvarConditionType = value
        End Set
    End Property

    Public Property SearchValue As String Implements ISearchCondition.SearchValue
        Get
            Return mvarSearchValue
        End Get
        Set(ByVal value As String)
            mvarSearchValue = value
        End Set
    End Property

    Public Property MaxCount As Integer Implements ISearchCondition.MaxCount
        Get
            Return mvarMaxCount
        End Get
        Set(ByVal value As Integer)
            ' Clamps negative values to 0. For example, setting -5 stores 0, and setting 3 stores
            ' 3.
            If value >= 0 Then
                mvarMaxCount = value
            Else
                mvarMaxCount = 0
            End If
        End Set
    End Property

    Public Property MemberPropertyConditions As MemberPropertySearchConditions Implements ISearchCondition.MemberPropertyConditions
        Get
            Return mvarMemberPropertyConditions
        End Get
        Set(ByVal value As MemberPropertySearchConditions)
            mvarMemberPropertyConditions = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False only in two cases: there is no Owner, or a sub-condition names a property that
    ''' is not among the captions of the owner's level properties. With no sub-conditions, or with a
    ''' Hierarchy or any other owner type, the result is True.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean Implements ISearchCondition.IsValid
        Get
            Dim intMemberPropertyIndex As Integer
            Dim blnIsValid As Boolean
            Dim intLevelIndex As Integer
            Dim blnIsFound As Boolean
            Dim LocalLevel As Level
            Dim MemberLevel As Level

            ' A missing owner makes the condition invalid whatever sub-conditions it holds.
            If Me.Owner Is Nothing Then
                blnIsValid = False
            ElseIf Not Me.IncludesMemberProperties Then
                blnIsValid = True
            Else
                ' Validate MemberProperty, if any
                '----------------------------------------------------------------------------------------
                Select Case True
                    ' A Hierarchy owner is always valid, because no level is checked for property
                    ' captions.
                    Case Me.Owner.GetType Is GetType(Hierarchy)
                        blnIsValid = True
                    Case Me.Owner.GetType Is GetType(Level)
                        LocalLevel = CType(Me.Owner, Level)
                        ' If the level has no LevelProperties, whether Nothing or empty, the loop
                        ' is skipped and the condition counts as valid. Otherwise every
                        ' sub-condition must match a Caption. For example, with sub-conditions
                        ' "Color" and "Size" and captions "Color" and "Weight", "Color" is found
                        ' but "Size" is not, so the property returns False.
                        If LocalLevel.LevelProperties IsNot Nothing AndAlso LocalLevel.LevelProperties.Count > 0 Then
                            For intMemberPropertyIndex = 0 To mvarMemberPropertyConditions.Count - 1
                                blnIsFound = False
                                For intLevelIndex = 0 To LocalLevel.LevelProperties.Count - 1
                                    If mvarMemberPropertyConditions(intMemberPropertyIndex).MemberPropertyName = LocalLevel.LevelProperties(intLevelIndex).Caption Then
                                        blnIsFound = True
                                        Exit For
                                    End If
                                Next
                                ' Returns at the first sub-condition that has no matching caption,
                                ' so the remaining sub-conditions are never checked.
                                If Not blnIsFound Then
                                    blnIsValid = False
                                    Return blnIsValid
                                End If
                            Next
                        End If
                        blnIsValid = True
                    Case Me.Owner.GetType Is GetType(Member)
                        ' A Member owner is checked against the property captions of its own
                        ' Level, with the same rules as a Level owner.
                        MemberLevel = CType(CType(Me.Owner, Member).Level, Level)
                        If MemberLevel.LevelProperties IsNot Nothing AndAlso MemberLevel.LevelProperties.Count > 0 Then
                            For intMemberPropertyIndex = 0 To mvarMemberPropertyConditions.Count - 1
                                blnIsFound = False
                                For intLevelIndex = 0 To MemberLevel.LevelProperties.Count - 1
                                    If mvarMemberPropertyConditions(intMemberPropertyIndex).MemberPropertyName = MemberLevel.LevelProperties(intLevelIndex).Caption Then
                                        blnIsFound = True
                                        Exit For
                                    End If
                                Next
                                If Not blnIsFound Then
                                    blnIsValid = False
                                    Return blnIsValid
                                End If
                            Next
                        End If
                        blnIsValid = True
                    ' Any other owner type is treated as valid.
                    Case Else
                        blnIsValid = True
                End Select
            End If

            Return blnIsValid
        End Get
    End Property

    ''' <summary>
    ''' Builds a &lt;SearchCondition&gt; element with Operator, Condition, SearchValue and MaxCount
    ''' children, then appends one &lt;MemberPropertySearchCondition&gt; element per sub-condition
    ''' in enumeration order. Each template has a single "XXX" placeholder, and Replace swaps it for
    ''' the value.
    ''' </summary>
    Public Function GetXML() As String
        Dim strReturnValue As String
        Dim stgSBO As System.Text.StringBuilder
        Dim LocalCondition As MemberPropertySearchCondition
        Dim SBOEnumerator As System.Collections.Generic.List(Of MemberPropertySearchCondition).Enumerator
        Dim blnContinue As Boolean

        stgSBO = New System.Text.StringBuilder("<SearchCondition>")

        ' Enum values are written as their integer codes through XmlConvert. For example, an
        ' operator whose value is 2 is written as <Operator><![CDATA[2]]></Operator>.
        stgSBO.Append(Replace("<Operator><![CDATA[XXX]]></Operator>", "XXX", XmlConvert.ToString(CInt(Me.OperatorType))))
        stgSBO.Append(Replace("<Condition><![CDATA[XXX]]></Condition>", "XXX", XmlConvert.ToString(CInt(CType(Me, SearchCondition).ConditionType))))
        ' The search value is inserted as it is. The CDATA wrapper lets characters such as < and &
        ' pass through without escaping.
        stgSBO.Append(Replace("<SearchValue><![CDATA[XXX]]></SearchValue>", "XXX", CType(Me, SearchCondition).SearchValue))
        stgSBO.Append(Replace("<MaxCount><![CDATA[XXX]]></MaxCount>", "XXX", XmlConvert.ToString(CType(Me, SearchCondition).MaxCount)))

        ' blnContinue starts as False and becomes True only when the collection exists and is not
        ' empty. Otherwise the sub-condition loop is skipped.
        If CType(Me, SearchCondition).MemberPropertyConditions Is Nothing = False Then
            If CType(Me, SearchCondition).MemberPropertyConditions.Count > 0 Then
                blnContinue = True
            End If
        End If

        If blnContinue = True Then
            Try
                ' Walks the collection with a List enumerator. Changing the collection while this
                ' loop runs makes MoveNext throw InvalidOperationException.
                SBOEnumerator = CType(Me, SearchCondition).MemberPropertyConditions.GetEnumerator()
                Do While SBOEnumerator.MoveNext
                    LocalCondition = SBOEnumerator.Current

                    ' Each sub-condition gets its own wrapper element holding the operator,
                    ' condition, property name and search value, in that order.
                    stgSBO.Append("<MemberPropertySearchCondition>")
                    stgSBO.Append(Replace("<Operator><![CDATA[XXX]]></Operator>", "XXX", XmlConvert.ToString(CInt(CType(LocalCondition, MemberPropertySearchCondition).OperatorType))))
                    stgSBO.Append(Replace("<Condition><![CDATA[XXX]]></Condition>", "XXX", XmlConvert.ToString(CInt(CType(LocalCondition, MemberPropertySearchCondition).ConditionType))))
                    stgSBO.Append(Replace("<MemberPropertyName><![CDATA[XXX]]></MemberPropertyName>", "XXX", CType(LocalCondition, MemberPropertySearchCondition).MemberPropertyName))
                    stgSBO.Append(Replace("<SearchValue><![CDATA[XXX]]></SearchValue>", "XXX", CType(LocalCondition, MemberPropertySearchCondition).SearchValue))
                    stgSBO.Append("</MemberPropertySearchCondition>")

                Loop
            Finally
                ' Disposes the enumerator even when an Append inside the loop throws.
                SBOEnumerator.Dispose()
            End Try
        End If

        ' Closes the root element, so the fragment is well formed whether or not any sub-condition
        ' elements were written.
        stgSBO.Append("</SearchCondition>")

        strReturnValue = stgSBO.ToString
        Return strReturnValue

    End Function

End Class
End Namespace
