' Adds two private handlers to the PowerMDXEditor ribbon form, shaped for a text area's mouse-down
' and key-down events. Neither body holds any statements, so calling either leaves the form and
' the event arguments unchanged.
Imports System.Drawing
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports Lormetro.Core.net2.SystemServices
Imports Lormetro.Client.net2.SystemServices
Imports Cydalio.Common.LanguageServices
Imports Cydalio.Solutions.SolutionServices
Imports Microsoft.VisualBasic.Compatibility
Imports Cydalio.Win.Connection.ConnectionServices
Imports Cydalio.Common.XMLServices
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.PowerPanels.ApplicationMessageServices
Imports Cydalio.PowerPanels.QueryServices
Imports C1.Win.C1Chart
Imports C1.C1Pdf.Word
Imports C1.Win.C1Ribbon
Imports Cydalio.REST
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP.Repeater
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.ActiveReports
Imports Cydalio.Repositories
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.MessageBoxServices
Imports Cydalio.Common.Messages
Imports System.DirectoryServices
Imports C1.C1Pdf
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon.Classes
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.OlapParser
Imports C1.Win.C1Chart3D
Imports Cydalio.Common.Messages.MessageServices
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.CSharp.AutoCompleteBox
Imports Cydalio.Win.Controls.CSharp.Editors
Imports System.CodeDom.Compiler
Imports System.ComponentModel.Design.Serialization
Imports Microsoft.VisualStudio.Language.Intellisense
Imports Cydalio.Win.Controls.CSharp.Completion
Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "EventHandlers"


    ''' <summary>
    ''' Has the (Object, MouseEventArgs) signature of a MouseEventHandler, so it can be attached to
    ''' a control's MouseDown event. It reads nothing from the click position, button or click
    ''' count.
    ''' </summary>
    Private Sub OnActiveTextAreaMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub



    ''' <summary>
    ''' Has the (Object, KeyEventArgs) signature of a KeyEventHandler. It never sets e.Handled or
    ''' e.SuppressKeyPress, so every key still reaches the control's normal processing.
    ''' </summary>
    Private Sub OnActiveTextAreaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

#End Region

End Class
