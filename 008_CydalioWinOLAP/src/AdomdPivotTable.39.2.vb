' Resolves a pivot filter into the cube members it selects, for the ADOMD-backed pivot table. The
' filter's level is used directly when it is a member the cube knows; otherwise the parser's
' selected filters supply the members, falling back to the level member itself when they yield
' none.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win
Imports Cydalio.Olap.Ribbon
Imports Cydalio.Common.Cursors
Imports Cydalio.Common.Enums
Imports Cydalio.Olap.Data.PivotLayout
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Micorosoft.AnalysisServices.AdomdClient
Imports ADO = Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Each guard returns an empty list instead of throwing, so callers must handle a zero count.
    ''' </summary>
    Private Function ExtractDimensionMembers(MyFilter As PivotFilter) As Members

        Dim MyMembers As New Members
        Dim MyMember As Member
        Dim MyIsExit As Boolean

        If MyFilter Is Nothing Then
            Return MyMembers
        End If

        If MyFilter.Heirarchy Is Nothing Then
            Return MyMembers
        End If

        If Not MyFilter.IsSelected Then
            Return MyMembers
        End If

        If MyFilter.Level Is Nothing Then
            Return MyMembers
        End If

        ' A level that is not a Member casts to Nothing, which skips the cube check and forces the
        ' parser lookup.
        MyMember = TryCast(MyFilter.Level, Member)
        MyIsExit = False

        If MyMember IsNot Nothing Then

            Dim MyCubeMember As Member = Me.Cube.GetMember(MyMember.Id)
            ' Only a level member the cube finds by Id skips the parser lookup below.
            MyIsExit = MyCubeMember IsNot Nothing

        End If

        If Not MyIsExit Then

            If Me.Pivot IsNot Nothing Then

                If Not IsNothing(Me.Pivot.Filters) Then

                    ' The parser path runs only when the pivot holds a filter with this filter's
                    ' name.
                    If Me.Pivot.Filters.Contains(MyFilter.Name) Then

                        If mvarParserBuilder IsNot Nothing Then

                            If mvarParserBuilder.Parser.SelectedFilters IsNot Nothing Then

                                If mvarParserBuilder.Parser.SelectedFilters.Count > 0 Then

                                    For Each MyOP As ParserObject In mvarParserBuilder.Parser.SelectedFilters

                                        ' Selected filters are matched by their parent's name
                                        ' against the hierarchy id, and the member added is
                                        ' looked up by its own Id, so one the cube lacks adds
                                        ' nothing.
                                        If MyOP.Parent.Name.Equals(MyFilter.Heirarchy.Id) Then

                                            Dim MyAddMember As Member = Me.Cube.GetMember(MyOP.Id)

                                            If MyAddMember IsNot Nothing Then
                                                MyMembers.Add(MyAddMember)
                                            End If

                                        End If

                                    Next

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' With no level member there is nothing to fall back on, so the parser results are
        ' returned even when empty.
        If MyMember Is Nothing Then
            Return MyMembers
        End If

        If MyMembers.Count <> 0 Then
            Return MyMembers
        End If

        ' The fallback adds the level member even if the cube lookup failed: a known member gives
        ' a one-item list, and an unknown one with no parser matches does too.
        MyMembers.Add(MyMember)

        Return MyMembers
    End Function



End Class
