' Runs a multi-sheet report document whose inner TabMain holds one CVReportSheet per tab, where
' each sheet's MainPanel holds groups of SmartPanels and each panel's first child control may be a
' pivot table or an IQuery. Nearly every method repeats the same walk: sheet by sheet, then group
' by group, then panel by panel, in collection order. Searches return at the first match, so an
' earlier sheet wins when keys repeat. The lookups find sheets, panels and parameters by key,
' while the pivot table methods push, gather, replace or remove report filters across all pivot
' tables. Menu and tab events are wired to empty overridable handlers, and the linked parameters
' and comments are created lazily.
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls

''' <summary>
''' Adds the document interfaces on top of a docking tab page; being MustInherit with a protected
''' constructor, it is created only through a derived report type.
''' </summary>
Public MustInherit Class CVMultiReport
    Inherits C1DockingTabPage
    Implements IBaseDocumentHelper, IBaseDocument, ILocalization, IColorSchema, IImageList

#Region "Properties"
    Private mvarOwnerForm As System.Windows.Forms.Form
    Public ReadOnly Property OwnerForm() As System.Windows.Forms.Form
        Get
            OwnerForm = mvarOwnerForm
        End Get
    End Property
    Private mvarCVDocumentSource As CVDocumentSourceEnum
    Public Property CVDocumentSource() As CVDocumentSourceEnum Implements IBaseDocument.CVDocumentSource
        Get
            CVDocumentSource = mvarCVDocumentSource
        End Get
        Set(ByVal value As CVDocumentSourceEnum)
            mvarCVDocumentSource = value
        End Set
    End Property
    Private mvarSolutionFile As SolutionFile
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            SolutionFile = mvarSolutionFile
        End Get
    End Property
    ''' <summary>
    ''' Keeps at least one sheet: with one tab page, 1 &gt; 1 is False, so the last remaining sheet
    ''' is never reported as deletable.
    ''' </summary>
    Public Overridable ReadOnly Property IsSheetDeletable() As Boolean Implements IBaseDocumentHelper.IsSheetDeletable
        Get
            IsSheetDeletable = (Me.TabMain.TabPages.Count > 1)
        End Get
    End Property
    ''' <summary>
    ''' Exposes TabMain's tab pages, the same collection that every search in this class walks.
    ''' </summary>
    Public ReadOnly Property CVReportSheets() As C1.Win.C1Command.C1DockingTabPages Implements IBaseDocument.CVReportSheets
        Get
            CVReportSheets = Me.TabMain.TabPages()
        End Get
    End Property
    ''' <summary>
    ''' Set to CVDocumentEvents.Unknown by the constructor; nothing else in this class changes it.
    ''' </summary>
    Private mvarCurrentEvent As CVDocumentEvents
    ''' <summary>
    ''' The base version does nothing; MyData is ByRef so that an override can hand a value back to
    ''' the caller.
    ''' </summary>
    Public Overridable Sub OnRaiseCurrentEvent(ByVal MyProperty As CVDocumentEvents, ByRef MyData As Object) Implements IBaseDocument.OnRaiseCurrentEvent
    End Sub

    Private mvarSolution As Solution
    Public ReadOnly Property CurrentSolution() As Solution Implements IBaseDocumentHelper.CurrentSolution
        Get
            CurrentSolution = mvarSolution
        End Get
    End Property
#End Region
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Protected, so only derived document classes run this setup.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mvarCurrentEvent = CVDocumentEvents.Unknown
        ' The tab layout is set after InitializeComponent, so these values take the place of
        ' whatever the designer assigned to TabMain.
        Me.TabMain.TabsSpacing = 1
        Me.TabMain.Alignment = TabAlignment.Right
    End Sub

    'Available for derived classes to initialise its tab menu
    Protected Overridable Sub InitailiseTabMenu()
    End Sub
