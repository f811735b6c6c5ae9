' Represents a report sheet whose owner is a CVMultiReport, forwarding image lists and pivot style
' from that owner and gating grouping and panel commands on the sheet type. Dropping onto a
' SmartPanel makes that panel current, adds a panel from the dragged data, and then runs
' AddPanelFromDrag on the UI thread between BeginUpdate and EndUpdate events.
#Region " Imports "

Option Explicit On

Imports Cydalio.Win.Controls
Imports System.Windows.Forms.DragDropEffects

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP.Source

#End Region

Partial Public Class SheetSource
    Inherits CVReportSheet

    '------------------------------------------------------------
    '-------------------PUBLIC INTERFACE-----------------------------
    '------------------------------------------------------------

#Region " Methods "

#Region " Construction "

    Public Sub New(ByRef MyOwner As Win.OLAP.Source.CVMultiReport, ByVal MyReportSheetType As Solutions.ReportSheetType)

        MyBase.New(MyOwner, MyReportSheetType)

    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property OwnerDocument() As Win.OLAP.Source.CVMultiReport
        Get

            Return mvarOwnerDocument

        End Get
    End Property

    Public Overrides ReadOnly Property ImageList16() As ImageList
        Get

            ' DirectCast throws InvalidCastException if the owner's list is not an ImageList,
            ' instead of returning Nothing.
            Return DirectCast(OwnerDocument.ImageList16, ImageList)

        End Get
    End Property

    Public Overrides ReadOnly Property ImageList32() As ImageList
        Get

            Return DirectCast(OwnerDocument.ImageList32, ImageList)

        End Get
    End Property

    Public Overrides ReadOnly Property SolutionPivotStyle() As Solutions.SolutionPivotStyle
        Get

            Return DirectCast(OwnerDocument.SolutionPivotStyle, Solutions.SolutionPivotStyle)

        End Get
    End Property


#End Region

#Region " Get Data "


#End Region

#Region " Ui Management"

    Public Overrides ReadOnly Property IsAddGroupEnabled() As Boolean
        Get

            ' Grouping, panel adding and cascading are enabled only for SingleReport sheets; every
            ' other sheet type returns False.
            Return (ReportSheetType.Type = ReportSheetTypeEnum.SingleReport)

        End Get
    End Property

    Public Overrides ReadOnly Property IsAddPanelEnabled() As Boolean
        Get

            Return (ReportSheetType.Type = ReportSheetTypeEnum.SingleReport)

        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowCascadingEnabled() As Boolean
        Get

            Return (ReportSheetType.Type = ReportSheetTypeEnum.SingleReport)

        End Get
    End Property

    Public Overrides ReadOnly Property IsRemoveGroupEnabled() As Boolean

        Get
            If ReportSheetType.Type <> ReportSheetTypeEnum.SingleReport Then Return False
            ' With one sheet in the owner, Count is 1 and removal is disabled; with two or more it
            ' is enabled.
            Return OwnerDocument.CVReportSheets.Count > 1

        End Get

    End Property


#End Region

#Region " Save Object "



#End Region

#Region " SmartPanel Dragging "

    Protected Overrides Sub OnSmartPanelDragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim MySolutionFile As Object
        Dim MyAsyncResult As System.IAsyncResult

        ' Null becomes String.Empty, so the check below treats a missing and an empty format alike
        ' and skips the whole drop.
        If String.IsNullOrEmpty(mvarFormatString) Then mvarFormatString = String.Empty

        If Not String.IsNullOrEmpty(mvarFormatString) Then

            ' GetType is an exact match, so a sender of a class derived from SmartPanel is
            ' ignored.
            If MySender.GetType() IsNot GetType(SmartPanel) Then Return

            ' The previous current panel is deactivated before the sender replaces it.
            If mvarCurrentPanel IsNot Nothing Then
                mvarCurrentPanel.IsActive = False
                mvarCurrentPanel = DirectCast(MySender, SmartPanel)
                mvarCurrentPanel.IsActive = True
            Else
                mvarCurrentPanel = DirectCast(MySender, SmartPanel)
                mvarCurrentPanel.IsActive = True
            End If

            MySolutionFile = e.Data.GetData(mvarFormatString)
            ' A new panel is added only when the drag data holds an object in the stored format.
            If MySolutionFile IsNot Nothing Then AddNewPanel(MySolutionFile)

            If mvarCurrentPanel.Controls.Count > 0 Then

                OnRaiseCurrentEvent(CVDocumentEvents.BeginUpdate, Nothing)

                ' The handler runs on the UI thread, so BeginInvoke only queues AddPanelFromDrag;
                ' the loop pumps messages with DoEvents so the queued call can run, and WaitOne(0)
                ' returns at once rather than blocking.
                MyAsyncResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf AddPanelFromDrag), mvarCurrentPanel)

                Do While Not MyAsyncResult.IsCompleted
                    Application.DoEvents()
                    MyAsyncResult.AsyncWaitHandle.WaitOne(0, False)
                Loop

                OnRaiseCurrentEvent(CVDocumentEvents.EndUpdate, Nothing)

            End If

        End If

    End Sub

#End Region

#End Region


End Class
