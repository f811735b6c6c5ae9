' Shows a report document as pages of the TabMain tab control, with one SheetSource page for each
' ReportSheetType. Each constructor first copies its settings into the inherited fields. It then
' calls InitailiseControlState, which raises the layout event, applies the colour schema, clears
' the tabs, adds each sheet through AddSheet and finally raises ProduceLinkedGrids. CurrentSheet
' reads the selected tab, and the delete and duplicate methods act on it. Most of these methods
' catch and drop exceptions, so a failure part way leaves the tabs as far as the work got.
Imports C1.Win.C1Command
Imports Cydalio.Solutions
Imports System.ComponentModel
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Chart

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DockMultiReport
    Inherits CVMultiReport
    ''' <summary>
    ''' Set only by the solution-file constructor; the sheet-types constructor leaves it False.
    ''' </summary>
    Private mvarAllowCascading As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base class is disposed even if disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        '
        'DCMultiReport
        '
        Me.Name = "DCMultiReport"
    End Sub

#Region "New"
    ''' <summary>
    ''' Only reached through CreateInstance. mvarLinkedParameters is assigned before the sheets
    ''' are built, so the ProduceLinkedGrids event raised during the build sees the linked
    ''' parameters.
    ''' </summary>
    Private Sub New(ByRef MyOwnerForm As Form, ByVal MySolutionFile As SolutionFile)
        MyBase.New()
        InitializeComponent()
        InitialiseDocument()

        mvarOwnerForm = MyOwnerForm
        mvarSolutionFile = MySolutionFile

        Dim ReportSheetTypes As Solutions.ReportSheetTypes = mvarSolutionFile.ReportSheetTypes
        Dim MyLinkedParameters As LinkedParameters = mvarSolutionFile.LinkedParameters

        mvarComments = mvarSolutionFile.Comments
        mvarSolution = mvarSolutionFile.Solution
        mvarAllowCascading = mvarSolutionFile.AllowCascading

        ' An empty or missing collection leaves mvarLinkedParameters unchanged.
        If Not MyLinkedParameters Is Nothing Then
            If MyLinkedParameters.Count > 0 Then
                mvarLinkedParameters = MyLinkedParameters
            End If
        End If

        Me.InitailiseControlState(ReportSheetTypes)

        ' Cleared only after the sheets are built, so the events raised during
        ' InitailiseControlState still see the earlier value.
        mvarFirstPass = False
    End Sub
    Friend Sub New(ByRef MyOwnerForm As Form, ByVal MyReportSheetTypes As ReportSheetTypes)
        MyBase.New()
        InitializeComponent()
        InitialiseDocument()

        mvarOwnerForm = MyOwnerForm

        ' With a null or empty collection no sheets are built, mvarSolution stays unset and
        ' mvarFirstPass is not cleared.
        If Not MyReportSheetTypes Is Nothing Then
            If MyReportSheetTypes.Count > 0 Then
                ' The solution comes from the Tag of the first sheet type; TryCast gives Nothing
                ' if that Tag is not a Solution.
                mvarSolution = TryCast(MyReportSheetTypes.Item(0).Tag, Solution)

                Me.InitailiseControlState(MyReportSheetTypes)

                mvarFirstPass = False
            End If
        End If
    End Sub
    Friend Shared Function CreateInstance(ByRef MyOwnerForm As Form, ByVal MySolutionFile As Object) As DockMultiReport
        ' The object must be a SolutionFile or CType throws; Nothing passes the cast but then
        ' fails in the constructor at ReportSheetTypes.
        Return New DockMultiReport(MyOwnerForm, CType(MySolutionFile, SolutionFile))
    End Function
