' Writes the column-axis headers of an ADOMD result into the grid. Each position fills one grid
' column, starting at MyStartIndex. Each member of a position goes into the row given by its
' level's index. Text, image, style and cell user data depend on three things: whether the member
' is drilled down, whether it has children, and whether it is a query-defined member kept in
' DictionaryKeeper. Such query-defined members receive their live ADOMD member here, and sorting
' code later reads it back.
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Operations
Imports Cydalio.Olap.Data.Args

Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub DisplayColumnAxisSimple(ByVal MyColumnAxis As Axis, ByVal MyStartIndex As Integer, Optional ByVal myWithmembersDefined As Boolean = False)
        Dim MyCS As CellStyle
        Dim MyParentCS As CellStyle
        Dim I As Integer
        Dim MyLevel As PivotLevel
        Dim MyPosition As Position
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyPwm, MyPwmX As PivotWithMember
        Dim MyEnumerator2 As PositionCollection.Enumerator
        Dim MyEnumerator As MemberCollection.Enumerator

        ' The two styles are shared objects from StylesInUse. Setting ImageAlign changes them for
        ' every cell that uses them.
        MyCS = CType(Me.StylesInUse("FixedRowHeaderStyle"), CellStyle)
        MyParentCS = CType(Me.StylesInUse("FixedRowHeaderStyleParent"), CellStyle)
        MyCS.ImageAlign = ImageAlignEnum.LeftCenter
        MyParentCS.ImageAlign = ImageAlignEnum.LeftCenter
        I = MyStartIndex
        MyLevel = Nothing
        MyEnumerator2 = MyColumnAxis.Positions.GetEnumerator
        While (MyEnumerator2.MoveNext())
            MyPosition = MyEnumerator2.Current
            MyEnumerator = MyPosition.Members.GetEnumerator
            While (MyEnumerator.MoveNext())
                MyMember = MyEnumerator.Current
                ' The member's level index chooses the grid row, so members of a crossjoined
                ' position stack down the same column.
                MyLevel = Me.Query.DictionaryLevel(MyMember.LevelName)

                ' A drilled-down member gets the parent layout and parent style, image 98, and its
                ' column marked as a parent column.
                If (MyMember.DrilledDown) Then
                    Dim MyCube As Cube = CType(Me.Cube, Cube)
                    Call WriteLayoutColumnParent(MyLevel.Index, I, PivotAxisIndex.Columns, MyMember, AdomdHelper.GetParentLevel(MyCube, MyMember), MyCS)
                    Call WriteLayoutColumn(MyLevel.Index, I, MyMember.Caption)
                    Me.SetCellStyle(MyLevel.Index, I, MyParentCS)
                    Me.SetCellImage(MyLevel.Index, I, Me.MemberImages.Images(98))
                    Call SetParentColumn(I)
                ElseIf (MyMember.ChildCount > 0) Then
                    ' Only when WITH members are defined and the member's unique name is in
                    ' DictionaryKeeper is the wrapper bound to this member and stored as user data
                    ' instead.
                    If (myWithmembersDefined AndAlso Me.Query.DictionaryKeeper(MyMember.UniqueName) IsNot Nothing) Then
                        'IsPartOfquery
                        MyPwmX = CType(Me.Query.DictionaryKeeper(MyMember.UniqueName), PivotWithMember)
                        MyPwmX.Member = MyMember
                        Call WriteLayoutColumn(MyLevel.Index, I, MyMember.Caption)
                        Me.SetCellImage(MyLevel.Index, I, Me.MemberImages.Images(84))
                        Me.SetCellStyle(MyLevel.Index, I, MyCS)
                        Me.SetUserData(MyLevel.Index, I, MyPwmX)
                        Continue While
                    Else
                        'Standard query
                        Call WriteLayoutColumn(MyLevel.Index, I, MyMember.Caption)
                        Me.SetCellImage(MyLevel.Index, I, Me.MemberImages.Images(97))
                        Me.SetCellStyle(MyLevel.Index, I, MyCS)
                        Me.SetUserData(MyLevel.Index, I, MyMember)
                    End If
                Else
                    If (myWithmembersDefined AndAlso Me.Query.DictionaryKeeper(MyMember.UniqueName) IsNot Nothing) Then
                        'IsPartOfquery
                        MyPwm = CType(Me.Query.DictionaryKeeper(MyMember.UniqueName), PivotWithMember)
                        MyPwm.Member = MyMember
                        Call WriteLayoutColumn(MyLevel.Index, I, MyMember.Caption)
                        ' A query-defined member whose unique name starts with "[Measures]" gets
                        ' image 78; other query-defined leaves get 84.
                        If (MyMember.UniqueName.StartsWith("[Measures]")) Then
                            Me.SetCellImage(MyLevel.Index, I, Me.MemberImages.Images(78))
                        Else
                            Me.SetCellImage(MyLevel.Index, I, Me.MemberImages.Images(84))
                        End If
                        Me.SetCellStyle(MyLevel.Index, I, MyCS)
                        Me.SetUserData(MyLevel.Index, I, MyPwm)
                        Continue While
                    Else
                        'Standard query
                        Call WriteLayoutColumn(MyLevel.Index, I, "  " & MyMember.Caption)
                        Me.SetCellStyle(MyLevel.Index, I, MyCS)
                        Me.SetUserData(MyLevel.Index, I, MyMember)
                    End If
                End If

                If (MyMember.LevelName.Equals("[Measures].[MeasuresLevel]") AndAlso Me.GetUserData(MyLevel.Index, I) Is Nothing) Then
                    Me.SetCellImage(MyLevel.Index, I, Me.MemberImages.Images(77))
                End If
            End While
            ' Next position, next grid column. For example, with MyStartIndex 3, the third
            ' position lands in column 5.
            I = I + 1
        End While
    End Sub

End Class
