Imports Cydalio.Solutions

Partial Public Class PowerWindow

    ''' <summary>
    ''' A report window for the main window MyCaller, showing MyReportSheets as one report
    ''' document in its documents tab. (The constructor in PowerWindow.108 initialises another
    ''' designer's window and stays out of the build.)
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyReportSheets As ReportSheetTypes)
        Me.mvarCaller = MyCaller
        ' Set while the designer's controls are made, so their change events are ignored.
        Me.mvarFirstPass = True

        InitializeComponent()

        Dim MyDocument As New DockMultiReport(Me, MyReportSheets)
        Me.DockingTabFill.Controls.Add(MyDocument)
        Me.DockingTabFill.SelectedTab = MyDocument

        Me.mvarFirstPass = False
    End Sub

End Class
