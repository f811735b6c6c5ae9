' Left out of the build: private MDX helpers of CVMember written for another design of the class (names that exist nowhere); nothing calls them; see README.
Imports System.Xml.Serialization
Imports Cydalio.Olap.Data
Imports Cydalio.OLAP.MDX
Namespace Connectors.Olap
Partial Public Class CVMember
    Inherits BaseObject

#Region "Properties"
#End Region


#Region "Methods"
    ''' <summary>
    ''' Builds a readable caption for this member's selection, chosen by the exact runtime type of
    ''' mvarOwner and then extended with one suffix per attached child. A Hierarchy or Level owner
    ''' contributes its caption plus either a member function call or a Search marker. A Member or
    ''' CVRangeMember owner contributes its caption or ToMdx text plus a suffix picked from
    ''' mvarMemberOption. Every later step only appends to the same string, so the order of the
    ''' children decides the order of the suffixes. An owner of any other type yields an empty
    ''' string, and then no child suffixes are added either.
    ''' </summary>
    Private Function GetMdxCaption() As String
        Dim myResult As String = String.Empty

        ' Select Case True takes the first branch whose condition holds, and each test compares
        ' the exact type with Is, so an instance of a derived class matches none of them.
        Select Case True
            Case Me.mvarOwner.GetType Is GetType(Hierarchy)
                myResult = DirectCast(mvarOwner, Hierarchy).Caption

                ' The function call is appended only when a caption exists; for example, caption
                ' "Time" with function "Lag" and parameters "1" gives "Time , Lag(1)". Search is
                ' checked only when no function applies, so the two never appear together here.
                If Me.MemberFunction IsNot Nothing AndAlso myResult <> "" Then
                    Dim pArray(5) As String
                    pArray(0) = myResult
                    pArray(1) = " , "
                    pArray(2) = Me.MemberFunction.Name
                    pArray(3) = "("
                    pArray(4) = Me.MemberFunction.Parameters
                    pArray(5) = ")"
                    myResult = String.Concat(pArray)
                ElseIf Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions) Then
                    myResult &= " , Search"
                End If

            Case Me.mvarOwner.GetType Is GetType(Member)
                With DirectCast(mvarOwner, Member)
                    myResult = .Caption
                End With

                ' Any option without a case here leaves the caption unchanged.
                Select Case Me.mvarMemberOption
                    Case MemberOption.Children
                        myResult &= " , .CHILDREN"
                    Case MemberOption.ClosingPeriod
                        myResult &= " , ClosingPeriod"
                    ' The Custom suffix reads this member's MemberFunction and uses the same
                    ' name(parameters) layout as the Hierarchy branch.
                    Case MemberOption.Custom
                        Dim pArray(5) As String
                        pArray(0) = myResult
                        pArray(1) = " , "
                        pArray(2) = Me.MemberFunction.Name
                        pArray(3) = "("
                        pArray(4) = Me.MemberFunction.Parameters
                        pArray(5) = ")"
                        myResult = String.Concat(pArray)
                    ' Descendants and LastPeriods use ", " as the separator, while the other
                    ' suffixes use " , ".
                    Case MemberOption.Descendants
                        'Add descendants
                        myResult &= ", Descendants (" & mvarDescendantLevel.Caption & ")"
                    Case MemberOption.FirstChild
                        myResult &= " , .FirstChild"
                    Case MemberOption.FirstSibling
                        myResult &= " , .FirstSibling"
                    ' The sign of Distance chooses the wording: Distance -3 gives ", LastPeriods
                    ' (3 After)", Distance 2 gives ", LastPeriods (2 Before)", and 0 counts as
                    ' Before.
                    Case MemberOption.LastPeriods
                        'Add the distance value between brackets
                        'And check if the distance was above or below the member
                        If Me.Distance < 0 Then
                            myResult &= ", LastPeriods (" & (Me.Distance * -1).ToString & " After)"
                        Else
                            myResult &= ", LastPeriods (" & Me.Distance.ToString & " Before)"
                        End If
                    Case MemberOption.LastSibling
                        myResult &= " , .LastSibling"
                    Case MemberOption.NextMember
                        myResult &= " , .NextMember"
                    Case MemberOption.OpeningPeriod
                        myResult &= " , OpeningPeriod"
                    Case MemberOption.PrevMember
                        myResult &= " , .PrevMember"
                    Case MemberOption.Search
                        myResult &= " , Search"
                End Select

            Case Me.mvarOwner.GetType Is GetType(Level)
                With DirectCast(mvarOwner, Level)
                    myResult = .Caption
                End With

                If Me.MemberFunction IsNot Nothing AndAlso myResult <> "" Then
                    Dim pArray(5) As String
                    pArray(0) = myResult
                    pArray(1) = " , "
                    pArray(2) = Me.MemberFunction.Name
                    pArray(3) = "("
                    pArray(4) = Me.MemberFunction.Parameters
                    pArray(5) = ")"
                    myResult = String.Concat(pArray)
                ElseIf Me.SearchConditions IsNot Nothing AndAlso Me.SearchConditions.GetType Is GetType(SearchConditions) Then
                    myResult &= " , Search"
                End If

            Case Me.mvarOwner.GetType Is GetType(CVRangeMember)
                'If the member is a range member:
                With DirectCast(mvarOwner, CVRangeMember)
                    ' A range owner starts from its ToMdx text rather than from a caption.
                    myResult = .ToMdx
                End With

                ' Unlike the Member branch, this Select has no case for ClosingPeriod,
                ' OpeningPeriod or LastPeriods, so those options add nothing for a range owner.
                Select Case Me.mvarMemberOption
                    Case MemberOption.Children
                        myResult &= " , .CHILDREN"
                    Case MemberOption.Custom
                        Dim pArray(5) As String
                        pArray(0) = myResult
                        pArray(1) = " , "
                        pArray(2) = Me.MemberFunction.Name
                        pArray(3) = "("
                        pArray(4) = Me.MemberFunction.Parameters
                        pArray(5) = ")"
                        myResult = String.Concat(pArray)
                    Case MemberOption.Descendants
                        'Add descendants
                        myResult &= ", Descendants (" & mvarDescendantLevel.Caption & ")"
                    Case MemberOption.FirstChild
                        myResult &= " , .FirstChild"
                    Case MemberOption.FirstSibling
                        myResult &= " , .FirstSibling"
                    Case MemberOption.LastSibling
                        myResult &= " , .LastSibling"
                    Case MemberOption.NextMember
                        myResult &= " , .NextMember"
                    Case MemberOption.PrevMember
                        myResult &= " , .PrevMember"
                    Case MemberOption.Search
                        myResult &= " , Search"
                End Select
        End Select

        'Check if the member has children attached.
        If Children IsNot Nothing AndAlso Children.Count > 0 AndAlso Not String.IsNullOrEmpty(myResult) Then
            ' Children are processed only when a caption was produced, and each child's own
            ' option, function, level or distance is used, not this member's. For a Member caption
            ' "2020" with children set to FirstChild and then NextMember, the result is "2020 ,
            ' .FirstChild , .NextMember".
            For Each myTempChildren As CVMember In Children
                Select Case myTempChildren.mvarMemberOption
                    Case MemberOption.Children
                        'Adding property .Children
                        myResult &= " , .CHILDREN"
                    Case MemberOption.Custom
                        Dim pArray(5) As String
                        pArray(0) = myResult
                        pArray(1) = " , "
                        pArray(2) = myTempChildren.MemberFunction.Name
                        pArray(3) = "("
                        pArray(4) = myTempChildren.MemberFunction.Parameters
                        pArray(5) = ")"
                        myResult = String.Concat(pArray)
                    Case MemberOption.Descendants
                        'Add descendants
                        myResult &= ", Descendants (" & myTempChildren.mvarDescendantLevel.Caption & ")"
                    Case MemberOption.FirstChild
                        myResult &= " , .FirstChild"
                    Case MemberOption.FirstSibling
                        myResult &= " , .FirstSibling"
                    ' ClosingPeriod and OpeningPeriod have no case in this loop, so children with
                    ' those options add nothing.
                    Case MemberOption.LastPeriods
                        'Add the distance value between brackets
                        'And check if the distance was above or below the member
                        If myTempChildren.Distance < 0 Then
                            myResult &= ", LastPeriods (" & (myTempChildren.Distance * -1).ToString & " After)"
                        Else
                            myResult &= ", LastPeriods (" & myTempChildren.Distance.ToString & " Before)"
                        End If
                    Case MemberOption.LastSibling
                        myResult &= " , .LastSibling"
                    Case MemberOption.NextMember
                        myResult &= " , .NextMember"
                    Case MemberOption.PrevMember
                        myResult &= " , .PrevMember"
                    Case MemberOption.Search
                        myResult &= " , Search"
                End Select
            Next
        End If

        ' The result is an empty string when the owner type matched no branch or the owner's
        ' caption was empty.
        Return myResult
    End Function

#End Region

End Class
End Namespace
