' Builds a docked tab page whose content is a splitter-based panel grouper, filled from a report
' sheet type definition. The constructor creates and configures the main grouper.
' InitialiseControls then creates one viewer per report group type and has AddPanels build the
' smart panels of each viewer, giving leftover percentage to the last viewer or panel. Each group
' or panel type is kept in its control's Tag, which AddPanels reads back. The first panel created
' becomes the current, active panel, and InitialiseControls ends by calling OrganizeChartsPanels
' and AddPanelSources.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements IColorSchema, ILocalization

#Region " Panels "
#End Region

    Protected Sub New(ByRef MyOwner As CVMultiReport, ByVal MyReportSheetType As Cydalio.Solutions.ReportSheetType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        mvarMainPanel = New SmartPanelGrouper
        Me.SuspendLayout()

        mvarOwnerDocument = MyOwner
        ' The sheet starts in the Executed event state.
        mvarCurrentEvent = CVDocumentEvents.Executed

        mvarReportSheetType = MyReportSheetType

        mvarMainPanel = New SmartPanelGrouper
        ' A direction other than Vertical or Horizontal leaves the grouper at its own default
        ' direction.
        Select Case mvarReportSheetType.Direction
            Case Cydalio.Solutions.PanelDirection.Vertical
                mvarMainPanel.PanelDirection = SmartPanelGrouper.PanelDirectionEnum.Vertical
            Case Cydalio.Solutions.PanelDirection.Horizontal
                mvarMainPanel.PanelDirection = SmartPanelGrouper.PanelDirectionEnum.Horizontal
        End Select
        mvarMainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        mvarMainPanel.SplitterbarSize = 3
        mvarMainPanel.Owner = Me
        ' The color schema is copied from the sheet at construction time.
        mvarMainPanel.ColorSchema = Me.ColorSchema

        Me.Controls.Add(mvarMainPanel)

        Me.Visible = True
        Me.ResumeLayout(False)

    End Sub
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CVReportSheet
        '
        Me.ResumeLayout(False)
    End Sub

#Region " Properties "
    ''' <summary>
    ''' When the field is Nothing, a grouper is created lazily, but unlike the constructor it is
    ''' fixed to vertical and gets no color schema.
    ''' </summary>
    Public Overridable ReadOnly Property MainPanel() As Cydalio.Win.Controls.SmartPanelGrouper
        Get
            If mvarMainPanel Is Nothing Then
                mvarMainPanel = New SmartPanelGrouper
                mvarMainPanel.Dock = System.Windows.Forms.DockStyle.Fill
                mvarMainPanel.PanelDirection = SmartPanelGrouper.PanelDirectionEnum.Vertical
                mvarMainPanel.SplitterbarSize = 3
                mvarMainPanel.Owner = Me
                Me.Controls.Add(mvarMainPanel)
            End If
            Return mvarMainPanel
        End Get
    End Property


#End Region

    Public Overridable Sub InitialiseControls()
        Dim i As Integer
        Dim iRptGrpType As ReportGroupType
        Dim vPanel As SmartPanelViewer
        Dim vLastPanel As SmartPanelViewer

        ' With no sheet type or no group types, no viewers are built, and OrganizeChartsPanels and
        ' AddPanelSources are not called either.
        If Me.ReportSheetType Is Nothing Then Exit Sub
        If Me.ReportSheetType.ReportGroupTypes Is Nothing Then Exit Sub
        If Me.ReportSheetType.ReportGroupTypes.Count = 0 Then Exit Sub

        ' i holds the percent left over; each group whose Size is within 1 to 100 subtracts it.
        ' For example, sizes 30, 20 and 0 leave i at 50.
        i = 100

        '-------------------------------
        ' Create one viewer by report group
        '---------------------------------
        For Each iRptGrpType In Me.ReportSheetType.ReportGroupTypes
            vPanel = New SmartPanelViewer
            vPanel.Name = iRptGrpType.ID
            vPanel.ColorSchema = Me.ColorSchema

            If iRptGrpType.Size > 0 AndAlso iRptGrpType.Size <= 100 Then
                vPanel.PanelPercent = iRptGrpType.Size
                i = i - iRptGrpType.Size
            End If

            Me.MainPanel.SmartPanelGroups.Add(vPanel)
            ' The group type must be in Tag before AddPanels runs, since AddPanels exits when Tag
            ' is missing.
            vPanel.Tag = iRptGrpType

            Me.AddPanels(vPanel)

            ' Panels inside a viewer are arranged only when it holds more than one.
            If Not vPanel.SmartPanels Is Nothing AndAlso vPanel.SmartPanels.Count > 1 Then
                vPanel.ArrangePanels()
            End If
        Next iRptGrpType

        If Not Me.MainPanel.SmartPanelGroups Is Nothing AndAlso Me.MainPanel.SmartPanelGroups.Count > 1 Then

            '-------------------------------------
            ' Make the last one take the rest of the space
            '---------------------------------------
            If i > 0 AndAlso i < 100 Then
                vLastPanel = CType(Me.MainPanel.SmartPanelGroups(Me.MainPanel.SmartPanelGroups.Count - 1), SmartPanelViewer)
                vLastPanel.PanelPercent = vLastPanel.PanelPercent + i
            End If

            Me.MainPanel.ArrangePanelGroups()
        End If

        Me.OrganizeChartsPanels()
        Me.AddPanelSources()

    End Sub
    Protected Overridable Sub AddPanels(ByVal MyViewer As SmartPanelViewer)
        Dim i As Integer
        Dim iReportGroupType As ReportGroupType
        Dim iSmartHeader As CPHeader
        Dim iReportPanelType As ReportPanelType
        Dim iSmartPanel As SmartPanel
        Dim iLastPanel As SmartPanel

        If MyViewer Is Nothing Then Exit Sub
        If MyViewer.Tag Is Nothing Then Exit Sub
        ' This is an exact type test, so a Tag holding a type derived from ReportGroupType is
        ' rejected.
        If Not MyViewer.Tag.GetType() Is GetType(ReportGroupType) Then Exit Sub

        iReportGroupType = CType(MyViewer.Tag, ReportGroupType)

        If iReportGroupType.ReportPanelTypes Is Nothing Then Exit Sub
        If iReportGroupType.ReportPanelTypes.Count <= 0 Then Exit Sub

        '----------------------------------------------
        ' Adjust Percentage to have no rest
        '----------------------------------------------
        i = 100

        For Each iReportPanelType In iReportGroupType.ReportPanelTypes
            '----------------------------------------
            ' Create the SmartPanel
            '----------------------------------------
            iSmartPanel = New SmartPanel(MyViewer)

            '----------------------------------------
            ' Create Header
            '----------------------------------------
            iSmartHeader = New CPHeader()
            iSmartHeader.BackColor1 = SystemColors.Control
            iSmartHeader.BorderWidth = 3

            ' An empty panel text gives the header the fallback "Panel", but the panel Name below
            ' still takes the raw, possibly empty, text.
            If Not String.IsNullOrEmpty(iReportPanelType.Text) Then
                iSmartHeader.Text = iReportPanelType.Text
            Else
                iSmartHeader.Text = "Panel"
            End If

            If Not String.IsNullOrEmpty(iReportPanelType.Description) Then
                iSmartPanel.Description = iReportPanelType.Description
            End If

            '----------------------------------------
            ' Initialise the Current SmartPanel
            '----------------------------------------
            If mvarCurrentPanel Is Nothing Then
                mvarCurrentPanel = iSmartPanel
                mvarCurrentPanel.IsActive = True
            End If

            iSmartPanel.Name = iReportPanelType.Text
            iSmartPanel.Visible = True
            iSmartPanel.CPHeaders.Add(iSmartHeader)

            If iReportPanelType.Size > 0 AndAlso iReportPanelType.Size <= 100 Then
                iSmartPanel.PanelPercent = iReportPanelType.Size
                i = i - iReportPanelType.Size
            End If

            ' Every panel of every viewer is wired to the same sheet handlers, which tell panels
            ' apart by their sender.
            AddHandler iSmartPanel.DragDrop, AddressOf OnSmartPanelDragDrop
            AddHandler iSmartPanel.DragOver, AddressOf OnSmartPanelDragOver
            AddHandler iSmartPanel.HeaderClick, AddressOf OnSmartPanelHeaderClick
            AddHandler iSmartPanel.BusyClick, AddressOf OnSmartPanelBusyClick
            AddHandler iSmartPanel.ErrorClick, AddressOf OnSmartPanelErrorClick
            AddHandler iSmartPanel.PanelChanged, AddressOf OnSmartPanelChanged
            AddHandler iSmartPanel.Enter, AddressOf SmartPanel_Enter

            iSmartPanel.Visible = True

            MyViewer.SmartPanels.Add(iSmartPanel)

            '----------------------------------------
            ' Keep the associated report panel
            '----------------------------------------
            iSmartPanel.Tag = iReportPanelType
        Next iReportPanelType

        ' Leftover space is shared out the same way as for viewers. For example, panel sizes 40, 0
        ' and 0 leave i at 60, so the last panel's percent grows by 60.
        If Not MyViewer.SmartPanels Is Nothing AndAlso MyViewer.SmartPanels.Count > 1 Then
            '-------------------------------------
            ' Make the last one take the rest of the space
            '---------------------------------------
            If i > 0 AndAlso i < 100 Then
                iLastPanel = MyViewer.SmartPanels(MyViewer.SmartPanels.Count - 1)
                iLastPanel.PanelPercent = iLastPanel.PanelPercent + i
            End If
        End If
    End Sub
End Class
