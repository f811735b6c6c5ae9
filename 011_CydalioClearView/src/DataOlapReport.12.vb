' Lets the user set an opening or closing time period on an OLAP member from a context menu, and
' builds period-to-date submenus from a level's parent levels. Each click handler reads the Member
' stored in the Tag of the clicked item's owning strip. It opens DialogTimePeriods seeded with
' that member and a count of one. When the dialog reports a date table, it wraps the member in a
' CVMember carrying the chosen level and stores it on the selected list member's Tag. The two
' PreparePeriodsToDateMenus overloads refill a menu with one item per parent level, each wired to
' OnPeriodsToDateClick.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.SQL
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports System.Drawing.Design
Imports System.Data.SqlClient
Imports System.Resources

Partial Public Class DataOlapReport
    Inherits ListView
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList

#Region "Event Procedures"

    Private Sub OnOpeningPeriodClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyOwner As CVMember
        Dim MyLevel As Level
        Dim MyMember As Member
        Dim MyOption As MemberOption
        Dim MyCount As Integer
        Dim MyOK As Boolean
        Dim MyPeriods As Cydalio.Win.OLAP.Source.DialogTimePeriods

        If MySender Is Nothing Then Exit Sub
        ' The type test is exact, so a subclass of ToolStripMenuItem also leaves here without
        ' refreshing.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        MyMenu = CType(MySender, ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Owner Is Nothing Then Exit Sub
        If MyMenu.Owner.Tag Is Nothing Then Exit Sub
        ' The Tag must be exactly a Member. Any other Tag skips the dialog, but the refresh at the
        ' end still runs.
        If True = (MyMenu.Owner.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)) Then
            MyMember = CType(MyMenu.Owner.Tag, Member)
            MyLevel = Nothing
            MyCount = 1
            MyOK = False
            MyPeriods = New Cydalio.Win.OLAP.Source.DialogTimePeriods(Me.ParentCube)
            Try
                ' The dialog starts from this member with a unit count of one.
                MyPeriods.AssignSelectedValues(MyMember, MyCount)
                MyPeriods.ShowDialog(Me)
                ' Only IsDateTable decides whether the result is used. The ShowDialog return value
                ' is never read.
                If MyPeriods.IsDateTable Then
                    MyOK = True
                    MyCount = MyPeriods.NumOfUnits
                    MyLevel = CType(MyPeriods.Level, Level)
                End If
            Finally
                ' Disposal sits in Finally, so the dialog is released even when
                ' AssignSelectedValues or ShowDialog throws. Its values are read before this
                ' point.
                If MyPeriods IsNot Nothing Then MyPeriods.Dispose()
            End Try
            If MyOK Then
                MyOption = MemberOption.Period
                ' For example, NumOfUnits 0 keeps Period, while NumOfUnits 3 gives Periods.
                If MyCount > 0 Then
                    MyOption = MemberOption.Periods
                End If
                MyOwner = New CVMember(MyMember, MyOption)
                MyOwner.PeriodLevel = MyLevel
                ' The new CVMember is stored only when a list member is selected and already has a
                ' Tag. Otherwise it is dropped.
                If Me.mvarSelectedListMember IsNot Nothing AndAlso Me.mvarSelectedListMember.Tag IsNot Nothing Then
                    Me.mvarSelectedListMember.Tag = MyOwner
                End If
            End If
        End If
        ' This refresh runs for every sender that passed the early checks, whether or not the
        ' dialog result was used.
        mvarOwner.UpdateData(False)
    End Sub

    ''' <summary>
    ''' Follows the same steps as OnOpeningPeriodClick, stores its CVMember the same way and
    ''' refreshes under the same conditions.
    ''' </summary>
    Private Sub OnClosingPeriodClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyOwner As CVMember
        Dim MyLevel As Level
        Dim MyMember As Member
        Dim MyOption As MemberOption
        Dim MyCount As Integer
        Dim MyOK As Boolean
        Dim MyPeriods As Cydalio.Win.OLAP.Source.DialogTimePeriods

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        MyMenu = CType(MySender, ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Owner Is Nothing Then Exit Sub
        If MyMenu.Owner.Tag Is Nothing Then Exit Sub
        If True = (MyMenu.Owner.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)) Then
            MyMember = CType(MyMenu.Owner.Tag, Member)
            MyLevel = Nothing
            MyCount = 1
            MyOK = False
            MyPeriods = New Cydalio.Win.OLAP.Source.DialogTimePeriods(Me.ParentCube)
            Try
                MyPeriods.AssignSelectedValues(MyMember, MyCount)
                MyPeriods.ShowDialog(Me)
                If MyPeriods.IsDateTable Then
                    MyOK = True
                    MyCount = MyPeriods.NumOfUnits
                    MyLevel = CType(MyPeriods.Level, Level)
                End If
            Finally
                If MyPeriods IsNot Nothing Then MyPeriods.Dispose()
            End Try
            If MyOK Then
                MyOption = MemberOption.Period
                If MyCount > 0 Then
                    MyOption = MemberOption.Periods
                End If
                MyOwner = New CVMember(MyMember, MyOption)
                MyOwner.PeriodLevel = MyLevel
                If Me.mvarSelectedListMember IsNot Nothing AndAlso Me.mvarSelectedListMember.Tag IsNot Nothing Then
                    Me.mvarSelectedListMember.Tag = MyOwner
                End If
            End If
        End If
        mvarOwner.UpdateData(False)
    End Sub

