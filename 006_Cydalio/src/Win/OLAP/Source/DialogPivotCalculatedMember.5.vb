' Checks that the calculated-member name typed in TextBoxMemberName does not clash with existing
' members, and lets the user pick a parent member for the new member. IsValidName picks its source
' of existing names from the direct base type of mvarCaller. It uses either the pivot table's
' parsed calculated members, or the cube and hierarchy in mvarHierarchy. IsObjectinLocalRepository
' repeats the hierarchy lookup but answers whether the name already exists. ButtonChange_Click
' stores the chosen parent member in TextBoxParentMember: its unique name goes in Text and the
' member object goes in Tag.
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema
    Implements ISuperToolTip

#Region "Variables"
    ''' <summary>
    ''' The object whose direct base type decides which name check IsValidName runs: PivotTable,
    ''' CubeObjectsSource or any other.
    ''' </summary>
    Private mvarCaller As [Object]
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns True when the typed name can be used. It returns False when there is no caller, or
    ''' when the source it needs (parser builder, hierarchy or cube) is Nothing.
    ''' </summary>
    Private Function IsValidName() As Boolean
        Dim sMemberName As String
        Dim iError As CVStrings
        Dim Expression As ParserObjects
        Dim Pivot As PivotTable
        Dim ParserObject As ParserObject
        Dim sParentName As String
        Dim Item As ParserObject
        Dim CubeObject As Cube
        Dim ParentMember As Measure
        Dim ParentName As String
        Dim Member As CalculatedMember
        Dim Object1 As Cube
        Dim Measure1 As Measure
        Dim FullName As String
        Dim Member1 As CalculatedMember

        If mvarCaller Is Nothing Then
            IsValidName = False
            Exit Function
        End If

        sMemberName = Me.TextBoxMemberName.Text

        Select Case True
            ' BaseType is compared exactly, so the caller must derive directly from PivotTable;
            ' deeper subclasses fall to later cases.
            Case mvarCaller.GetType.BaseType Is GetType(PivotTable)
                Pivot = CType(mvarCaller, PivotTable)
                If Pivot.ParserBuilder Is Nothing Then
                    IsValidName = False
                    Exit Function
                End If
                ' With no parsed calculated members there is nothing to clash with, so any name
                ' passes.
                Expression = Pivot.ParserBuilder.ParserObjects(ParserObjectEnum.CalculatedMember)
                If Expression Is Nothing Then
                    IsValidName = True
                    Exit Function
                End If
                If Expression.Count <= 0 Then
                    IsValidName = True
                    Exit Function
                End If
                iError = New CVStrings
                ' Editing an existing member: keeping its current name is always accepted. Every
                ' other calculated member's name, including this member's own stored name, is
                ' gathered into iError to be checked afterwards.
                If Not mvarCalculatedMember Is Nothing Then
                    For Each ParserObject In Expression
                        ' Only server objects whose exact type is CalculatedMember count; the
                        ' check is skipped for other parser objects.
                        If Not ParserObject.ServerObject Is Nothing AndAlso ParserObject.ServerObject.GetType Is GetType(CalculatedMember) Then
                            If CType(ParserObject.ServerObject, CalculatedMember).UniqueName = mvarCalculatedMember.UniqueName Then
                                ' This returns as soon as the edited member is reached with its
                                ' name unchanged, even if another member before it already has the
                                ' same name.
                                If sMemberName = mvarCalculatedMember.Name Then
                                    IsValidName = True
                                    Exit Function
                                Else
                                    iError.Add(CType(ParserObject.ServerObject, CalculatedMember).Name)
                                End If
                            Else
                                iError.Add(CType(ParserObject.ServerObject, CalculatedMember).Name)
                            End If
                        End If
                    Next
                    If iError.Count > 0 Then
                        For Each sParentName In iError
                            ' Plain string equality, unlike the UCase comparisons used in the
                            ' hierarchy branches.
                            If sParentName = sMemberName Then
                                IsValidName = False
                                Exit Function
                            End If
                        Next
                    End If
                    IsValidName = True
                Else
                    ' New member: the name is rejected if any parsed calculated member already has
                    ' it.
                    For Each Item In Expression
                        If Not Item.ServerObject Is Nothing AndAlso Item.ServerObject.GetType Is GetType(CalculatedMember) Then
                            If CType(Item.ServerObject, CalculatedMember).Name = sMemberName Then
                                IsValidName = False
                                Exit Function
                            End If
                        End If
                    Next
                    IsValidName = True
                End If

            ' The cube comes from the caller here; in Case Else it comes from mvarHierarchy.Cube.
            Case mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)
                If mvarHierarchy Is Nothing Then
                    IsValidName = False
                    Exit Function
                End If
                If mvarHierarchy.IsMeasureHierarchy Then
                    CubeObject = CType(mvarCaller, CubeObjectsSource).Cube
                    If CubeObject Is Nothing Then
                        IsValidName = False
                        Exit Function
                    End If
                    ' The measure key is the hierarchy unique name plus the bracketed new name.
                    ' For example, "[Measures]" and "Profit" give "[Measures].[Profit]". The name
                    ' is valid only when the cube has no measure under that key.
                    ParentName = mvarHierarchy.UniqueName & ".[" & sMemberName & "]"
                    ParentMember = CType(CubeObject.Measures.Item(ParentName), Measure)
                    IsValidName = ParentMember Is Nothing
                Else
                    ' The count is read with argument True, but the members compared are those
                    ' from argument False. Names are compared case-insensitively, so "profit"
                    ' clashes with "Profit".
                    If mvarHierarchy.CalculatedMembers(True).Count > 0 Then
                        For Each Member In mvarHierarchy.CalculatedMembers(False)
                            If UCase(Member.Name) = UCase(sMemberName) Then
                                IsValidName = False
                                Exit Function
                            End If
                        Next
                    End If
                    IsValidName = True
                End If

            ' Same measure-key and calculated-member checks as above, but driven only by
            ' mvarHierarchy and its own cube.
            Case Else
                If mvarHierarchy Is Nothing Then
                    IsValidName = False
                    Exit Function
                End If
                If mvarHierarchy.IsMeasureHierarchy Then
                    Object1 = mvarHierarchy.Cube
                    If Object1 Is Nothing Then
                        IsValidName = False
                        Exit Function
                    End If
                    FullName = mvarHierarchy.UniqueName & ".[" & sMemberName & "]"
                    Measure1 = CType(Object1.Measures.Item(FullName), Measure)
                    IsValidName = Measure1 Is Nothing
                Else
                    If mvarHierarchy.CalculatedMembers(True).Count > 0 Then
                        For Each Member1 In mvarHierarchy.CalculatedMembers(False)
                            If UCase(Member1.Name) = UCase(sMemberName) Then
                                IsValidName = False
                                Exit Function
                            End If
                        Next
                    End If
                    IsValidName = True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Returns True when the typed name already exists in mvarHierarchy: as a measure key in a
    ''' measure hierarchy, or otherwise as a calculated member, compared case-insensitively. It does
    ''' not consult mvarCaller, and returns False when the hierarchy or its cube is Nothing.
    ''' </summary>
    Private Function IsObjectinLocalRepository() As Boolean
        Dim sMemberName As String
        Dim Object1 As Cube
        Dim ParentMember As Measure
        Dim ParentName As String
        Dim CalculatedMember1 As CalculatedMember

        If mvarHierarchy Is Nothing Then
            IsObjectinLocalRepository = False
            Exit Function
        End If

        sMemberName = Me.TextBoxMemberName.Text

        If mvarHierarchy.IsMeasureHierarchy Then
            Object1 = mvarHierarchy.Cube
            If Object1 Is Nothing Then
                IsObjectinLocalRepository = False
                Exit Function
            End If
            ' Same key shape as in IsValidName, e.g. "[Measures].[Profit]", but a found measure
            ' means True here.
            ParentName = mvarHierarchy.UniqueName & ".[" & sMemberName & "]"
            ParentMember = CType(Object1.Measures.Item(ParentName), Measure)
            IsObjectinLocalRepository = Not ParentMember Is Nothing
            Exit Function
        End If

        If mvarHierarchy.CalculatedMembers(True).Count > 0 Then
            For Each CalculatedMember1 In mvarHierarchy.CalculatedMembers(False)
                If UCase(CalculatedMember1.Name) = UCase(sMemberName) Then
                    IsObjectinLocalRepository = True
                    Exit Function
                End If
            Next
        End If

        IsObjectinLocalRepository = False
    End Function
#End Region

#Region "Events"
    Private Sub OnTextBoxParentMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub OnTextBoxMemberName(ByVal MySender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Opens a single-select member picker on mvarHierarchy. It does nothing when the hierarchy has
    ''' no levels, because the picker would have nothing to list.
    ''' </summary>
    Private Sub ButtonChange_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim flag As Boolean
        Dim DialogSelectMemberFilters As DialogSelectFilterMembers
        flag = (mvarHierarchy Is Nothing)
        If flag Then
            Exit Sub
        End If
        flag = (mvarHierarchy.Levels Is Nothing)
        If flag Then
            Exit Sub
        End If
        flag = (mvarHierarchy.Levels.Count <= 0)
        If flag Then
            Exit Sub
        End If

        DialogSelectMemberFilters = New DialogSelectFilterMembers(mvarHierarchy, Me.ColorSchema, False)
        Try
            DialogSelectMemberFilters.ImageList16 = ImageList16
            DialogSelectMemberFilters.MultiSelect = False
            ' Initialize must run before ShowDialog so the picker is populated when shown.
            DialogSelectMemberFilters.Initialize(False) : DialogSelectMemberFilters.ShowDialog(Me)

            ' The parent member is replaced only when the user confirmed and actually chose a
            ' member; cancelling keeps the previous Text and Tag.
            flag = DialogSelectMemberFilters.DialogOk AndAlso Not DialogSelectMemberFilters.Member Is Nothing
            If flag Then
                Me.TextBoxParentMember.Text = DialogSelectMemberFilters.Member.UniqueName
                Me.TextBoxParentMember.Tag = DialogSelectMemberFilters.Member
            End If

            DialogSelectMemberFilters.Close()

        Finally
            ' Dispose runs even if showing the picker or reading its result throws, so the modal
            ' form's resources are released on every path.
            flag = (Not DialogSelectMemberFilters Is Nothing)
            If flag Then
                DialogSelectMemberFilters.Dispose()
            End If

        End Try

    End Sub
    Private Sub OnButtonHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#End Region

End Class
End Namespace
