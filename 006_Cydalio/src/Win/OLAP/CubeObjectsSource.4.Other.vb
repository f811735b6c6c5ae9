' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.CubeObjectsSourceEnum
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.4.vb: OnMenuCreateInnerSetFunction, which only the Left out menu builders (CubeObjectsSource.Other.vb,
' .2.Other.vb) wire, written for another FormFunctions (DisplayMode, WasSuccess) and parser model (ParserFunction.BuildExpression, CVMember.MemberOption).

    Protected Overridable Sub OnMenuCreateInnerSetFunction(ByVal MySender As Object, ByVal e As EventArgs)
        ' Handles a click on a set-function menu item. It opens the FormFunctions dialog over the
        ' current cube and turns a confirmed parser function into a new CVMember built around the
        ' hierarchy, level or member behind the menu. It then raises a property-changed event
        ' telling listeners to add that member to rows, columns or the editor. The target is
        ' chosen by which top-level menu owns the clicked item, so the item must sit directly
        ' under MenuAddToRows, MenuAddToColumns or MenuAddToEditor for anything to be sent.
        Dim MyMember As CVMember
        Dim MyParserFunction As ParserFunction
        Dim MyCaption As String
        Dim MySenderMenu As ToolStripMenuItem
        Dim TMyHierarchy As Hierarchy
        Dim TMyLevel As Level
        Dim TMyMember As Member

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' Only an exact ToolStripMenuItem passes; subclasses of it exit here.
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        MySenderMenu = CType(MySender, ToolStripMenuItem)

        If MySenderMenu Is Nothing Then
            Exit Sub
        End If

        ' The dialog caption is "Top Count" whatever the item's text.
        MyCaption = "Top Count"
        If String.IsNullOrEmpty(MySenderMenu.Text) Then
            MyCaption = "Top Count"
        End If

        If MySenderMenu.Tag Is Nothing Then
            Exit Sub
        End If

        MyParserFunction = Nothing
        MyMember = Nothing

        ' The dialog is modal. If it is cancelled or fails, MyParserFunction stays Nothing, so no
        ' member is built and no event is raised.
        Using F As New FormFunctions(Me.Cube, Me.ColorSchema, Nothing, MyCaption, "", "")
            F.DisplayMode = Me.DisplayMode
            F.ShowDialog(Me)
            If F.WasSuccess Then
                MyParserFunction = F.ParserFunction
            End If

            If Not MyParserFunction Is Nothing Then
                ' The type test reads the item's own Tag, but the object is taken from the owner
                ' item's Tag, so both must hold the same kind of object for the cast to succeed.
                If MySenderMenu.Tag.GetType() Is GetType(Hierarchy) Then
                    TMyHierarchy = CType(MySenderMenu.OwnerItem.Tag, Hierarchy)
                    MyMember = New CVMember(TMyHierarchy)
                    MyMember.Name = MyParserFunction.BuildExpression()
                    MyMember.MemberOption = MemberOption.Measure
                End If

                If MySenderMenu.Tag.GetType() Is GetType(Level) Then
                    TMyLevel = CType(MySenderMenu.OwnerItem.Tag, Level)
                    MyMember = New CVMember(TMyLevel)
                    MyMember.Name = MyParserFunction.BuildExpression()
                    MyMember.MemberOption = MemberOption.Measure
                End If

                ' Only the member branch copies a caption. All three branches name the new member
                ' with the built expression and mark it as a measure.
                If MySenderMenu.Tag.GetType() Is GetType(Member) Then
                    TMyMember = CType(MySenderMenu.OwnerItem.Tag, Member)
                    MyMember = New CVMember(TMyMember, MemberOption.None)
                    MyMember.Caption = TMyMember.Caption
                    MyMember.Name = MyParserFunction.BuildExpression()
                    MyMember.MemberOption = MemberOption.Measure
                End If
            End If
        End Using

        ' An owner outside the three add menus matches no case, and nothing is raised.
        If Not MyMember Is Nothing AndAlso Not MySenderMenu.OwnerItem Is Nothing Then
            Select Case True
                Case MySenderMenu.OwnerItem Is Me.MenuAddToRows
                    Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToRows, CType(MyMember, Object))
                Case MySenderMenu.OwnerItem Is Me.MenuAddToColumns
                    Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToColumns, CType(MyMember, Object))
                Case MySenderMenu.OwnerItem Is Me.MenuAddToEditor
                    Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToEditor, CType(MyMember, Object))
            End Select
        End If
    End Sub

End Class
End Namespace
