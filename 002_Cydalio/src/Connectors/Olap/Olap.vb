' Holds one search condition on a member property (operator, property name, condition type and
' search value) and a list type for grouping several of them. Values are stored as given and read
' back through properties that satisfy IMemberPropertySearchCondition. The partial LevelSearch
' declaration adds no members here.
Imports System.Data.Common
Imports Cydalio.Common
Imports Cydalio.Common.Connectivity
Imports Cydalio.Common.Constants.CommonRoutines
Imports System

Namespace Connectors.Olap
Partial Public Class LevelSearch

End Class

''' <summary>
''' Does no validation, so null or empty strings pass through unchanged.
''' </summary>
Public Class MemberPropertySearchCondition
    Implements IMemberPropertySearchCondition

    Private mvarOperatorType As SearchOperatorTypeEnum 'local copy
    Private mvarConditionType As SearchConditionTypeEnum 'local copy
    Private mvarMemberPropertyName As String 'local copy
    Private mvarSearchValue As String 'local copy

    ''' <summary>
    ''' Both string parameters share a type, so swapping MemberPropertyName and SearchValue at a
    ''' call site compiles silently.
    ''' </summary>
    Public Sub New(OperatorType As SearchOperatorTypeEnum, MemberPropertyName As String, ConditionType As SearchConditionTypeEnum, SearchValue As String)
        mvarOperatorType = OperatorType
        mvarMemberPropertyName = MemberPropertyName
        mvarConditionType = ConditionType
        mvarSearchValue = SearchValue
    End Sub


    Public Property ConditionType() As SearchConditionTypeEnum Implements IMemberPropertySearchCondition.ConditionType
        Get
            ' Assigning to the property name sets the Get's return value, the same as Return.
            ConditionType = mvarConditionType
        End Get
        Set(value As SearchConditionTypeEnum)
            mvarConditionType = value
        End Set
    End Property
    Public Property MemberPropertyName() As String Implements IMemberPropertySearchCondition.MemberPropertyName
        Get
            MemberPropertyName = mvarMemberPropertyName
        End Get
        Set(value As String)
            mvarMemberPropertyName = value
        End Set
    End Property
    Public Property OperatorType() As SearchOperatorTypeEnum Implements IMemberPropertySearchCondition.OperatorType
        Get
            OperatorType = mvarOperatorType
        End Get
        Set(value As SearchOperatorTypeEnum)
            mvarOperatorType = value
        End Set
    End Property
    Public Property SearchValue() As String Implements IMemberPropertySearchCondition.SearchValue
        Get
            SearchValue = mvarSearchValue
        End Get
        Set(value As String)
            mvarSearchValue = value
        End Set
    End Property
End Class

''' <summary>
''' Keeps insertion order and allows duplicates; it holds the concrete class rather than the
''' interface.
''' </summary>
Public Class MemberPropertySearchConditions
    Inherits System.Collections.Generic.List(Of MemberPropertySearchCondition)

End Class

End Namespace
