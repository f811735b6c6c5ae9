Imports System.ComponentModel
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Data
Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' MemberProperties  Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotCellComment
        ''' <summary>
        ''' Returs column Index 
        ''' </summary>
        ''' <remarks></remarks>
        Property PivotMeasure As String

        ''' <summary>
        ''' Returs column Index 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Cell As Object

        ''' <summary>
        ''' Returs Row Index 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Row() As Integer

        ''' <summary>
        ''' Returs Row Index 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Col() As Integer

        ''' <summary>
        ''' Members
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Members() As CVStrings

        ''' <summary>
        ''' Comments 
        ''' </summary>
        ''' <remarks></remarks>
        Property Comments() As String

    End Interface
#End Region

    ''' <summary>
    ''' MemberProperties  Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotCellNote
        ''' <summary>
        ''' Returs column Index 
        ''' </summary>
        ''' <remarks></remarks>
        Property PivotMeasure() As String

        ''' <summary>
        ''' Returs column Index 
        ''' </summary>
        ''' <remarks></remarks>
        Property Cell() As Object

        ''' <summary>
        ''' Returs Row Index 
        ''' </summary>
        ''' <remarks></remarks>
        Property Row() As Integer

        ''' <summary>
        ''' Returs Row Index 
        ''' </summary>
        ''' <remarks></remarks>
        Property Col() As Integer

        ''' <summary>
        ''' Members
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Members() As CVStrings

        ''' <summary>
        ''' Comments 
        ''' </summary>
        ''' <remarks></remarks>
        Property Comments() As String
    End Interface
End Namespace
