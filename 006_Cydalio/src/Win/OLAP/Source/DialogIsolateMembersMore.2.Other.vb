' Turns the dialog's three member trees into the parser builder's axes: tvwAxis0 feeds the column
' axis, tvwAxis1 the row axis and tvwSlicer the filter axis. For each top-level node tagged with a
' Hierarchy and having children, the children's Member and CalculatedMember tags become a list of
' ParserObjects, which CrossTableAxisDestinationSet places on the axis. The changed column and row
' axes are refreshed only after all three trees are read, and a changed filter axis is set to size
' its column automatically. UpdateButtonStatus ties the OK button to IsSelectionValid.
Imports System.Windows.Forms
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Error
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Returns True when at least one hierarchy node was written to any axis, even one with no
    ''' recognised members; a separate flag for each of the column, row and filter axes means each
    ''' is refreshed only when touched.
    ''' </summary>
    Public Function UpdateParserBuilder(ByVal MyBuilder As ParserBuilder) As Boolean
        ' when the dialog ok -> update the results
        Dim mCode As Boolean = False
        Dim mCode1 As Boolean = False
        Dim mCode2 As Boolean = False
        Try
            'For Columns
            If tvwAxis0.Nodes.Count > 0 Then
                For Each CurrentNode As TreeNode In tvwAxis0.Nodes

                    ' Tag types are compared with Is on GetType, an exact match, so a tag of a
                    ' type derived from Hierarchy (or, below, from Member or CalculatedMember) is
                    ' skipped; a hierarchy node without children is skipped too and leaves the
                    ' flag unchanged.
                    If Not CurrentNode Is Nothing AndAlso Not CurrentNode.Tag Is Nothing AndAlso CurrentNode.Tag.GetType() Is GetType(Hierarchy) AndAlso CurrentNode.Nodes.Count > 0 Then
                        Dim mHierarchy As Hierarchy = CType(CurrentNode.Tag, Hierarchy)
                        Dim MyIsolateMembers As New ParserObjects()

                        ' Every child is taken whatever its check state; children with other tags
                        ' are ignored, so a node whose children are all of other types ends up
                        ' with an empty list.
                        For Each mNode As TreeNode In CurrentNode.Nodes
                            If Not mNode Is Nothing AndAlso Not mNode.Tag Is Nothing AndAlso mNode.Tag.GetType Is GetType(Member) Then
                                MyIsolateMembers.Add(New ParserObject(CType(mNode.Tag, Member)))
                            ElseIf Not mNode Is Nothing AndAlso Not mNode.Tag Is Nothing AndAlso mNode.Tag.GetType Is GetType(CalculatedMember) Then
                                MyIsolateMembers.Add(ConvertMember(CType(mNode.Tag, CalculatedMember)))
                            End If
                        Next

                        ' Both branches set the flag: with members the hierarchy is placed with
                        ' them, otherwise it is placed alone; for example, one Member child and
                        ' one child of another type give a one-item list.
                        If MyIsolateMembers.Count > 0 Then
                            mCode = True
                            CrossTableAxisDestinationSet(MyBuilder.AxisColumn, mHierarchy, MyIsolateMembers)
                        Else
                            mCode = True
                            CrossTableAxisDestinationSet(MyBuilder.AxisColumn, mHierarchy)
                        End If

                    End If
                Next
            End If

            'For Rows
            If Me.tvwAxis1.Nodes.Count > 0 Then
                For Each CurrentNode As TreeNode In tvwAxis1.Nodes

                    If Not CurrentNode Is Nothing AndAlso Not CurrentNode.Tag Is Nothing AndAlso CurrentNode.Tag.GetType() Is GetType(Hierarchy) AndAlso CurrentNode.Nodes.Count > 0 Then
                        Dim New_Hierarchy As Hierarchy = CType(CurrentNode.Tag, Hierarchy)
                        Dim MyIsolateMembers As New ParserObjects()
                        For Each mNode As TreeNode In CurrentNode.Nodes
                            If Not mNode Is Nothing AndAlso Not mNode.Tag Is Nothing AndAlso mNode.Tag.GetType Is GetType(Member) Then
                                MyIsolateMembers.Add(New ParserObject(CType(mNode.Tag, Member)))
                            ElseIf Not mNode Is Nothing AndAlso Not mNode.Tag Is Nothing AndAlso mNode.Tag.GetType Is GetType(CalculatedMember) Then
                                MyIsolateMembers.Add(ConvertMember(CType(mNode.Tag, CalculatedMember)))
                            End If
                        Next

                        If MyIsolateMembers.Count > 0 Then
                            mCode1 = True
                            CrossTableAxisDestinationSet(MyBuilder.AxisRow, New_Hierarchy, MyIsolateMembers)
                        Else
                            mCode1 = True
                            CrossTableAxisDestinationSet(MyBuilder.AxisRow, New_Hierarchy)
                        End If

                    End If
                Next
            End If

            If Me.tvwSlicer.Nodes.Count > 0 Then
                For Each CurrentNode As TreeNode In tvwSlicer.Nodes

                    If Not CurrentNode Is Nothing AndAlso Not CurrentNode.Tag Is Nothing AndAlso CurrentNode.Tag.GetType() Is GetType(Hierarchy) AndAlso CurrentNode.Nodes.Count > 0 Then
                        Dim mHierarchy As Hierarchy = CType(CurrentNode.Tag, Hierarchy)
                        Dim MyIsolateMembers As New ParserObjects()
                        For Each mNode As TreeNode In CurrentNode.Nodes
                            If Not mNode Is Nothing AndAlso Not mNode.Tag Is Nothing AndAlso mNode.Tag.GetType Is GetType(Member) Then
                                MyIsolateMembers.Add(New ParserObject(CType(mNode.Tag, Member)))
                            ElseIf Not mNode Is Nothing AndAlso Not mNode.Tag Is Nothing AndAlso mNode.Tag.GetType Is GetType(CalculatedMember) Then
                                MyIsolateMembers.Add(ConvertMember(CType(mNode.Tag, CalculatedMember)))
                            End If
                        Next
                        ' On the filter axis the hierarchy is always placed without members, and
                        ' each ParserObject is then appended to AxisFilter.IsolateMembers in tree
                        ' order.
                        If MyIsolateMembers.Count > 0 Then
                            mCode2 = True
                            CrossTableAxisDestinationSet(MyBuilder.AxisFilter, mHierarchy)
                            For Each MyObject As ParserObject In MyIsolateMembers
                                MyBuilder.AxisFilter.IsolateMembers.Add(MyObject)
                            Next
                        Else
                            mCode2 = True
                            CrossTableAxisDestinationSet(MyBuilder.AxisFilter, mHierarchy)
                        End If
                    End If
                Next
            End If
            ' The filter axis is not refreshed here, only flagged for automatic column sizing.
            If mCode Then CrossTableAxisRefresh(MyBuilder.AxisColumn, PivotAxisIndex.Columns, False)
            If mCode1 Then CrossTableAxisRefresh(MyBuilder.AxisRow, PivotAxisIndex.Rows, False)
            If mCode2 Then MyBuilder.AxisFilter.AutoSizeColumn = True
        Catch ex As Exception
        End Try

        ' An exception anywhere in the Try ends the remaining steps, including the refreshes, and
        ' the result then reflects only the flags set before it.
        If mCode OrElse mCode1 OrElse mCode2 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' OK is enabled exactly when IsSelectionValid returns True.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Me.ButtonOk.Enabled = IsSelectionValid()
    End Sub

End Class
End Namespace
