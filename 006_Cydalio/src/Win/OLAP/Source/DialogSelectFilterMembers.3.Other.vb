' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Win.DropDownUserControls
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Win.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls.[Dim]

Namespace Win.OLAP.Source
Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.3.vb: SelectLevelMembers, which only the moved search handler calls; written for another designer of the dialog (TreeViewMembers as a member, btnApply, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet).

    Private Function SelectLevelMembers(ByRef StartLevel As Level) As Members

        ' With no filter set on the search dialog, the option stays None and Nothing is returned.
        Dim filterOption As FilterOptionEnum = FilterOptionEnum.None
        Dim members As Members = Nothing

        ' The search dialog is built for the start level against the current server and is
        ' disposed in the Finally block, even if showing it throws.
        Dim dialogSearchMembersComplex As New DialogSearchMembersComplex(StartLevel, Me.Server, False)

        Try
            dialogSearchMembersComplex.Owner = Me

            If dialogSearchMembersComplex.IsFilterSet Then
                filterOption = dialogSearchMembersComplex.FilterOption
            End If

            dialogSearchMembersComplex.ShowDialog()

            Dim option1 As FilterOptionEnum = filterOption
            Dim memberSearchConditionsSimple As SearchConditions = Nothing
            Dim memberSearchConditionsComplex As SearchConditions = Nothing

            Select Case option1

                Case FilterOptionEnum.IsChildOf
                    memberSearchConditionsComplex = dialogSearchMembersComplex.SearchConditions

                    ' Find is only called when at least one condition exists. Otherwise the result
                    ' stays Nothing rather than an empty collection.
                    If memberSearchConditionsComplex IsNot Nothing AndAlso memberSearchConditionsComplex.Count > 0 Then
                        members = StartLevel.Members.Find(memberSearchConditionsComplex)
                    End If

                Case FilterOptionEnum.None

                Case FilterOptionEnum.IsInLevel
                    ' IsInLevel ignores the search conditions and takes the members expected for
                    ' the start level.
                    members = StartLevel.Members.FindExpectedMembers(StartLevel)

                Case FilterOptionEnum.DoesEqual, FilterOptionEnum.UsesExpression
                    memberSearchConditionsSimple = dialogSearchMembersComplex.SearchConditions

                    If memberSearchConditionsSimple IsNot Nothing AndAlso memberSearchConditionsSimple.Count > 0 Then
                        members = StartLevel.Members.Find(memberSearchConditionsSimple)
                    End If

            End Select

        Finally
            If dialogSearchMembersComplex IsNot Nothing Then
                dialogSearchMembersComplex.Dispose()
            End If
        End Try

        ' Callers must handle Nothing, which is returned for None, for an unlisted option, and
        ' when no conditions were given.
        Return members

    End Function

End Class
End Namespace