#Region "PivotTableTabControl events"
    ''' <summary>
    ''' The Handles clauses wire the menu events here, so a derived class only overrides these
    ''' methods to react; the base versions do nothing.
    ''' </summary>
    Protected Overridable Sub OnMenuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSave.Click
    End Sub
    Protected Overridable Sub OnMenuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveAs.Click
    End Sub
    Protected Overridable Sub OnMenuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuClose.Click
    End Sub
    Protected Overridable Sub OnMenuCloseAllExceptMe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCloseAllExceptMe.Click
    End Sub
    Protected Overridable Sub OnMenuRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRename.Click
    End Sub
    Protected Overridable Sub OnMenuChangeOrientation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuChangeOrientation.Click
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged fires after the selected tab has switched, and SelectedIndexChanging
    ''' (below) fires before it; both are left empty for derived classes.
    ''' </summary>
    Protected Overridable Sub OnSelectedTabChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles TabMain.SelectedIndexChanged
    End Sub
    Protected Overridable Sub OnSelectedTabChanging(ByVal MySender As Object, ByVal e As SelectedIndexChangingEventArgs) Handles TabMain.SelectedIndexChanging
    End Sub
#End Region

#Region "Report sheet management"
    ''' <summary>
    ''' Returns the sheet that contains the first panel whose ID equals MyId, or Nothing if no panel
    ''' matches; like GetPanelByID and IsPanelPresent, it compares the ID property, not PanelID.
    ''' </summary>
    Public Overridable Function GetSheetByPanelID(ByVal MyId As String) As CVReportSheet
        Dim reportsheet As CVReportSheet
        ' For Each casts every tab page to CVReportSheet, so a page of any other type raises
        ' InvalidCastException here and in every walk below.
        For Each reportsheet In Me.TabMain.TabPages
            ' Sheets without groups are skipped; AndAlso stops the Count check from running on a
            ' Nothing collection.
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    ' Groups with a missing or empty SmartPanels collection are passed over in the
                    ' same way.
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            ' Equals is called on the panel's ID, so each panel visited before a
                            ' match must have a non-Nothing ID.
                            If MyItem.ID.Equals(MyId) Then
                                Return reportsheet
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same walk as GetSheetByPanelID, but returns the matching panel itself; the first match in
    ''' tab, group and panel order wins.
    ''' </summary>
    Public Overridable Function GetPanelByID(ByVal MyId As String) As SmartPanel
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If MyItem.ID.Equals(MyId) Then
                                Return MyItem
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Gives True exactly when GetPanelByID would return a panel for the same MyId.
    ''' </summary>
    Public Overridable Function IsPanelPresent(ByVal MyId As String) As Boolean
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If MyItem.ID.Equals(MyId) Then
                                Return True
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return False
    End Function

    'Find the component that has been registered
    Public Overridable Function GetPanelByPanelID(ByVal MyId As String) As SmartPanel
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If MyItem.PanelID.Equals(MyId) Then
                                Return MyItem
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "Parameters related code"
    ''' <summary>
    ''' Created on first read of LinkedParameters, so callers never receive Nothing from the
    ''' property.
    ''' </summary>
    Private mvarLinkedParameters As LinkedParameters
    Public ReadOnly Property LinkedParameters() As LinkedParameters
        Get
            If mvarLinkedParameters Is Nothing Then mvarLinkedParameters = New LinkedParameters()
            LinkedParameters = mvarLinkedParameters
        End Get
    End Property

    ''' <summary>
    ''' Searches the parameters of every IQuery panel and returns the first PivotParameter whose ID
    ''' equals MyID, or Nothing when none matches.
    ''' </summary>
    Public Function GetParameter(ByVal MyID As String) As PivotParameter
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            ' Only a panel's first child control, Controls(0), is examined; any
                            ' later controls are ignored.
                            If MyItem.Controls.Count > 0 Then
                                ' GetInterface looks the interface up by the simple name of
                                ' IQuery, and Nothing comes back when the control does not
                                ' implement it.
                                Dim MyInterface As Type = MyItem.Controls.Item(0).GetType().GetInterface(GetType(IQuery).Name)
                                ' The IsInterface test, together with the Nothing check, lets only
                                ' controls that carry the interface reach the CType to IQuery.
                                If Not MyInterface Is Nothing AndAlso MyInterface.IsInterface Then
                                    ' Queries without parameters are skipped before their
                                    ' parameters are walked.
                                    If (CType(MyItem.Controls.Item(0), IQuery).PivotParameters.Count > 0) Then
                                        Dim MyParams As PivotParameter
                                        For Each MyParams In CType(MyItem.Controls.Item(0), IQuery).PivotParameters
                                            If MyParams.ID.Equals(MyID) Then
                                                Return MyParams
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Counts panels whose first control is an IQuery with at least one parameter; there must be at
    ''' least two before parameters can be linked.
    ''' </summary>
    Public ReadOnly Property IsLinkedParametersAvailable() As Boolean
        Get
            Dim MyCount As Integer = 0
            Dim reportsheet As CVReportSheet
            For Each reportsheet In Me.TabMain.TabPages
                If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim panelIterator As SmartPanelViewer
                    For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                        If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                            Dim MyItem As SmartPanel
                            For Each MyItem In panelIterator.SmartPanels
                                If MyItem.Controls.Count > 0 Then
                                    Dim MyInterface As Type = MyItem.Controls.Item(0).GetType().GetInterface(GetType(IQuery).Name)
                                    If Not MyInterface Is Nothing AndAlso MyInterface.IsInterface Then
                                        If (CType(MyItem.Controls.Item(0), IQuery).PivotParameters.Count > 0) Then MyCount += 1
                                    End If
                                End If
                            Next
                        End If
                    Next panelIterator
                End If
            Next
            ' For example, two query panels with 3 and 1 parameters give MyCount = 2 and True; a
            ' single query with 10 parameters gives 1 and False.
            Return MyCount > 1
        End Get
    End Property
    ''' <summary>
    ''' Uses the same search as GetParameter, but returns the query that owns the matching
    ''' parameter, so the two methods agree on which query is found first.
    ''' </summary>
    Public Function GetParameterQuery(ByVal MyID As String) As IQuery
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If MyItem.Controls.Count > 0 Then
                                Dim MyInterface As Type = MyItem.Controls.Item(0).GetType().GetInterface(GetType(IQuery).Name)
                                If Not MyInterface Is Nothing AndAlso MyInterface.IsInterface Then
                                    If (CType(MyItem.Controls.Item(0), IQuery).PivotParameters.Count > 0) Then
                                        Dim MyParams As PivotParameter
                                        For Each MyParams In CType(MyItem.Controls.Item(0), IQuery).PivotParameters
                                            If MyParams.ID.Equals(MyID) Then
                                                Return CType(MyItem.Controls.Item(0), IQuery)
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "Pivot Table metods"
    ''' <summary>
    ''' Counts panels whose first control has PivotTable as its direct base type and answers True
    ''' from two such panels up.
    ''' </summary>
    Public Function IsMultiPivotTablePresent() As Boolean
        Dim PivotTableCount As Integer = 0
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            ' BaseType is compared exactly: a class derived directly from
                            ' PivotTable is counted, while an instance of PivotTable itself, or of
                            ' a class two levels down, is not.
                            If MyItem.Controls.Count > 0 AndAlso MyItem.Controls.Item(0).GetType().BaseType Is GetType(PivotTable) Then
                                PivotTableCount += 1
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        Return PivotTableCount > 1
    End Function

    ''' <summary>
    ''' Passes the same ParserObjects and the MyReplace flag to every pivot table on every sheet.
    ''' </summary>
    Public Sub AddReportFilters(ByVal MyParserObjects As ParserObjects, Optional ByVal MyReplace As Boolean = False)
        ' An empty or missing set of filters leaves every table untouched.
        If MyParserObjects Is Nothing OrElse MyParserObjects.Count <= 0 Then Exit Sub
        ' Kept True so that the comparison below picks only controls whose direct base type is
        ' PivotTable.
        Dim MyFiltered As Boolean = True
        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            ' Continue For moves to the next sheet when it has no group collection at all.
            If reportsheet.MainPanel.SmartPanelGroups Is Nothing Then Continue For
            If reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If (MyItem.Controls.Count > 0) AndAlso (MyFiltered = (MyItem.Controls.Item(0).GetType().BaseType Is GetType(PivotTable))) Then
                                Dim MyPivot As PivotTable = CType(MyItem.Controls.Item(0), PivotTable)
                                ' No Try surrounds this call, so an exception from one table stops
                                ' the walk and the remaining tables get no filters.
                                MyPivot.AddReportFilters(MyParserObjects, MyReplace)
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gathers the report filters of all pivot tables into one collection; an empty collection
    ''' comes back unless at least two pivot tables are present.
    ''' </summary>
    Public Overridable Function GetReportFilters() As ParserFilterMembers
        'filters are only returned when more than one pivot table is present
        Dim MyPivotTableCount As Integer = 0
        Dim MyFilters As New ParserFilterMembers

        Dim reportsheet As CVReportSheet
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If (MyItem.Controls.Count > 0) _
                                    AndAlso (True = (MyItem.Controls.Item(0).GetType().BaseType Is GetType(PivotTable))) Then
                                ' Each table is counted before its filters are read, so a table
                                ' whose filters throw or are empty still counts toward the
                                ' two-table rule.
                                MyPivotTableCount += 1
                                Dim MyTable As PivotTable = CType(MyItem.Controls.Item(0), PivotTable)
                                Try
                                    If Not MyTable Is Nothing AndAlso
                                            Not MyTable.ParserBuilder Is Nothing AndAlso
                                            Not MyTable.ParserBuilder.FilterParser Is Nothing AndAlso
                                            Not MyTable.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing AndAlso
                                            MyTable.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                        Dim MyMember As ParserFilterMember
                                        For Each MyMember In MyTable.ParserBuilder.FilterParser.ParserFilterMembers
                                            ' Adds each member's Clone() result rather than the
                                            ' table's own member object; filters shared by several
                                            ' tables are not merged and appear once per table.
                                            MyFilters.Add(MyMember.Clone())
                                        Next
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        ' For example, two tables holding 3 and 0 filters give count 2 and return 3 clones, while
        ' a single table holding 5 filters returns an empty collection.
        If MyPivotTableCount > 1 AndAlso MyFilters.Count > 0 Then Return MyFilters
        ' A fresh collection is returned rather than Nothing, so callers can always read Count.
        Return New ParserFilterMembers
    End Function

    ''' <summary>
    ''' Works in two passes. First it asks the first pivot table holding the given filter member for
    ''' its report filters. Then it replaces that member with those filters in every pivot table
    ''' that holds it.
    ''' </summary>
    Public Sub OnReplaceReportFilter(ByVal MyObject As Object)
        Dim MyParserObjects As New ParserObjects
        Dim sender As ParserFilterMember
        ' Only an object whose exact type is ParserFilterMember is handled; Nothing, other types
        ' and subclasses return silently.
        If MyObject Is Nothing Then
            Return
        ElseIf (MyObject.GetType() Is GetType(ParserFilterMember)) Then
            sender = CType(MyObject, ParserFilterMember)
        Else
            Return
        End If
        Dim reportsheet As CVReportSheet
        'collect the report filters of the first pivot table holding the member
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If (MyItem.Controls.Count > 0) _
                                    AndAlso (True = (MyItem.Controls.Item(0).GetType().BaseType Is GetType(PivotTable))) Then
                                Dim MyPivot As PivotTable = CType(MyItem.Controls.Item(0), PivotTable)
                                Try
                                    If Not MyPivot Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder.FilterParser Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing AndAlso
                                            MyPivot.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                        Dim MyMember As ParserFilterMember
                                        For Each MyMember In MyPivot.ParserBuilder.FilterParser.ParserFilterMembers
                                            If MyMember.UniqueName.Equals(sender.UniqueName) Then
                                                ' The filters built by that table for the member
                                                ' become the replacement set applied to all tables
                                                ' in the second pass.
                                                MyParserObjects = MyPivot.GetReportFilters(sender)
                                                ' GoTo leaves all four nested loops at once, so
                                                ' later tables cannot override the set that was
                                                ' found.
                                                GoTo ReplaceFilters
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
ReplaceFilters:
        ' Nothing more happens when no table held the member (MyParserObjects is still the empty
        ' initial collection) or when the returned set is Nothing or empty.
        If MyParserObjects Is Nothing OrElse MyParserObjects.Count <= 0 Then Return
        ' Holds only the first failure of the second pass, so the loop still reaches every
        ' remaining table before reporting.
        Dim MyReplaceError As Exception = Nothing
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If (MyItem.Controls.Count > 0) _
                                    AndAlso (True = (MyItem.Controls.Item(0).GetType().BaseType Is GetType(PivotTable))) Then
                                Dim MyPivot As PivotTable = CType(MyItem.Controls.Item(0), PivotTable)
                                Try
                                    If Not MyPivot Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder.FilterParser Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing AndAlso
                                            MyPivot.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                        Dim MyMember As ParserFilterMember
                                        For Each MyMember In MyPivot.ParserBuilder.FilterParser.ParserFilterMembers
                                            ' ReplaceParserFilter runs once per table, at its first
                                            ' matching member, since the call may change the
                                            ' collection being walked.
                                            If MyMember.UniqueName.Equals(sender.UniqueName) Then
                                                'if the unique names match then we carry on
                                                MyPivot.ReplaceParserFilter(sender, MyParserObjects)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                    ' Later failures are dropped; only the first one becomes the
                                    ' inner exception thrown below.
                                    If MyReplaceError Is Nothing Then MyReplaceError = ex
                                End Try
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
        ' Thrown after the walk has ended, so tables that succeeded keep their replaced filter
        ' even when others failed.
        If Not MyReplaceError Is Nothing Then
            Throw New InvalidOperationException("The report filter could not be replaced in every pivot table.", MyReplaceError)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the given filter member from every pivot table holding a member with the same
    ''' UniqueName, using the MDX_Delete_Filter_Member operation.
    ''' </summary>
    Public Sub OnRemoveReportFilter(ByVal MyObject As Object)
        Dim sender As ParserFilterMember
        If MyObject Is Nothing Then
            Return
        ElseIf (MyObject.GetType() Is GetType(ParserFilterMember)) Then
            sender = CType(MyObject, ParserFilterMember)
        Else
            Return
        End If
        Dim reportsheet As CVReportSheet
        Dim MyPfm As ParserFilterMember
        ' Kept True so that only controls whose direct base type is PivotTable are visited.
        Dim MyFiltered As Boolean = True
        For Each reportsheet In Me.TabMain.TabPages
            If Not reportsheet.MainPanel.SmartPanelGroups Is Nothing AndAlso reportsheet.MainPanel.SmartPanelGroups.Count > 0 Then
                Dim panelIterator As SmartPanelViewer
                For Each panelIterator In reportsheet.MainPanel.SmartPanelGroups
                    If Not panelIterator.SmartPanels Is Nothing AndAlso panelIterator.SmartPanels.Count > 0 Then
                        Dim MyItem As SmartPanel
                        For Each MyItem In panelIterator.SmartPanels
                            If (MyItem.Controls.Count > 0) AndAlso (MyFiltered = (MyItem.Controls.Item(0).GetType().BaseType Is GetType(PivotTable))) Then
                                Dim MyPivot As PivotTable = CType(MyItem.Controls.Item(0), PivotTable)
                                Try
                                    If Not MyPivot Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder.FilterParser Is Nothing AndAlso
                                            Not MyPivot.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing AndAlso
                                            MyPivot.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                        For Each MyPfm In MyPivot.ParserBuilder.FilterParser.ParserFilterMembers
                                            If MyPfm.UniqueName.Equals(sender.UniqueName) Then
                                                ' The original MyObject, not the table's own member,
                                                ' is passed to the operation, and the call runs once
                                                ' for each matching member in the table.
                                                MyPivot.DoThisOperation(PivotTableOperations.MDX_Delete_Filter_Member, MyObject)
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                Next panelIterator
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Backing field for Comments; it may hold Nothing until the getter next runs.
    ''' </summary>
    Private mvarComments As String
    Public Property Comments() As String Implements IBaseDocumentHelper.Comments
        Get
            ' The getter turns a missing value into String.Empty and stores it, so Comments never
            ' returns Nothing even after Nothing has been assigned.
            If String.IsNullOrEmpty(mvarComments) Then mvarComments = String.Empty
            Comments = mvarComments
        End Get
        Set(ByVal value As String)
            mvarComments = value
        End Set
    End Property
End Class
