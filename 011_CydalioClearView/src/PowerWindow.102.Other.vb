' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.102.vb.


Partial Public Class PowerWindow

    ''' <summary>
    ''' PivotField wins over ActiveViewControl when both exist; DirectCast throws when the chosen
    ''' object does not implement IPivotStyle, and Nothing is returned when neither exists.
    ''' </summary>
    Public ReadOnly Property IPivotStyle() As Cydalio.Olap.Data.IPivotStyle
        Get
            If Me.PivotField IsNot Nothing Then Return DirectCast(Me.PivotField, Cydalio.Olap.Data.IPivotStyle)
            If Me.ActiveViewControl IsNot Nothing Then Return DirectCast(Me.ActiveViewControl, Cydalio.Olap.Data.IPivotStyle)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Uses the style key kept in the pressed button's Tag to pick a data cell style, stores that
    ''' key and a short name on PivotTableStyleButton, and applies the style.
    ''' </summary>
    Private Sub OnSelectedPivotStyle(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim strSelectedStyle As String
        Dim sStyleName As String
        Dim PStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        Dim ToolBarButton As C1.Win.C1Ribbon.RibbonButton = Nothing

        Dim PTStyle As Win.OLAP.IPivotTableStyle = Me.ActiveTableStyle()
        If PTStyle Is Nothing Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        ' The type check is exact, so a sender whose class derives from RibbonButton is also
        ' ignored.
        If MySender.GetType() IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Exit Sub

        'The style is taken from the pressed toolbar button
        ToolBarButton = DirectCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        If ToolBarButton.Tag Is Nothing Then Exit Sub
        PStyle = PTStyle.DataCellStyle(CType(ToolBarButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
        strSelectedStyle = String.Empty

        ' An unknown key falls back to the None style, and the button's Tag then holds None, so
        ' the stored key always matches the style that is used.
        If PStyle Is Nothing Then
            'Apply default style
            Me.PivotTableStyleButton.Tag = Cydalio.Win.OLAP.PivotTableStyles.None
            PStyle = PTStyle.DataCellStyle(CType(Me.PivotTableStyleButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
            strSelectedStyle = PTStyle.StyleName(CType(Me.PivotTableStyleButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
        Else
            Me.PivotTableStyleButton.Tag = CType(ToolBarButton.Tag, Cydalio.Win.OLAP.PivotTableStyles)
            strSelectedStyle = PTStyle.StyleName(CType(ToolBarButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
        End If
        ' "(none)" stays as the text when the resolved style or its name is empty.
        Me.PivotTableStyleButton.Text = "(none)"

        If PStyle IsNot Nothing Then
            If Not String.IsNullOrEmpty(strSelectedStyle) Then
                sStyleName = strSelectedStyle
                ' A 25-character name shows as its first 20 characters plus "...", 23 in all; a
                ' name of 20 characters or fewer is shown whole.
                If sStyleName.Length > 20 Then
                    Me.PivotTableStyleButton.Text = sStyleName.Substring(0, Math.Min(20, sStyleName.Length)) & "..."
                Else
                    Me.PivotTableStyleButton.Text = strSelectedStyle
                End If
            End If
            ' If even the None style resolves to Nothing, the button is reset but no style is
            ' applied.
            Me.ApplyPivotTableStyle(PStyle)
        End If
    End Sub

End Class
