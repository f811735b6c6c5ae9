''' <summary>
''' Shows and hides the controls around a control that a tab page hosts.
''' </summary>
Friend NotInheritable Class CPControlBase

    ''' <summary>
    ''' Recurses depth-first, so every descendant is shown, not only the direct children;
    ''' MyControl's own visibility is left as it is.
    ''' </summary>
    Public Shared Sub ShowChildControls(ByVal MyControl As Control)
        For Each MyChild As Control In MyControl.Controls
            MyChild.Visible = True
            ShowChildControls(MyChild)
        Next
    End Sub

    ''' <summary>
    ''' Starts from the parent, so MyControl itself stays visible while every ancestor is hidden.
    ''' </summary>
    Public Shared Sub HideAllParent(ByVal MyControl As Control)
        Dim MyParent As Control = MyControl.Parent
        While MyParent IsNot Nothing
            MyParent.Visible = False
            MyParent = MyParent.Parent
        End While
    End Sub

    ''' <summary>
    ''' Unlike HideAllParent, this also makes MyControl itself visible before climbing through its
    ''' ancestors.
    ''' </summary>
    Public Shared Sub ShowParentControls(ByVal MyControl As Control)
        While MyControl IsNot Nothing
            MyControl.Visible = True
            MyControl = MyControl.Parent
        End While
    End Sub

End Class
