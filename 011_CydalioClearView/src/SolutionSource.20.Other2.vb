' Left out (README): a server connection event handler of another design (ConnectionEnum Connect/Ready/Changed/Loaded/Error/..., IErrorInfoBase.Message) that nothing attaches; moved line for line from SolutionSource.20.vb.

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports Cydalio.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Input

Partial Public Class SolutionSource

  ''' <summary>
  ''' Mirrors a server's connection steps in the caller's progress panel. A step that is starting
  ''' (connect, disconnect, change, load, search) shows its localized text followed by "..." and the
  ''' server's name, and turns progress on. A finished step, or any value not listed, clears the
  ''' text and turns progress off. An error goes to a message box instead and leaves the panel as it
  ''' is.
  ''' </summary>
  Private Sub OnSolutionClient_ConnectionEvent(ByVal MySender As Server, ByVal MyConnectionEnum As ConnectionEnum, ByRef MyData As Object)
    Dim MyErrorInfo As ErrorInfo.IErrorInfoBase
    Dim MyInterfaceType As Type

    Select Case MyConnectionEnum
      Case ConnectionEnum.Connect
        Me.Caller.SetPanelProgress(SR.Connecting & "..." & MySender.ToString(), True)
      Case ConnectionEnum.Connected, ConnectionEnum.Disconnected, ConnectionEnum.Changed, ConnectionEnum.Loaded, ConnectionEnum.Ready
        Me.Caller.SetPanelProgress("", False)
      Case ConnectionEnum.Error
        ' Error data of Nothing carries no message, so nothing is shown and the panel is not
        ' touched.
        If MyData Is Nothing Then
          Return
        End If
        Try
          ' The message is shown only when the data's type implements an interface with
          ' IErrorInfoBase's simple name. When it does not, or when the lookup or the cast throws,
          ' the handler ends silently without showing anything.
          MyInterfaceType = MyData.GetType().GetInterface(GetType(ErrorInfo.IErrorInfoBase).Name)
          If MyInterfaceType IsNot Nothing AndAlso MyInterfaceType.IsInterface Then
            MyErrorInfo = CType(MyData, ErrorInfo.IErrorInfoBase)
            MessageBox.Show(MyErrorInfo.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
          End If
        Catch MyException As Exception
        End Try
      Case ConnectionEnum.Disconnect
        Me.Caller.SetPanelProgress(SR.Disconnecting & "..." & MySender.ToString(), True)
      Case ConnectionEnum.Changing
        Me.Caller.SetPanelProgress(SR.ApplyingChanges & "..." & MySender.ToString(), True)
      Case ConnectionEnum.Loading
        Me.Caller.SetPanelProgress(SR.Loading & "..." & MySender.ToString(), True)
      Case ConnectionEnum.Searching
        ' A search is not tied to one server, so its text carries no server name.
        Me.Caller.SetPanelProgress(SR.Searching & "...", True)
      Case Else
        Me.Caller.SetPanelProgress("", False)
    End Select

  End Sub

End Class
