' Five click handlers for the dialog's context menus. Each takes the Tag object of a clicked
' ToolStripMenuItem and passes it to the AddItem method of one of the dialog's five collections:
' RowData, StartMemberData, EndMemberData, MeasureData or FilterData. Every handler runs the same
' guards in the same order: a null sender, an exact type match, the cast, and then a null Tag. Any
' failed guard leaves the handler without touching any collection. The handlers share no state
' apart from those five collections, and the order of clicks decides the order of the items added.
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip, IDesignOlapReport, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense, Cydalio.Common.ILocalization

#Region "Rank Analysis Functions"
    'Rank Analysis Functions
    Public Overridable Sub OnMenuAddToRow(ByVal MySender As Object, ByVal e As EventArgs)
        ' Adds the clicked item's Tag (a CVMember, Level or ParserLevel) to the rows list; the
        ' other four handlers differ only in the target list.
        Dim MySnd As System.Windows.Forms.ToolStripMenuItem
        Dim MyMen As System.Windows.Forms.ToolStripMenuItem
        Dim MyInfo As Object
        Dim MySkip As Boolean
        ' The null test has to run before the type test, because calling GetType on Nothing would
        ' throw a NullReferenceException.
        MySkip = MySender Is Nothing
        If MySkip Then
            Exit Sub
        End If
        ' This is an exact type match, so senders of a subclass of ToolStripMenuItem are ignored
        ' as well.
        MySkip = MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem)
        If MySkip Then
            Exit Sub
        End If
        ' The exact type was checked just above, so this CType cannot throw an
        ' InvalidCastException.
        MySnd = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        MySkip = MySnd Is Nothing
        If MySkip Then
            Exit Sub
        End If
        ' Items without a Tag, such as the "Inner Functions" parents, add nothing.
        MySkip = MySnd.Tag Is Nothing
        If MySkip Then
            Exit Sub
        End If

        ' MyMen and MySnd point to the same menu item, so the steps below read and write that one
        ' item.
        MyMen = MySnd
        MyInfo = MyMen.Tag
        ' The Tag is passed as a plain Object, so the target collection's AddItem has to deal with
        ' each possible Tag type.
        RowData.AddItem(MyInfo)
        ' This writes the same reference that was read back into the Tag, so the item keeps its
        ' Tag and can be clicked again.
        MyMen.Tag = MyInfo
    End Sub

    ''' <summary>
    ''' The guards are the same as in OnMenuAddToRow. For example, a ToolStripMenuItem whose Tag
    ''' holds a Level passes all four checks, and that Level object goes to StartMemberData.AddItem.
    ''' </summary>
    Public Overridable Sub OnMenuAddToStartMember(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySnd As System.Windows.Forms.ToolStripMenuItem
        Dim MyMen As System.Windows.Forms.ToolStripMenuItem
        Dim MyInfo As Object
        Dim MySkip As Boolean
        MySkip = MySender Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem)
        If MySkip Then
            Exit Sub
        End If
        MySnd = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        MySkip = MySnd Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySnd.Tag Is Nothing
        If MySkip Then
            Exit Sub
        End If

        MyMen = MySnd
        MyInfo = MyMen.Tag
        ' The start-member collection gets the same object that stays on the menu item's Tag.
        StartMemberData.AddItem(MyInfo)
        MyMen.Tag = MyInfo
    End Sub

    ''' <summary>
    ''' The guards match the other handlers, and the Tag is sent to EndMemberData. A sender whose
    ''' type derives from ToolStripMenuItem still exits at the type test.
    ''' </summary>
    Public Overridable Sub OnMenuAddToEndMember(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySnd As System.Windows.Forms.ToolStripMenuItem
        Dim MyMen As System.Windows.Forms.ToolStripMenuItem
        Dim MyInfo As Object
        Dim MySkip As Boolean
        MySkip = MySender Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem)
        If MySkip Then
            Exit Sub
        End If
        MySnd = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        MySkip = MySnd Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySnd.Tag Is Nothing
        If MySkip Then
            Exit Sub
        End If

        MyMen = MySnd
        MyInfo = MyMen.Tag
        EndMemberData.AddItem(MyInfo)
        MyMen.Tag = MyInfo
    End Sub

    ''' <summary>
    ''' The guard order is the same, and the Tag is added to MeasureData. The handler can be
    ''' overridden in a derived form, like its four siblings.
    ''' </summary>
    Public Overridable Sub OnMenuAddToMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySnd As System.Windows.Forms.ToolStripMenuItem
        Dim MyMen As System.Windows.Forms.ToolStripMenuItem
        Dim MyInfo As Object
        Dim MySkip As Boolean
        MySkip = MySender Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem)
        If MySkip Then
            Exit Sub
        End If
        MySnd = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        MySkip = MySnd Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySnd.Tag Is Nothing
        If MySkip Then
            Exit Sub
        End If

        MyMen = MySnd
        MyInfo = MyMen.Tag
        MeasureData.AddItem(MyInfo)
        MyMen.Tag = MyInfo
    End Sub

    ''' <summary>
    ''' The guard order is the same, and the Tag is added to FilterData. A clicked parent item with
    ''' no Tag leaves FilterData unchanged.
    ''' </summary>
    Public Overridable Sub OnMenuAddToFilter(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySnd As System.Windows.Forms.ToolStripMenuItem
        Dim MyMen As System.Windows.Forms.ToolStripMenuItem
        Dim MyInfo As Object
        Dim MySkip As Boolean
        MySkip = MySender Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem)
        If MySkip Then
            Exit Sub
        End If
        MySnd = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        MySkip = MySnd Is Nothing
        If MySkip Then
            Exit Sub
        End If
        MySkip = MySnd.Tag Is Nothing
        If MySkip Then
            Exit Sub
        End If

        MyMen = MySnd
        MyInfo = MyMen.Tag
        FilterData.AddItem(MyInfo)
        ' The Tag stays on the menu item after the add, just as in the other four handlers.
        MyMen.Tag = MyInfo
    End Sub

#End Region
End Class
