' Serves as the shared base for a tabbed, multi-sheet report document. Each tab page is a report
' sheet whose main panel holds viewer groups, each viewer holds smart panels, and a panel's first
' child control is the query or pivot table it hosts. Nearly every lookup walks that same sheet,
' viewer, panel order and returns the first hit, so results follow tab order. The filter methods
' gather, add, replace and clear report filters across all pivot tables at once, matching filters
' by UniqueName. Derived classes fill in the empty menu, tab-change and event hooks, and set the
' solution fields that the read-only properties expose.
Imports C1.Win.C1Command
Imports Cydalio.OlapServer
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Solutions

''' <summary>
''' Declared MustInherit with a Protected constructor, so only derived documents can be created.
''' Several properties below serve IBaseDocument and IBaseDocumentHelper through a single member.
''' </summary>
Public MustInherit Class CVMultiReport
    Inherits C1DockingTabPage
    Implements ILocalization, IColorSchema, IBaseDocument, ILicense, IImageList, IBaseDocumentHelper

    ''' <summary>
    ''' Starts True; nothing in this class reads or changes it.
    ''' </summary>
    Protected mvarFirstPass As Boolean = True
    Protected mvarOwnerForm As System.Windows.Forms.Form
    ''' <summary>
    ''' Backing field for CVDocumentSource; it holds the enum's zero value until the setter runs.
    ''' </summary>
    Dim mvarCVDocumentSource As CVDocumentSourceEnum
    Public Event UIMessageEvent(ByVal MySource As String, ByVal MyMessage As String, ByVal mySender As Object)


    Public Event IsDirtyChanged(ByVal Dirty As Boolean) Implements IBaseDocument.IsDirtyChanged

    ''' <summary>
    ''' Only derived classes can assign these two fields; SolutionFile and CurrentSolution expose
    ''' them read-only and return Nothing until they are set.
    ''' </summary>
    Protected mvarSolutionFile As SolutionFile
    Protected mvarSolution As Solution
    Protected mvarCurrentEvent As CVDocumentEvents
    ''' <summary>
    ''' Stays Nothing until the LinkedParameters property is first read, so go through that property
    ''' rather than this field.
    ''' </summary>
    Protected mvarLinkedParameters As LinkedParameters

    ''' <summary>
    ''' Marks the current event as Unknown before any handler runs, then places the sheet tabs on
    ''' the right edge with a spacing of 1.
    ''' </summary>
    Protected Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarCurrentEvent = CVDocumentEvents.Unknown
        Me.TabMain.TabsSpacing = 1
        Me.TabMain.Alignment = TabAlignment.Right
    End Sub

#Region "Base Variables"

    ''' <summary>
    ''' Returns whatever derived code stored in mvarOwnerForm, or Nothing if it was never set.
    ''' </summary>
    Public ReadOnly Property OwnerForm() As System.Windows.Forms.Form Implements IBaseDocument.OwnerForm, IBaseDocumentHelper.OwnerForm
        Get
            OwnerForm = mvarOwnerForm
        End Get
    End Property

    Public Property CVDocumentSource() As CVDocumentSourceEnum Implements IBaseDocument.CVDocumentSource, IBaseDocumentHelper.CVDocumentSource
        Get
            CVDocumentSource = mvarCVDocumentSource
        End Get
        Set(ByVal value As CVDocumentSourceEnum)
            mvarCVDocumentSource = value
        End Set
    End Property

    Public ReadOnly Property SolutionFile() As SolutionFile Implements IBaseDocument.SolutionFile, IBaseDocumentHelper.SolutionFile
        Get
            Return mvarSolutionFile
        End Get
    End Property

    ''' <summary>
    ''' True only when at least two sheets exist, so the last remaining sheet is never reported as
    ''' deletable; derived classes may override the rule.
    ''' </summary>
    Public Overridable ReadOnly Property IsSheetDeletable() As Boolean Implements IBaseDocument.IsSheetDeletable
        Get
            Return Me.TabMain.TabPages.Count > 1
        End Get
    End Property
    ''' <summary>
    ''' Exposes TabMain.Pages, while every lookup below iterates TabMain.TabPages.
    ''' </summary>
    Public ReadOnly Property CVReportSheets() As C1DockingTabPages Implements IBaseDocument.CVReportSheets
        Get
            Return Me.TabMain.Pages
        End Get
    End Property

    ''' <summary>
    ''' Empty in the base class; MyData is ByRef, so an override can hand a different object back to
    ''' the caller.
    ''' </summary>
    Public Overridable Sub OnRaiseCurrentEvent(ByVal MyProperty As CVDocumentEvents, ByRef MyData As Object) Implements IBaseDocument.OnRaiseCurrentEvent
    End Sub

    Public ReadOnly Property CurrentSolution() As Solution Implements IBaseDocument.CurrentSolution, IBaseDocumentHelper.CurrentSolution
        Get
            Return mvarSolution
        End Get
    End Property

