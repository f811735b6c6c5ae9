' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Microsoft.VisualBasic
Imports System
Imports Cydalio.Common.Utils
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports C1.Win.C1Command
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.Utils.StringUtils
Imports Cydalio.Common.Utils.Validator
Imports Cydalio.Common.Utils.WinUtils
Imports Cydalio.Common.Utils.DatabaseUtils

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet

' Moved out of FormNamedSet.3.vb: InitialiseControls and the cube tree's event handler, which nothing calls or wires, written for another designer (EditorSource, Panel1-4, SourceControl1-3, InitialiseEditor, PrepareContextMenuForOlapEditor)

    Public Sub InitialiseControls(ByVal MyNamedSet As Cydalio.Connectors.Olap.NamedSet)
        Dim IsOK As Boolean

        ' The editor gets the connection and icons before the source controls are placed in their
        ' panels.
        EditorSource.Connection = Connection
        EditorSource.ImageList = ImageList16

        Panel1.Controls.Add(SourceControl1)
        Panel2.Controls.Add(SourceControl2)
        Panel3.Controls.Add(SourceControl3)

        ' These are fixed pixel heights for the three source panels and the function panel.
        Panel1.Height = 50
        Panel2.Height = 46
        Panel3.Height = 92
        Panel4.Height = 96

        mvarNamedSet = MyNamedSet

        ' The caption changes only for a named set with a non-empty name; otherwise the form keeps
        ' its current title.
        IsOK = Not MyNamedSet Is Nothing AndAlso Not String.IsNullOrEmpty(MyNamedSet.Name)
        If IsOK Then
            Me.Text = MyNamedSet.Name
        End If

        ' The function pane is docked into Panel4 only when a cube is set; without a cube, Panel4
        ' stays empty.
        IsOK = Not Cube Is Nothing
        If IsOK Then
            mvarPivotFunctionSource.Dock = System.Windows.Forms.DockStyle.Fill
            Panel4.Controls.Add(mvarPivotFunctionSource)
        End If

        ' This runs last, after the named set is stored and the panels are filled.
        InitialiseEditor()
    End Sub

    ''' <summary>
    ''' This dispatches the cube tree's notifications. Values not listed below are ignored.
    ''' </summary>
    Private Sub OnDSPropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
        Dim ans As Integer

        ans = MyProperty

        Select Case ans
            Case CubeObjectsSourceEnum.PrepareEditorMenu
                MySender.PrepareContextMenuForOlapEditor(MyData)

            Case CubeObjectsSourceEnum.DropItemOnEditor
                DropItemOnEditor(MyData)

            Case CubeObjectsSourceEnum.AddItemToEditor
                Me.AddItemToEditor(MyData)

            ' The status text is set before a query runs and cleared after it.
            Case CubeObjectsSourceEnum.BeforeQueryExecute
                Me.SetPanelStatus("Populating data...", True)

            Case CubeObjectsSourceEnum.AfterQueryExecute
                Me.SetPanelStatus("", True)
        End Select
    End Sub
End Class
End Namespace