#End Region
#Region "Properties"

    Public Overrides ReadOnly Property CurrentSheet() As CVReportSheet
        Get
            ' Nothing when no tab is selected, for example when TabMain has no pages.
            If TabMain.SelectedTab IsNot Nothing Then
                Return TabMain.SelectedTab
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region
#Region "Methods"


    Public Overrides Function DeleteActiveSheet() As Boolean
        ' Goes on only when ThisDocumentIsNotFromSolution returns True.
        If Not ThisDocumentIsNotFromSolution() Then
            DeleteActiveSheet = False
            Exit Function
        End If

        Dim mySheet As CVReportSheet
        Try
            mySheet = Me.CurrentSheet

            Dim Msg As String = "The selected sheet will be deleted permanently." & vbCrLf
            Msg &= Environment.NewLine
            ' Button2 makes No the default, so pressing Enter keeps the sheet.
            If MessageBox.Show(Msg, Cydalio.Common.Constants.Files.APPLICATION_NAME, _
                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                 MessageBoxDefaultButton.Button2) = DialogResult.No Then
                ' Leaves with the function's default value, False.
                Exit Function
            End If

            If Not mySheet Is Nothing Then
                TabMain.TabPages.Remove(mySheet)
                ' The selection moves to the first remaining tab, wherever the deleted one was.
                TabMain.SelectedIndex = 0

                OnRaiseCurrentEvent(CVDocumentEvents.ActiveSheetChanged, Nothing)
            End If
        Catch ex As Exception
        End Try

    End Function
    Public Overrides Function DeleteNonActiveSheets() As Boolean
        If Not ThisDocumentIsNotFromSolution() Then
            DeleteNonActiveSheets = False
            Exit Function
        End If

        Try
            ' The sheets are gathered first and removed afterwards, because removing pages from
            ' TabPages during the For Each would break its enumeration.
            Dim mySheetsToDelete As New ArrayList
            Dim mySheet As CVReportSheet
            Dim IsNotFound As Boolean

            mySheet = Me.CurrentSheet
            ' IsNotFound is True here when there is a current sheet. For tabs A, B, C with B
            ' selected, A and C are listed, and after removal B is left alone at index 0.
            IsNotFound = (mySheet IsNot Nothing)

            If IsNotFound Then
                For Each Sheet As CVReportSheet In TabMain.TabPages
                    If mySheet IsNot Sheet Then
                        mySheetsToDelete.Add(Sheet)
                    End If
                Next
            End If

            IsNotFound = (mySheetsToDelete.Count > 0)
            If IsNotFound Then
                Dim Sheets As IEnumerator = mySheetsToDelete.GetEnumerator
                IsNotFound = Sheets.MoveNext
                While IsNotFound
                    If Sheets.Current IsNot Nothing Then
                        TabMain.TabPages.Remove(DirectCast(Sheets.Current, CVReportSheet))
                    End If
                    IsNotFound = Sheets.MoveNext
                End While

                TabMain.SelectedIndex = 0
                OnRaiseCurrentEvent(CVDocumentEvents.ActiveSheetChanged, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Removes the given sheet, or the current one when Nothing is passed, only when
    ''' ThisDocumentIsNotFromSolution is True. It asks no question, raises no event and returns True
    ''' even when nothing was removed.
    ''' </summary>
    Public Overrides Function DeleteSheet(ByRef MyCurrentSheet As CVReportSheet) As Boolean
        Dim CurrentSheet As CVReportSheet
        If ThisDocumentIsNotFromSolution() Then
            Dim CurrentSheetIsNothing As Boolean = (MyCurrentSheet Is Nothing)
            If Not CurrentSheetIsNothing Then
                TabMain.TabPages.Remove(MyCurrentSheet)
            Else
                CurrentSheet = Me.CurrentSheet
                TabMain.TabPages.Remove(CurrentSheet)
            End If
        End If
        DeleteSheet = True
    End Function
    ''' <summary>
    ''' The page is added to TabMain before InitialiseControls runs, so the sheet already has its
    ''' parent. With MyShow False the selection does not change.
    ''' </summary>
    Public Overrides Function AddSheet(ByVal MyReportSheet As ReportSheetType, Optional ByVal MyShow As Boolean = False) As CVReportSheet
        Dim NewSheet As New SheetSource(Me, MyReportSheet)
        NewSheet.Name = MyReportSheet.Text
        NewSheet.Text = MyReportSheet.Text
        TabMain.Controls.Add(NewSheet)
        NewSheet.InitialiseControls()
        If MyShow Then
            TabMain.SelectedTab = NewSheet
        End If
        Return NewSheet
    End Function
    Public Overrides Sub DuplicateSheet()
        Try
            Dim mySheet As CVReportSheet = Me.CurrentSheet

            If Not mySheet Is Nothing Then
                ' The description of the current sheet's present layout, which the copy is built
                ' from.
                Dim NewReportSheet As ReportSheetType = mySheet.GetReportSheet()

                If Not NewReportSheet Is Nothing Then
                    ' The copy's panels are panels of their own: Save finds each sheet's panel in the file by its ID.
                    For Each MyPanelType As ReportPanelType In NewReportSheet.ReportGroupTypes.SelectMany(Function(g) g.ReportPanelTypes)
                        MyPanelType.ID = Nothing : MyPanelType.PanelID = Nothing
                    Next
                    ' The new sheet takes the current sheet as it is now, its Name and Text.
                    Dim NewSheet As New SheetSource(Me, NewReportSheet)
                    NewSheet.Name = NewReportSheet.Text
                    NewSheet.Text = NewReportSheet.Text
                    TabMain.Controls.Add(NewSheet)

                    NewSheet.InitialiseControls()

                    TabMain.SelectedTab = NewSheet
                    ' Redraws the copy once it is selected and its controls are initialised.
                    NewSheet.Refresh()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Protected Overridable Sub InitailiseControlState(ByVal MyReportSheetTypes As ReportSheetTypes)
        ' Raised before the tabs are cleared and rebuilt.
        OnRaiseCurrentEvent(CVDocumentEvents.InitialiseReportSheetLayout, Nothing)

        Try
            ' Colour schemas not listed here leave the tab control's visual style as it was.
            Select Case Me.ColorSchema
                Case Cydalio.Common.Constants.ColorSchemaEnum.Classic
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Classic
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2003
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2003
                Case Cydalio.Common.Constants.ColorSchemaEnum.OfficeXP
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.OfficeXP
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
            End Select
        Catch ex As Exception
        End Try

        ' Clearing first stops a rebuild from stacking new pages on the old ones.
        TabMain.TabPages.Clear()

        For Each ReportSheetType As ReportSheetType In MyReportSheetTypes
            ' AddSheet is called without MyShow, so building the sheets does not change the
            ' selection.
            AddSheet(ReportSheetType)
        Next

        ' Raised only after every sheet exists, so linked grids can be produced across all of
        ' them.
        OnRaiseCurrentEvent(CVDocumentEvents.ProduceLinkedGrids, Nothing)
    End Sub

#End Region

End Class
