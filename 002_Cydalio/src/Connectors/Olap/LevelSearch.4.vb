' Left out of the build: LevelSearch's member-search MDX written against another search API (names that exist nowhere); nothing calls it; see README.
Imports System.IO.StreamWriter
Imports System.Data.SqlClient
Imports Cydalio.Common.Utils
Imports Cydalio.Common.File
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Xml
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Member

Namespace Connectors.Olap
    Partial Public Class LevelSearch

#Region "SearchMdx"
#Region "SearchMdx(ByVal SearchConditions)"

        ''' <summary>
        '''   Busqueda en un Nivel
        ''' </summary>
        Public Overloads Shared Function SearchMdx(ByVal SearchConditions As SearchConditions) As String
            ' Every branch below assigns this, so the function returns either what a typed
            ' overload builds or String.Empty.
            Dim ResultMdx As String

            ' A Nothing or empty list ends here with String.Empty, and the short-circuiting
            ' AndAlso keeps Count from being read on Nothing.
            If Not SearchConditions Is Nothing AndAlso SearchConditions.Count > 0 Then
                ' Only the first item picks the overload, but the full list, first item included,
                ' is still handed on, so later items are not type-checked here.
                Dim FirstCondition As Object = SearchConditions(0)

                If TypeOf FirstCondition Is Member Then
                    ResultMdx = LevelSearch.SearchMdx(DirectCast(FirstCondition, Member), SearchConditions)

                ElseIf TypeOf FirstCondition Is Hierarchy Then
                    ' In this overload a Hierarchy first item yields no MDX, though the
                    ' three-argument overload dispatches it.
                    ResultMdx = String.Empty

                ElseIf TypeOf FirstCondition Is Level Then
                    ResultMdx = LevelSearch.SearchMdx(DirectCast(FirstCondition, Level), SearchConditions)

                Else
                    'Ninguna codición lo puede soportar, la expreción es inválida
                    ResultMdx = String.Empty
                End If
            Else
                ResultMdx = String.Empty
            End If

            Return ResultMdx
        End Function

#End Region
#Region "SearchMdx(ByVal SearchConditions, ByVal MyInnerMdx, ByVal MyIncludeDimProp)"

        ''' <summary>
        ''' This does the same first-item dispatch as above, passing the inner MDX and the
        ''' dimension-property flag through unchanged to the chosen overload.
        ''' </summary>
        Public Overloads Shared Function SearchMdx(ByVal SearchConditions As SearchConditions, ByVal MyInnerMdx As String, ByVal MyIncludeDimProp As Boolean) As String
            Dim ResultMdx As String

            ' As in the one-argument overload, Nothing and empty lists give String.Empty.
            If Not SearchConditions Is Nothing AndAlso SearchConditions.Count > 0 Then
                Dim FirstCondition As Object = SearchConditions(0)

                If TypeOf FirstCondition Is Member Then
                    ResultMdx = LevelSearch.SearchMdx(DirectCast(FirstCondition, Member), SearchConditions, MyInnerMdx, MyIncludeDimProp)

                ElseIf TypeOf FirstCondition Is Hierarchy Then
                    ' Here a Hierarchy first item reaches its own overload instead of returning an
                    ' empty string.
                    ResultMdx = LevelSearch.SearchMdx(DirectCast(FirstCondition, Hierarchy), SearchConditions, MyInnerMdx, MyIncludeDimProp)

                ElseIf TypeOf FirstCondition Is Level Then
                    ResultMdx = LevelSearch.SearchMdx(DirectCast(FirstCondition, Level), SearchConditions, MyInnerMdx, MyIncludeDimProp)

                Else
                    'Ninguna codición lo puede soportar, la expreción es inválida
                    ResultMdx = String.Empty
                End If
            Else
                ResultMdx = String.Empty
            End If

            ' An empty result without calling an overload means the list was Nothing, empty, or
            ' began with an unsupported type.
            Return ResultMdx
        End Function

#End Region
#End Region

    End Class
End Namespace
