' Stand-in (see README.md) for the Reporting Services ReportViewer control
' (Microsoft.Reporting.WinForms), which no registry here serves. The real control renders what a
' report server returns; this plain one shows the report server address and the report path it was
' given, with only the members that PowerPanels calls.
Imports System.ComponentModel

Namespace Microsoft.Reporting.WinForms

    Public Enum ProcessingMode
        Local
        Remote
    End Enum

    ''' <summary>The report on a report server: its server address and its path there.</summary>
    Public Class ServerReport
        Public Property ReportServerUrl As Uri
        Public Property ReportPath As String
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Private ReadOnly mvarLabel As New Label()

        Public Sub New()
            mvarLabel.Dock = DockStyle.Fill
            mvarLabel.TextAlign = ContentAlignment.MiddleCenter
            Me.Controls.Add(mvarLabel)
            Me.ServerReport = New ServerReport()
        End Sub

        Public Property ProcessingMode As ProcessingMode

        <Browsable(False)>
        Public ReadOnly Property ServerReport As ServerReport

        ''' <summary>Shows the server address and report path that ServerReport holds now.</summary>
        Public Sub RefreshReport()
            mvarLabel.Text = "Report server: " & If(ServerReport.ReportServerUrl Is Nothing, "", ServerReport.ReportServerUrl.AbsoluteUri) &
                Environment.NewLine & "Report: " & ServerReport.ReportPath
        End Sub

    End Class

End Namespace
