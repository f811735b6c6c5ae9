' Routes a report control's progress messages and explorer lookups to the form that hosts it, and
' reacts to document lifecycle events. Each helper first tries ParentForm and then FindForm, and
' uses a form only when its type implements the required interface (IStatusBar or IExplorers),
' matched by interface name. OnRaiseCurrentEvent records the incoming event and maps the loading
' stages to status messages through SetPanelProgress. It clears the progress and status bars when
' a document finishes, and forwards application, selection and drill events to their handlers.
Option Strict Off
Option Explicit On
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.C1Excel.Book
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports System.ComponentModel
Imports System.Xml
Imports System.Data.SqlClient
Imports Lormetro.Core
Imports Lormetro.Client
Imports System.Windows.Forms
Imports C1FlexGridPrinter
Imports Cydalio.Win.OLAP.Source


Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport

    ''' <summary>
    ''' Passes the text and progress-bar flag to the first host form that implements IStatusBar. If
    ''' neither ParentForm nor FindForm qualifies, the call does nothing and raises no error.
    ''' </summary>
    Private Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)
        Dim _StatusBar As System.Windows.Forms.Form
        Dim ParentStatusBarInterface As System.Type
        Dim StatusBarInterface As System.Type
        Dim FormHasStatusBar As Boolean = False
        ' ParentForm is tried first, and Exit Sub stops the FindForm fallback so the message is
        ' sent to only one form.
        _StatusBar = Me.ParentForm
        FormHasStatusBar = Not (_StatusBar Is Nothing)
        If (FormHasStatusBar) Then
            ParentStatusBarInterface = _StatusBar.GetType.GetInterface(GetType(IStatusBar).Name)
            FormHasStatusBar = Not (ParentStatusBarInterface Is Nothing) AndAlso ParentStatusBarInterface.IsInterface
            If (FormHasStatusBar) Then
                DirectCast(_StatusBar, IStatusBar).SetPanelProgress(MyText, MySetProgressBar)
                Exit Sub
            End If
        End If
        ' This fallback is reached only when ParentForm is Nothing or lacks IStatusBar. A FindForm
        ' result that also lacks the interface is ignored.
        _StatusBar = Me.FindForm
        FormHasStatusBar = Not (_StatusBar Is Nothing)
        If (FormHasStatusBar) Then
            StatusBarInterface = _StatusBar.GetType.GetInterface(GetType(IStatusBar).Name)
            FormHasStatusBar = Not (StatusBarInterface Is Nothing) AndAlso StatusBarInterface.IsInterface
            If (FormHasStatusBar) Then
                DirectCast(_StatusBar, IStatusBar).SetPanelProgress(MyText, MySetProgressBar)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gets the segmentation explorer from the first host form implementing IExplorers, searching
    ''' ParentForm and then FindForm. It returns Nothing when neither form qualifies, so callers
    ''' must check for Nothing.
    ''' </summary>
    Private ReadOnly Property SegmentationExplorer() As SegmentationExplorer
        Get
            Dim _Explorers As System.Windows.Forms.Form
            Dim _SegmentationExplorer As SegmentationExplorer
            Dim ParentExplorersInterface As System.Type
            Dim ExplorersInterface As System.Type
            Dim FormHasExplorers As Boolean = False
            _Explorers = Me.ParentForm
            FormHasExplorers = Not (_Explorers Is Nothing)
            If (FormHasExplorers) Then
                ParentExplorersInterface = _Explorers.GetType.GetInterface(GetType(IExplorers).Name)
                FormHasExplorers = Not (ParentExplorersInterface Is Nothing) AndAlso ParentExplorersInterface.IsInterface
                If (FormHasExplorers) Then
                    _SegmentationExplorer = DirectCast(_Explorers, IExplorers).SegmentationExplorer
                    Return _SegmentationExplorer
                End If
            End If
            ' A ParentForm without IExplorers falls through to here, so a qualifying FindForm
            ' still supplies the explorer.
            _Explorers = Me.FindForm
            FormHasExplorers = Not (_Explorers Is Nothing)
            If (FormHasExplorers) Then
                ExplorersInterface = _Explorers.GetType.GetInterface(GetType(IExplorers).Name)
                FormHasExplorers = Not (ExplorersInterface Is Nothing) AndAlso ExplorersInterface.IsInterface
                If (FormHasExplorers) Then
                    _SegmentationExplorer = DirectCast(_Explorers, IExplorers).SegmentationExplorer
                Else
                    _SegmentationExplorer = Nothing
                End If
            Else
                _SegmentationExplorer = Nothing
            End If
            Return _SegmentationExplorer
        End Get
    End Property

    ''' <summary>
    ''' Follows the same ParentForm-then-FindForm search as SegmentationExplorer but returns the
    ''' distribution explorer. It is Nothing when no host implements IExplorers.
    ''' </summary>
    Private ReadOnly Property DistributionExplorer() As DistributionExplorer
        Get
            Dim _Explorers As System.Windows.Forms.Form
            Dim _DistributionExplorer As DistributionExplorer
            Dim ParentExplorersInterface As System.Type
            Dim ExplorersInterface As System.Type
            Dim FormHasExplorers As Boolean = False
            _Explorers = Me.ParentForm
            FormHasExplorers = Not (_Explorers Is Nothing)
            If (FormHasExplorers) Then
                ParentExplorersInterface = _Explorers.GetType.GetInterface(GetType(IExplorers).Name)
                FormHasExplorers = Not (ParentExplorersInterface Is Nothing) AndAlso ParentExplorersInterface.IsInterface
                If (FormHasExplorers) Then
                    _DistributionExplorer = DirectCast(_Explorers, IExplorers).DistributionExplorer
                    Return _DistributionExplorer
                End If
            End If
            _Explorers = Me.FindForm
            FormHasExplorers = Not (_Explorers Is Nothing)
            If (FormHasExplorers) Then
                ExplorersInterface = _Explorers.GetType.GetInterface(GetType(IExplorers).Name)
                FormHasExplorers = Not (ExplorersInterface Is Nothing) AndAlso ExplorersInterface.IsInterface
                If (FormHasExplorers) Then
                    _DistributionExplorer = DirectCast(_Explorers, IExplorers).DistributionExplorer
                Else
                    _DistributionExplorer = Nothing
                End If
            Else
                _DistributionExplorer = Nothing
            End If
            Return _DistributionExplorer
        End Get
    End Property

    ''' <summary>
    ''' Dispatches document events. The first three stages show progress text, the terminal stages
    ''' reset the host status bar, and interaction events go to their handlers with MyData passed by
    ''' reference. Any other event value is only recorded.
    ''' </summary>
    Public Overrides Sub OnRaiseCurrentEvent(ByVal MyProperty As Cydalio.Win.OLAP.Source.CVDocumentEvents, ByRef MyData As Object)
        Dim _StatusBar As System.Windows.Forms.Form
        Dim ParentStatusBarInterface As System.Type
        Dim StatusBarInterface As System.Type
        Dim FormHasStatusBar As Boolean
        ' The event is stored before the Select Case, so it is updated even for events with no
        ' branch and when no host form is found.
        mvarCurrentEvent = MyProperty
        Select Case MyProperty
            Case CVDocumentEvents.Initializing
                SetPanelProgress("Initializing document...", True)
            Case CVDocumentEvents.Formatting
                ' Formatting passes False, so this stage shows text without requesting the
                ' progress bar.
                SetPanelProgress("Formatting report", False)
            Case CVDocumentEvents.Loading
                ' Uses the control's own Text as the message, so a report titled "Sales" shows
                ' "Sales...".
                SetPanelProgress(Me.Text & "...", True)
            Case CVDocumentEvents.Completed, CVDocumentEvents.Cancelled, CVDocumentEvents.Failed
                ' Completed, Cancelled and Failed all share one cleanup path: the progress bar is
                ' reset and then the status bar, on the first form that implements IStatusBar.
                _StatusBar = Me.ParentForm
                FormHasStatusBar = Not (_StatusBar Is Nothing)
                If (FormHasStatusBar) Then
                    ParentStatusBarInterface = _StatusBar.GetType.GetInterface(GetType(IStatusBar).Name)
                    FormHasStatusBar = Not (ParentStatusBarInterface Is Nothing) AndAlso ParentStatusBarInterface.IsInterface
                    If (FormHasStatusBar) Then
                        ResetProgressBar(DirectCast(_StatusBar, IStatusBar))
                        ResetStatusBar(DirectCast(_StatusBar, IStatusBar))
                        ' Exit Sub keeps the FindForm branch from resetting a second form after
                        ' ParentForm has already been handled.
                        Exit Sub
                    End If
                End If
                _StatusBar = Me.FindForm
                FormHasStatusBar = Not (_StatusBar Is Nothing)
                If (FormHasStatusBar) Then
                    StatusBarInterface = _StatusBar.GetType.GetInterface(GetType(IStatusBar).Name)
                    FormHasStatusBar = Not (StatusBarInterface Is Nothing) AndAlso StatusBarInterface.IsInterface
                    If (FormHasStatusBar) Then
                        ResetProgressBar(DirectCast(_StatusBar, IStatusBar))
                        ResetStatusBar(DirectCast(_StatusBar, IStatusBar))
                    End If
                End If
            ' Application, selection and drill events carry their payload in MyData, which is
            ' forwarded unchanged to the matching handler.
            Case CVDocumentEvents.ApplicationEvent
                HandleCVApplicationEvent(MyData)
            Case CVDocumentEvents.SelectionEvent
                HandleCVSelectionEvent(MyData)
            Case CVDocumentEvents.DrillEvent
                HandleCVDrillEvent(MyData)
        End Select
    End Sub

End Class