#End Region


#Region "Context menu for the tabs"

    ''' <summary>
    ''' Hook for building the tab context menu; the base does nothing. The menu handlers below are
    ''' bound through Handles, so an override of any of them receives the click without further
    ''' wiring.
    ''' </summary>
    Protected Overridable Sub InitailiseTabMenu()
    End Sub

    Protected Overridable Sub OnMenuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSave.Click
    End Sub

    Protected Overridable Sub OnMenuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveAs.Click
    End Sub

    Protected Overridable Sub OnMenuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClose.Click
    End Sub

    Protected Overridable Sub OnMenuCloseAllExceptMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCloseAllExceptMe.Click
    End Sub

    Protected Overridable Sub OnMenuRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRename.Click
    End Sub

    Protected Overridable Sub OnMenuChangeOrientation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeOrientation.Click
    End Sub
#End Region


    ''' <summary>
    ''' Both tab hooks are bound to TabMain events here; the Changing hook runs before the selection
    ''' moves and receives the C1 event arguments.
    ''' </summary>
    Protected Overridable Sub OnSelectedTabChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles TabMain.SelectedIndexChanged

    End Sub

    Protected Overridable Sub OnSelectedTabChanging(ByVal MySender As Object, ByVal e As C1.Win.C1Command.SelectedIndexChangingEventArgs) Handles TabMain.SelectedIndexChanging

    End Sub

    ''' <summary>
    ''' Walks every sheet, then each viewer in its main panel's groups, then each smart panel, and
    ''' returns the sheet holding the first panel whose ID equals MyId, or Nothing. The loop casts
    ''' every tab page to CVReportSheet, so a page of any other type throws InvalidCastException.
    ''' </summary>
    Public Overridable Function GetSheetByPanelID(ByVal MyId As String) As CVReportSheet Implements IBaseDocument.GetSheetByPanelID
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            ' The Nothing and count checks at each level let sheets and viewers without panels be
            ' skipped instead of failing.
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    ' The match is on ID; GetPanelByPanelID below compares PanelID
                                    ' instead.
                                    If MySmartPanel.ID.Equals(MyId) Then
                                        Return MyReportSheet
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same walk as GetSheetByPanelID but returns the panel itself; when IDs repeat, the first
    ''' panel in tab order wins.
    ''' </summary>
    Public Overridable Function GetPanelByID(ByVal MyId As String) As SmartPanel Implements IBaseDocument.GetPanelByID
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.ID.Equals(MyId) Then
                                        Return MySmartPanel
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same walk again, reporting only whether a panel with this ID exists; it stops at the first
    ''' match.
    ''' </summary>
    Public Overridable Function IsPanelPresent(ByVal MyId As String) As Boolean Implements IBaseDocument.IsPanelPresent
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.ID.Equals(MyId) Then
                                        Return True
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Identical walk that compares the PanelID property rather than ID, so GetPanelByID and this
    ''' method can return different panels for the same string.
    ''' </summary>
    Public Overridable Function GetPanelByPanelID(ByVal MyId As String) As SmartPanel Implements IBaseDocument.GetPanelByPanelID
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.PanelID.Equals(MyId) Then
                                        Return MySmartPanel
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function
#Region "Linked Parameters"

    ''' <summary>
    ''' Created on first read and then reused, so every caller shares one instance for the life of
    ''' the document.
    ''' </summary>
    Public ReadOnly Property LinkedParameters() As LinkedParameters Implements IBaseDocument.LinkedParameters
        Get
            If mvarLinkedParameters Is Nothing Then
                mvarLinkedParameters = New LinkedParameters
            End If
            Return mvarLinkedParameters
        End Get
    End Property

    ''' <summary>
    ''' Returns the first parameter of this linked parameter ID (the parameter's name, as the window and the
    ''' linked parameters dialog write it) across all query panels in tab order. When two panels hold the same
    ''' name, the one on the earlier sheet or panel wins. Nothing when no
    ''' parameter matches.
    ''' </summary>
    Public Function GetParameter(ByVal MyID As String) As PivotParameter Implements IBaseDocument.GetParameter
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.Controls.Count > 0 Then
                                        ' Only the panel's first child control is examined. The
                                        ' interface is looked up by IQuery's simple name before
                                        ' the control is cast, and panels whose first control
                                        ' reports no such interface are skipped.
                                        Dim MyTypeInterface As Type = MySmartPanel.Controls(0).GetType.GetInterface(GetType(IQuery).Name)
                                        If Not MyTypeInterface Is Nothing Then
                                            If MyTypeInterface.IsInterface Then
                                                ' Queries with an empty parameter collection are
                                                ' passed over before their parameters are walked.
                                                If DirectCast(MySmartPanel.Controls(0), IQuery).PivotParameters.Count > 0 Then
                                                    Dim MyItem As PivotParameter
                                                    For Each MyItem In CType(MySmartPanel.Controls(0), IQuery).PivotParameters
                                                        If MyItem.Name.Equals(MyID) Then
                                                            Return MyItem
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts query panels that hold at least one parameter, not the parameters themselves, and
    ''' returns True only from two such panels upward. Example: three query panels where only one
    ''' has parameters give a count of 1 and False; two panels with one parameter each give 2 and
    ''' True.
    ''' </summary>
    Public ReadOnly Property IsLinkedParametersAvailable() As Boolean Implements IBaseDocument.IsLinkedParametersAvailable
        Get
            Dim MyCount As Integer
            MyCount = 0
            Dim MyReportSheet As CVReportSheet
            For Each MyReportSheet In Me.TabMain.TabPages
                If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                    If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                        Dim MyViewer As SmartPanelViewer
                        For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                            If Not MyViewer.SmartPanels Is Nothing Then
                                If MyViewer.SmartPanels.Count > 0 Then
                                    Dim MySmartPanel As SmartPanel
                                    For Each MySmartPanel In MyViewer.SmartPanels
                                        If MySmartPanel.Controls.Count > 0 Then
                                            Dim MyTypeInterface As Type = MySmartPanel.Controls(0).GetType.GetInterface(GetType(IQuery).Name)
                                            If Not MyTypeInterface Is Nothing Then
                                                If MyTypeInterface.IsInterface Then
                                                    If DirectCast(MySmartPanel.Controls(0), IQuery).PivotParameters.Count > 0 Then
                                                        MyCount = MyCount + 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            Next
            Return MyCount > 1
        End Get
    End Property

    ''' <summary>
    ''' Searches in the same order as GetParameter, so when two queries share a parameter name, both
    ''' methods point to the same, earlier query. It returns the owning query rather than the
    ''' parameter, or Nothing if no name matches.
    ''' </summary>
    Public Function GetParameterQuery(ByVal MyID As String) As IQuery Implements IBaseDocument.GetParameterQuery
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.Controls.Count > 0 Then
                                        Dim MyTypeInterface As Type = MySmartPanel.Controls(0).GetType.GetInterface(GetType(IQuery).Name)
                                        If Not MyTypeInterface Is Nothing Then
                                            If MyTypeInterface.IsInterface Then
                                                If DirectCast(MySmartPanel.Controls(0), IQuery).PivotParameters.Count > 0 Then
                                                    Dim MyItem As PivotParameter
                                                    For Each MyItem In CType(MySmartPanel.Controls(0), IQuery).PivotParameters
                                                        If MyItem.Name.Equals(MyID) Then
                                                            Return CType(MySmartPanel.Controls(0), IQuery)
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "Multiple Pivot"
    ''' <summary>
    ''' Counts panels whose first control has PivotTable as its immediate base type; a control of
    ''' type PivotTable itself, or one derived two levels down, is not counted. Returns True only
    ''' when there are two or more such tables.
    ''' </summary>
    Public Function IsMultiPivotTablePresent() As Boolean Implements IBaseDocument.IsMultiPivotTablePresent
        Dim MyCount As Integer = 0
        Dim MyData As New ParserFilterMembers
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.Controls.Count > 0 Then
                                        If MySmartPanel.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                            MyCount = MyCount + 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return MyCount > 1
    End Function
    ''' <summary>
    ''' Exits quietly on Nothing or an empty collection. Otherwise it hands the same ParserObjects
    ''' and MyReplace flag to every pivot table in tab order. There is no Try here, so an exception
    ''' from one table stops the remaining tables and reaches the caller.
    ''' </summary>
    Public Sub AddReportFilters(ByVal MyParserObjects As ParserObjects, Optional ByVal MyReplace As Boolean = False) Implements IBaseDocument.AddReportFilters
        If MyParserObjects Is Nothing OrElse MyParserObjects.Count <= 0 Then Exit Sub
        Dim MyPivotTable As PivotTable
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.Controls.Count > 0 Then
                                        Dim MyBaseCheck As Boolean = True
                                        ' MyBaseCheck is always True, so this is the same
                                        ' immediate-base-type test used in
                                        ' IsMultiPivotTablePresent.
                                        If MyBaseCheck = (MySmartPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)) Then
                                            MyPivotTable = CType(MySmartPanel.Controls(0), PivotTable)
                                            MyPivotTable.AddReportFilters(MyParserObjects, MyReplace)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Gathers every report filter of every pivot table in tab order without merging duplicates. A
    ''' result comes back only when more than one pivot table exists and at least one filter was
    ''' found; otherwise a new empty collection is returned, never Nothing. Example: two tables with
    ''' 2 and 1 filters yield 3 members, while a single table with 5 filters yields an empty
    ''' collection.
    ''' </summary>
    Public Overridable Function GetReportFilters() As ParserFilterMembers

        Dim MyCount As Integer = 0
        Dim MyData As New ParserFilterMembers
        Dim MyReportSheet As CVReportSheet
        For Each MyReportSheet In Me.TabMain.TabPages
            If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim MyViewer As SmartPanelViewer
                    For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                        If Not MyViewer.SmartPanels Is Nothing Then
                            If MyViewer.SmartPanels.Count > 0 Then
                                Dim MySmartPanel As SmartPanel
                                For Each MySmartPanel In MyViewer.SmartPanels
                                    If MySmartPanel.Controls.Count > 0 Then
                                        Dim MyBaseCheck As Boolean = True
                                        If MyBaseCheck = (MySmartPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)) Then
                                            ' The table is counted even if it has no parser or no
                                            ' filters, so two tables where only one has filters
                                            ' still pass the count test at the end.
                                            MyCount = MyCount + 1
                                            Dim MyPivotTable As PivotTable = CType(MySmartPanel.Controls(0), PivotTable)
                                            ' Any failure while reading this table is ignored and
                                            ' the walk moves on; members already added from this
                                            ' table stay in the result.
                                            Try
                                                If Not MyPivotTable Is Nothing Then
                                                    If Not MyPivotTable.ParserBuilder Is Nothing Then
                                                        If Not MyPivotTable.ParserBuilder.FilterParser Is Nothing Then
                                                            If Not MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing Then
                                                                If MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                                                    For Each MyItem As ParserFilterMember In MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers
                                                                        ' Clone is called on each member before it is added,
                                                                        ' so the table's own members are not placed in the
                                                                        ' result.
                                                                        MyData.Add(MyItem.Clone)
                                                                    Next
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        Next
        If MyCount > 1 AndAlso MyData.Count > 0 Then
            Return MyData
        End If
        Return New ParserFilterMembers
    End Function

    ''' <summary>
    ''' Works in two passes. The first pass finds the first pivot table in tab order holding a
    ''' filter with MyObject's UniqueName and asks that table for the replacement set through
    ''' GetReportFilters; GoTo then skips all remaining tables. The second pass applies that set to
    ''' every table holding a filter with that UniqueName. Anything other than exactly a
    ''' ParserFilterMember, including a subclass, returns at once.
    ''' </summary>
    Public Sub OnReplaceReportFilter(ByVal MyObject As Object)
        If MyObject Is Nothing Then Exit Sub
        If Not MyObject.GetType Is GetType(ParserFilterMember) Then Exit Sub
        Dim MyQueries As New List(Of IQuery)
        ' Starts empty, so if no table matches in the first pass, the second pass is skipped and
        ' nothing changes.
        Dim MyData As ParserObjects = New ParserObjects
        Dim MyTempData As ParserFilterMember
        MyTempData = DirectCast(MyObject, ParserFilterMember)
        Dim MyBaseCheck As Boolean = True
        If MyBaseCheck = (MyObject.GetType Is GetType(ParserFilterMember)) Then
            Dim MyReportSheet As CVReportSheet
            For Each MyReportSheet In Me.TabMain.TabPages
                If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                    If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                        Dim MyViewer As SmartPanelViewer
                        For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                            If Not MyViewer.SmartPanels Is Nothing Then
                                If MyViewer.SmartPanels.Count > 0 Then
                                    Dim MySmartPanel As SmartPanel
                                    For Each MySmartPanel In MyViewer.SmartPanels
                                        If MySmartPanel.Controls.Count > 0 Then
                                            If MySmartPanel.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                                Dim MyPivotTable As PivotTable = CType(MySmartPanel.Controls(0), PivotTable)
                                                ' A failure while reading this table is swallowed,
                                                ' and the search continues with the next table,
                                                ' which may then supply the replacement set.
                                                Try
                                                    If Not MyPivotTable Is Nothing Then
                                                        If Not MyPivotTable.ParserBuilder Is Nothing Then
                                                            If Not MyPivotTable.ParserBuilder.FilterParser Is Nothing Then
                                                                If Not MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing Then
                                                                    If MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                                                        For Each MyItem As ParserFilterMember In MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers
                                                                            If MyItem.UniqueName.Equals(MyTempData.UniqueName) Then
                                                                                MyData = MyPivotTable.GetReportFilters(MyTempData)
                                                                                GoTo ReplaceFilters
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
' Reached both by the GoTo and by finishing the first loop without a match; the label lets control
' leave every nested loop at once.
ReplaceFilters:
        ' Keeps only the first error. Later failures are dropped, but every table is still
        ' attempted before anything is thrown.
        Dim MyReplaceError As Exception = Nothing
        ' A Nothing or empty set from GetReportFilters leaves every table untouched.
        If Not MyData Is Nothing AndAlso MyData.Count > 0 Then
            Dim MyReportSheet As CVReportSheet
            For Each MyReportSheet In Me.TabMain.TabPages
                If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                    If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                        Dim MyViewer As SmartPanelViewer
                        For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                            If Not MyViewer.SmartPanels Is Nothing Then
                                If MyViewer.SmartPanels.Count > 0 Then
                                    Dim MySmartPanel As SmartPanel
                                    For Each MySmartPanel In MyViewer.SmartPanels
                                        If MySmartPanel.Controls.Count > 0 Then
                                            If MySmartPanel.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                                Dim MyPivotTable As PivotTable = CType(MySmartPanel.Controls(0), PivotTable)
                                                Try
                                                    If Not MyPivotTable Is Nothing Then
                                                        If Not MyPivotTable.ParserBuilder Is Nothing Then
                                                            If Not MyPivotTable.ParserBuilder.FilterParser Is Nothing Then
                                                                If Not MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing Then
                                                                    If MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                                                        For Each MyItem As ParserFilterMember In MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers
                                                                            ' Matching is by UniqueName, not by object identity,
                                                                            ' so tables holding their own copies of the filter
                                                                            ' are updated too. The call runs once per table, since
                                                                            ' it may change the collection being walked.
                                                                            If MyItem.UniqueName.Equals(MyTempData.UniqueName) Then
                                                                                MyPivotTable.ReplaceParserFilter(MyTempData, MyData)
                                                                                Exit For
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    If MyReplaceError Is Nothing Then MyReplaceError = ex
                                                End Try
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
        ' Thrown only after the full pass, with the first error as InnerException. Tables already
        ' updated keep the new filter, and the caller learns that at least one table was not
        ' updated.
        If Not MyReplaceError Is Nothing Then
            Throw New InvalidOperationException("The report filter could not be replaced in every pivot table.", MyReplaceError)
        End If
    End Sub

    ''' <summary>
    ''' Clears a report filter from every pivot table that holds a member with the same UniqueName.
    ''' Input other than exactly a ParserFilterMember returns at once. The clear operation receives
    ''' the caller's object, not the table's matching member.
    ''' </summary>
    Public Sub OnRemoveReportFilter(ByVal MyObject As Object)
        If MyObject Is Nothing Then Exit Sub
        If Not MyObject.GetType Is GetType(ParserFilterMember) Then Exit Sub
        Dim MyFilterParserFilterMembers As ParserObjects = New ParserObjects
        Dim MyData As ParserFilterMember
        MyData = DirectCast(MyObject, ParserFilterMember)
        Dim MyBaseCheck As Boolean = True
        If MyBaseCheck = (MyObject.GetType Is GetType(ParserFilterMember)) Then
            Dim MyReportSheet As CVReportSheet
            For Each MyReportSheet In Me.TabMain.TabPages
                If Not MyReportSheet.MainPanel.SmartPanelGroups Is Nothing Then
                    If MyReportSheet.MainPanel.SmartPanelGroups.Count > 0 Then
                        Dim MyViewer As SmartPanelViewer
                        For Each MyViewer In MyReportSheet.MainPanel.SmartPanelGroups
                            If Not MyViewer.SmartPanels Is Nothing Then
                                If MyViewer.SmartPanels.Count > 0 Then
                                    Dim MySmartPanel As SmartPanel
                                    For Each MySmartPanel In MyViewer.SmartPanels
                                        If MySmartPanel.Controls.Count > 0 Then
                                            If MySmartPanel.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                                Dim MyPivotTable As PivotTable = CType(MySmartPanel.Controls(0), PivotTable)
                                                ' A failing table is ignored silently and the
                                                ' remaining tables are still processed; the caller
                                                ' receives no sign of the failure.
                                                Try
                                                    If Not MyPivotTable Is Nothing Then
                                                        If Not MyPivotTable.ParserBuilder Is Nothing Then
                                                            If Not MyPivotTable.ParserBuilder.FilterParser Is Nothing Then
                                                                If Not MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing Then
                                                                    If MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
                                                                        For Each MyItem As ParserFilterMember In MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers
                                                                            If MyItem.UniqueName.Equals(MyData.UniqueName) Then
                                                                                MyPivotTable.DoThisOperation(PivotTableOperations.ClearReportFilter, MyObject)
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The getter turns Nothing into an empty string and stores it, so callers never receive
    ''' Nothing, even after the setter was given Nothing.
    ''' </summary>
    Public Property Comments() As String Implements IBaseDocument.Comments
        Get
            If String.IsNullOrEmpty(Me.mvarComments) Then
                Me.mvarComments = String.Empty
            End If
            Return mvarComments
        End Get
        Set(ByVal value As String)
            mvarComments = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for Comments; it may hold Nothing, so read it through the property.
    ''' </summary>
    Protected mvarComments As String
End Class
