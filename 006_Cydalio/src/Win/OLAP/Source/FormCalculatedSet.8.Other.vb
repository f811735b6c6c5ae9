' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.IOFiles
Imports Cydalio.Xml
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.Common

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet

' Moved out of FormCalculatedSet.8.vb: the Find and Functions menu handlers, which nothing wires, written for another search dialog and member model (DialogSearchMembersComplex.Result/FilterOptions/Conditions, CVMember.AddConditionsWithAnd/SetFormula, FormFunctions.Result)

    Private Sub MenuFind_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' SearchCondition and ConditionMember, like NewMember and CVMember, hold the same kinds of
        ' value, one pair for each branch of the Select below.
        Dim SearchString As String
        Dim SearchCondition As SearchConditions
        Dim NewMember As CVMember
        Dim ConditionMember As SearchConditions
        Dim CVMember As CVMember
        Dim CurrentHierarchy As Hierarchy

        ' Without a hierarchy no member can be built, so the handler returns before the search
        ' dialog opens.
        If Me.Hierarchy Is Nothing Then Return
        SearchString = String.Empty
        ' Options starts at None and takes the dialog's filter options only when Result is true. A
        ' cancelled dialog therefore matches no case below and nothing is inserted.
        Using fSearchLevel As New DialogSearchMembersComplex(Me.Hierarchy, Me.Filter, False)
            Dim Options As FilterOptionEnum = FilterOptionEnum.None
            fSearchLevel.ShowDialog(Me)
            If fSearchLevel.Result Then
                Options = fSearchLevel.FilterOptions
            End If
            ' Both cases do the same work. They build a member on the current hierarchy from the
            ' dialog's conditions, joined with AND, and take its Name as the text to insert. A
            ' missing or empty condition set leaves SearchString empty.
            Select Case Options
                Case FilterOptionEnum.Simple
                    SearchCondition = fSearchLevel.Conditions
                    If SearchCondition IsNot Nothing AndAlso SearchCondition.Count > 0 Then
                        CurrentHierarchy = Me.Hierarchy
                        NewMember = New CVMember(CurrentHierarchy)
                        NewMember.AddConditionsWithAnd(SearchCondition)
                        SearchString = NewMember.Name
                    End If
                Case FilterOptionEnum.AndStartsWith, FilterOptionEnum.AndEndsWith, FilterOptionEnum.AndContains
                    ConditionMember = fSearchLevel.Conditions
                    If ConditionMember IsNot Nothing AndAlso ConditionMember.Count > 0 Then
                        CurrentHierarchy = Me.Hierarchy
                        CVMember = New CVMember(CurrentHierarchy)
                        CVMember.AddConditionsWithAnd(ConditionMember)
                        SearchString = CVMember.Name
                    End If
            End Select
        End Using
        ' Text goes in at the editor's caret only when a branch produced a name, and FormatMdxText
        ' formats it first.
        If Not String.IsNullOrEmpty(SearchString) Then
            SearchString = FormatMdxText(SearchString)
            Me.MdxEditor.ActiveTextAreaControl.TextArea.InsertString(SearchString)
        End If
    End Sub

    Private Sub MenuFunctions_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim fp As ParserFunction
        Dim FormulaName As String
        Dim CVMember As CVMember
        Dim CurrentHierarchy As Hierarchy

        ' This is the same guard as in MenuFind_Click, and here the functions dialog also needs
        ' the hierarchy's cube.
        If Me.Hierarchy Is Nothing Then Return
        fp = Nothing
        Using f3 As New FormFunctions(Me.Hierarchy.Cube, Me.Filter, Nothing, "", "", "")
            f3.ImageList = ImageList16
            f3.ShowDialog(Me)
            ' fp stays Nothing unless the dialog reports a result, so a cancelled dialog skips
            ' both the member and the insert.
            If f3.Result Then
                fp = f3.ResultFunction
            End If
        End Using
        FormulaName = String.Empty
        ' The chosen function's syntax becomes the new member's formula and its member option is
        ' set to Filter. The member's Name is the text that gets inserted.
        If fp IsNot Nothing Then
            CurrentHierarchy = Me.Hierarchy
            CVMember = New CVMember(CurrentHierarchy)
            CVMember.SetFormula(fp.Syntax)
            CVMember.ChangeMemberOption(MemberOption.Filter)
            FormulaName = CVMember.Name
        End If
        If Not String.IsNullOrEmpty(FormulaName) Then
            FormulaName = FormatMdxText(FormulaName)
            Me.MdxEditor.ActiveTextAreaControl.TextArea.InsertString(FormulaName)
        End If
    End Sub
End Class
End Namespace
