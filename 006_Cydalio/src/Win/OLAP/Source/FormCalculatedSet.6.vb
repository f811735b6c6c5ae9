' Checks the name typed into TextBoxMemberName against calculated sets that the caller or the
' hierarchy already holds, and sends text-box edits to UpdateButtonStatus. IsValidName chooses its
' source from the type of mvarCaller. For a caller whose direct base is PivotTable, it uses the
' pivot table's parser objects. Otherwise it uses mvarHierarchy. When mvarCalculatedSet is set, it
' is the set being edited, and its unchanged name is accepted. IsObjectinLocalRepository looks up
' the typed name in the hierarchy without regard to case.
#Region "Imports "

Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors

#End Region

Namespace Win.OLAP.Source

    Partial Public Class FormCalculatedSet
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Common.ISuperToolTip, Common.IColorSchema

#Region "Variables "

#End Region

#Region "Methods "


        Private Sub UpdateButtonStatus()

        End Sub

        ''' <summary>
        ''' Returns False to reject the name and True to accept it. With no caller, the name is
        ''' always rejected.
        ''' </summary>
        Private Function IsValidName() As Boolean

            Dim _MyName As String
            Dim ErrMsg As CVStrings
            Dim _Object As OlapParser.ParserObjects
            Dim _PivotTable As PivotTable

            Dim _ParserObject As OlapParser.ParserObject
            Dim _CalculatedSetName As String
            Dim _ParserObjectDef As OlapParser.ParserObject
            Dim _CalculatedSet As CalculatedSet

            If Me.mvarCaller Is Nothing Then Return False

            _MyName = Me.TextBoxMemberName.Text

            Select Case True

                ' BaseType must be exactly PivotTable, so a caller that is a PivotTable instance
                ' itself, or a class two levels down, falls through to the later cases.
                Case Me.mvarCaller.GetType.BaseType Is GetType(PivotTable)

                    _PivotTable = CType(Me.mvarCaller, PivotTable)
                    ' Without a parser builder there is nothing to check against, so the name is
                    ' rejected rather than accepted.
                    If _PivotTable.ParserBuilder Is Nothing Then Return False

                    _Object = _PivotTable.ParserBuilder.ParserObjects(OlapParser.ParserObjectEnum.CalculatedSet)

                    ' An empty or missing collection of calculated-set parser objects means no
                    ' name can clash, so any name is accepted.
                    If _Object Is Nothing Then Return True
                    If _Object.Count <= 0 Then Return True

                    ErrMsg = New CVStrings

                    ' Edit mode. Names are gathered first and compared afterwards. This lets the
                    ' set's own entry short-circuit to True when its name is left unchanged. For
                    ' example, editing "Top10" and keeping "Top10" returns True. Renaming it to
                    ' "Top5" while another set is called "Top5" returns False.
                    If Not Me.mvarCalculatedSet Is Nothing Then

                        For Each _ParserObject In _Object

                            ' Only server objects whose runtime type is exactly CalculatedSet are
                            ' considered; subclasses are skipped.
                            If _ParserObject.ServerObject IsNot Nothing AndAlso _ParserObject.ServerObject.GetType Is GetType(Connectors.Olap.CalculatedSet) Then
                                _CalculatedSet = CType(_ParserObject.ServerObject, CalculatedSet)
                                If String.Equals(_CalculatedSet.UniqueName, Me.mvarCalculatedSet.UniqueName) Then
                                    ' String.Equals is ordinal, so here "top10" and "Top10" count
                                    ' as different names.
                                    If String.Equals(_MyName, Me.mvarCalculatedSet.Name) Then Return True
                                    ErrMsg.Add(_CalculatedSet.Name)
                                Else
                                    ErrMsg.Add(_CalculatedSet.Name)
                                End If
                            End If

                        Next

                        If ErrMsg.Count > 0 Then
                            For Each _CalculatedSetName In ErrMsg
                                'The Calculated Set name is already in use
                                If String.Equals(_CalculatedSetName, _MyName) Then Return False
                            Next
                        End If

                    Else

                        ' New-set mode. Any existing calculated set with exactly the same name
                        ' rejects the input.
                        For Each _ParserObjectDef In _Object

                            If _ParserObjectDef.ServerObject IsNot Nothing AndAlso _ParserObjectDef.ServerObject.GetType Is GetType(Connectors.Olap.CalculatedSet) Then
                                'The Calculated Set name is already in use
                                If String.Equals(CType(_ParserObjectDef.ServerObject, CalculatedSet).Name, _MyName) Then Return False
                            End If

                        Next

                    End If

                Case Me.mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)

                    ' Both non-pivot cases need a hierarchy and reject the name when none is set.
                    If Me.mvarHierarchy Is Nothing Then Return False

                    If Me.mvarHierarchy.CalculatedSets(True).Count > 0 Then
                        For Each _CalculatedSet In Me.mvarHierarchy.CalculatedSets(False)
                            ' Names are compared case-insensitively by upper-casing both sides,
                            ' unlike the ordinal check in the pivot-table branch.
                            If _CalculatedSet.Name.ToUpper = _MyName.ToUpper Then Return True
                        Next
                    End If

                Case Else

                    If Me.mvarHierarchy Is Nothing Then Return False

                    If Me.mvarHierarchy.CalculatedSets(True).Count > 0 Then
                        For Each _CalculatedSet In Me.mvarHierarchy.CalculatedSets(False)
                            If _CalculatedSet.Name.ToUpper = _MyName.ToUpper Then Return True
                        Next
                    End If

            End Select

            Return True


        End Function

        ''' <summary>
        ''' Returns True when the hierarchy already has a calculated set whose name matches the
        ''' typed text, ignoring case. It returns False when there is no hierarchy or the set list
        ''' is empty.
        ''' </summary>
        Private Function IsObjectinLocalRepository() As Boolean

            Dim _MyName As String
            Dim _CalculatedSet As CalculatedSet
            Dim _BreakCondition As Boolean

            If Me.mvarHierarchy Is Nothing Then Return False
            _MyName = Me.TextBoxMemberName.Text

            If Me.mvarHierarchy Is Nothing Then Return False
            ' The count from CalculatedSets(True) gates the scan, which then runs over
            ' CalculatedSets(False).
            If Me.mvarHierarchy.CalculatedSets(True).Count <= 0 Then Return False

            For Each _CalculatedSet In Me.mvarHierarchy.CalculatedSets(False)
                _BreakCondition = _CalculatedSet.Name.ToUpper = _MyName.ToUpper
                If _BreakCondition Then Return True
            Next

            Return False


        End Function

#End Region

#Region "Protected Methods "


#Region "Events "

        ''' <summary>
        ''' Both text-box handlers route to UpdateButtonStatus, so an edit to either field
        ''' re-evaluates the button state.
        ''' </summary>
        Private Sub OnTextBoxParentMember(ByVal MySender As Object, ByVal e As System.EventArgs)

            Me.UpdateButtonStatus()

        End Sub

        Private Sub OnTextBoxMemberName(ByVal MySender As Object, ByVal e As System.EventArgs)

            Me.UpdateButtonStatus()

        End Sub

#End Region

#End Region

#Region "Interface implementation "


#End Region

    End Class

End Namespace
