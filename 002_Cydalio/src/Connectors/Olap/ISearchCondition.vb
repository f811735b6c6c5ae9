Imports System.ComponentModel

Imports Cydalio.Common.ErrorInfo

Namespace Connectors.Olap
#Region "Interfaces"
    ''' <summary>
    ''' ISearchCondition 
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISearchCondition
        ''' <summary>
        ''' Return 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Owner As Object
        ''' <summary>
        ''' Return 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IncludesMemberProperties As Boolean
        ''' <summary>
        ''' Return 
        ''' </summary>
        ''' <remarks></remarks>
        Property OperatorType As SearchOperatorTypeEnum
        ''' <summary>
        ''' Return 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PropertyName As String
        ''' <summary>
        ''' Return 
        ''' </summary>
        ''' <remarks></remarks>

        Property ConditionType As SearchConditionTypeEnum

        ''' <summary>
        ''' Return 
        ''' </summary>
        ''' <remarks></remarks>

        Property SearchValue As String

        ''' <summary>
        ''' The interface sets no range for this count. Implementations decide what 0 or a negative
        ''' value means.
        ''' </summary>
        Property MaxCount() As Integer

        Property MemberPropertyConditions() As MemberPropertySearchConditions

        ''' <summary>
        ''' This property is read-only, so a caller cannot mark a condition valid. Check it before
        ''' using ConditionType and SearchValue.
        ''' </summary>
        ReadOnly Property IsValid() As Boolean

    End Interface
#End Region
End Namespace