#End Region

#Region "Private Procedures"

    ''' <summary>
    ''' Rebuilds MyMenu's dropdown with one item per parent level of the time member's level,
    ''' checking those already in its PeriodsToDate.
    ''' </summary>
    Private Sub PreparePeriodsToDateMenus(ByRef MyMenu As ToolStripMenuItem, ByVal MyOwner As CVTimeMember)
        Dim MyHierarchy As Hierarchy
        Dim MyLevel As Level
        Dim MySolo As Boolean
        Dim MyParents As System.Collections.Generic.List(Of Connectors.Olap.Level)
        Dim MyMenuItem As ToolStripMenuItem

        ' Clearing first keeps repeated calls from stacking items, and each early exit below
        ' leaves the menu empty.
        MyMenu.DropDownItems.Clear()
        MyHierarchy = CType(MyOwner.Hierarchy, Hierarchy)
        If MyHierarchy Is Nothing Then Exit Sub
        If MyHierarchy.Levels Is Nothing Then Exit Sub
        If MyHierarchy.Levels.Count <= 0 Then Exit Sub
        ' The items come from the member's own level parents. The hierarchy is only checked to
        ' have at least one level.
        MyParents = CType(MyOwner.Member.Level, Connectors.Olap.Level).Parents
        ' MySolo first means "has parents" and is then reused inside the loop as the check-mark
        ' flag.
        MySolo = MyParents IsNot Nothing AndAlso MyParents.Count > 0
        If MySolo Then
            For Each MyLevel In MyParents
                ' The icon is looked up in the report form's small image list using the level's
                ' Image value, and the level is kept in Tag for the click handler.
                MyMenuItem = New ToolStripMenuItem(MyLevel.Caption, Me.ParentReportForm.SmallImages.Images.Item(CType(MyLevel, Connectors.Olap.Level).Image), AddressOf OnPeriodsToDateClick)
                MyMenuItem.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuItem)
                ' For example, if PeriodsToDate holds an entry under a parent level's UniqueName,
                ' that level's item is shown checked. An empty collection leaves every item
                ' unchecked.
                MySolo = MyOwner.PeriodsToDate.Count > 0 AndAlso MyOwner.PeriodsToDate.Item(MyLevel.UniqueName) IsNot Nothing
                If MySolo Then
                    MyMenuItem.Checked = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Overload for a plain Member: it builds the same parent-level items but never sets check
    ''' marks.
    ''' </summary>
    Private Sub PreparePeriodsToDateMenus(ByRef MyMenu As ToolStripMenuItem, ByVal MyOwner As Connectors.Olap.Member)
        Dim MyHierarchy As Hierarchy
        Dim MyLevel As Level
        Dim MySolo As Boolean
        Dim MyParents As System.Collections.Generic.List(Of Connectors.Olap.Level)
        Dim MyMenuItem As ToolStripMenuItem

        MyMenu.DropDownItems.Clear()
        MyHierarchy = CType(MyOwner.Hierarchy, Hierarchy)
        If MyHierarchy Is Nothing Then Exit Sub
        If MyHierarchy.Levels Is Nothing Then Exit Sub
        If MyHierarchy.Levels.Count <= 0 Then Exit Sub
        MyParents = CType(MyOwner.Level, Connectors.Olap.Level).Parents
        MySolo = MyParents IsNot Nothing AndAlso MyParents.Count > 0
        If MySolo Then
            For Each MyLevel In MyParents
                MyMenuItem = New ToolStripMenuItem(MyLevel.Caption, Me.ParentReportForm.SmallImages.Images.Item(CType(MyLevel, Connectors.Olap.Level).Image), AddressOf OnPeriodsToDateClick)
                MyMenuItem.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuItem)
            Next
        End If
    End Sub

#End Region

End Class
