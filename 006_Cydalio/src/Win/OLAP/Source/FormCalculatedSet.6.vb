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


        ''' <summary>
        ''' Maps a dropped cube item to its name and inserts it. Only the exact types listed count,
        ''' so subclasses and any other object add nothing.
        ''' </summary>
        Private Sub DropItemOnEditor(ByRef MyData As Object)

            Dim _MemberName As String

            If MyData Is Nothing Then Return

            _MemberName = String.Empty

            ' Cases are tested in order and compare exact runtime types. The first match supplies
            ' the name.
            Select Case True
                Case MyData.GetType Is GetType(Dimension)
                    _MemberName = CType(MyData, Dimension).DimensionName
                Case MyData.GetType Is GetType(Hierarchy)
                    _MemberName = CType(MyData, Hierarchy).HierarchyName
                Case MyData.GetType Is GetType(Level)
                    _MemberName = CType(MyData, Level).LevelName
                Case MyData.GetType Is GetType(Member)
                    _MemberName = CType(MyData, Member).MemberName
                Case MyData.GetType Is GetType(Measure)
                    _MemberName = CType(MyData, Measure).MeasureName
            End Select

            'If there is no name do not add the item
            If String.IsNullOrEmpty(_MemberName) Then Return

            Me.InsertItemInEditor(_MemberName)

        End Sub

        Private Sub UpdateButtonStatus()

        End Sub

        ''' <summary>
        ''' True when the entered name is acceptable for the caller. Without a caller, parser or
        ''' hierarchy the name is rejected.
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

            _MyName = CStr(Me.tbName.Text)

            Select Case True

                ' Matches only when the caller's immediate base class is PivotTable. A caller
                ' whose type is PivotTable itself falls to Case Else.
                Case Me.mvarCaller.GetType.BaseType Is GetType(PivotTable)

                    _PivotTable = CType(Me.mvarCaller, PivotTable)
                    If _PivotTable.Parser Is Nothing Then Return False

                    _Object = _PivotTable.Parser.GetParserObjects(OlapParser.ParserObjectEnum.CalculatedSet)

                    ' With no calculated sets defined yet, any name is free.
                    If _Object Is Nothing Then Return True
                    If _Object.Count <= 0 Then Return True

                    ErrMsg = New CVStrings

                    ' Editing an existing set: its own entry is found by UniqueName, so keeping
                    ' its current name is accepted.
                    If Not Me.mvarCalculatedSet Is Nothing Then

                        For Each _ParserObject In _Object

                            ' Exact type check, so entries holding a subclass of CalculatedSet are
                            ' ignored.
                            If _ParserObject.DataObject IsNot Nothing AndAlso _ParserObject.DataObject.GetType Is GetType(Connectors.Olap.CalculatedSet) Then
                                _CalculatedSet = CType(_ParserObject.DataObject, CalculatedSet)
                                If String.Equals(_CalculatedSet.UniqueName, Me.mvarCalculatedSet.UniqueName) Then
                                    If String.Equals(_MyName, Me.mvarCalculatedSet.CalculatedSetName) Then Return True
                                    ' Reached only when the name has changed, so the set's old
                                    ' name cannot equal the entered one.
                                    ErrMsg.Add(_CalculatedSet.CalculatedSetName)
                                Else
                                    ErrMsg.Add(_CalculatedSet.CalculatedSetName)
                                End If
                            End If

                        Next

                        ' Pivot-table names are compared ordinally and case-sensitively, so "Top"
                        ' and "TOP" are treated as different.
                        If ErrMsg.Count > 0 Then
                            For Each _CalculatedSetName In ErrMsg
                                'The Calculated Set name is already in use
                                If String.Equals(_CalculatedSetName, _MyName) Then Return False
                            Next
                        End If

                    Else

                        For Each _ParserObjectDef In _Object

                            If _ParserObjectDef.DataObject IsNot Nothing AndAlso _ParserObjectDef.DataObject.GetType Is GetType(Connectors.Olap.CalculatedSet) Then
                                'The Calculated Set name is already in use
                                If String.Equals(CType(_ParserObjectDef.DataObject, CalculatedSet).CalculatedSetName, _MyName) Then Return False
                            End If

                        Next

                    End If

                Case Me.mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)

                    If Me.mvarHierarchy Is Nothing Then Return False

                    If Me.mvarHierarchy.CalculatedSets(True).Count > 0 Then
                        For Each _CalculatedSet In Me.mvarHierarchy.CalculatedSets(False)
                            ' ToUpper makes this comparison case-insensitive under the current
                            ' culture, e.g. "top10" matches "TOP10".
                            If _CalculatedSet.CalculatedSetName.ToUpper = _MyName.ToUpper Then Return True
                        Next
                    End If

                Case Else

                    If Me.mvarHierarchy Is Nothing Then Return False

                    If Me.mvarHierarchy.CalculatedSets(True).Count > 0 Then
                        For Each _CalculatedSet In Me.mvarHierarchy.CalculatedSets(False)
                            If _CalculatedSet.CalculatedSetName.ToUpper = _MyName.ToUpper Then Return True
                        Next
                    End If

            End Select

            ' Reached when no branch found a reason to return earlier.
            Return True


        End Function

        ''' <summary>
        ''' True when the hierarchy already holds a calculated set with the entered name, compared
        ''' case-insensitively. False when there is no hierarchy or it holds no sets.
        ''' </summary>
        Private Function IsObjectinLocalRepository() As Boolean

            Dim _MyName As String
            Dim _CalculatedSet As CalculatedSet
            Dim _BreakCondition As Boolean

            If Me.mvarHierarchy Is Nothing Then Return False
            _MyName = CStr(Me.tbName.Text)

            If Me.mvarHierarchy Is Nothing Then Return False
            ' Checked before iterating, so an empty list returns False without walking it.
            If Me.mvarHierarchy.CalculatedSets(True).Count <= 0 Then Return False

            For Each _CalculatedSet In Me.mvarHierarchy.CalculatedSets(False)
                _BreakCondition = _CalculatedSet.CalculatedSetName.ToUpper = _MyName.ToUpper
                If _BreakCondition Then Return True
            Next

            Return False


        End Function

#End Region

#Region "Protected Methods "


#Region "Events "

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
