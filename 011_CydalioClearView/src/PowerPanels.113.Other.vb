' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.113.vb.

Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports PowerPanels.Repositories
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports C1.C1Excel
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Math.Statistics

Partial Public Class PowerPanels

    ''' <summary>
    ''' Handles the ten style gallery items and the save and load buttons; any other sender does
    ''' nothing.
    ''' </summary>
    Private Sub OnRGTTableStyle(MySender As Object, e As EventArgs)

        Dim MyPivotTableStyle As IPivotTableStyle
        Dim MyOverwrite As Boolean
        Dim MyDescription As String
        Dim MyPivotStyle As IPivotStyle
        Dim StyleName As String
        Dim MySolutionPivotStyle As SolutionPivotStyle

        If MySender Is Nothing Then
            Return
        End If

        ' Save and load also stop here when there is no table style, even though save reads
        ' IPivotStyle instead.
        MyPivotTableStyle = Me.IPivotTableStyle
        If MyPivotTableStyle Is Nothing Then
            Return
        End If

        Select Case True
            Case MySender Is RGT_TableStyle1
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style1)
            Case MySender Is RGT_TableStyle2
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style2)
            Case MySender Is RGT_TableStyle3
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style3)
            Case MySender Is RGT_TableStyle4
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style4)
            Case MySender Is RGT_TableStyle5
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style5)
            Case MySender Is RGT_TableStyle6
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style6)
            Case MySender Is RGT_TableStyle7
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style7)
            Case MySender Is RGT_TableStyle8
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style8)
            Case MySender Is RGT_TableStyle9
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style9)
            Case MySender Is RGT_TableStyle10
                MyPivotTableStyle.LoadPivotTableDefaultStyle(PivotTableDefaultStyles.Style10)
            Case MySender Is RBTableStyleSave
                StyleName = ""
                MyDescription = ""
                MyOverwrite = False

                ' Checked before the dialog opens, so no dialog appears when there is no style to
                ' save.
                MyPivotStyle = Me.IPivotStyle
                If MyPivotStyle Is Nothing Then
                    Return
                End If

                ' The dialog's values are copied out inside the Using block, before it is
                ' disposed.
                Using SavePivotStyle As New DialogSavePivotStyle(Me)
                    SavePivotStyle.ShowDialog(Me)
                    If SavePivotStyle.DialogOk Then
                        StyleName = SavePivotStyle.StyleName
                        MyOverwrite = SavePivotStyle.Overwrite
                        MyDescription = SavePivotStyle.Description
                    End If
                End Using

                ' An empty name covers both a cancelled dialog and a blank entry; nothing is
                ' saved.
                If String.IsNullOrEmpty(StyleName) Then
                    Return
                End If

                ' When overwrite is chosen, any stored style with this name is deleted before the
                ' new one is saved.
                If MyOverwrite Then
                    SolutionClient.DeletePivotStyle(StyleName)
                End If

                SolutionClient.SavePivotStyle(StyleName, MyPivotStyle.XML, MyDescription)

            Case MySender Is RBTableStyleLoad
                MySolutionPivotStyle = Nothing

                Using MyDialogLoadPivotStyle As New DialogLoadPivotStyle(Me)
                    MyDialogLoadPivotStyle.Initialise()
                    MyDialogLoadPivotStyle.ShowDialog(Me)
                    If MyDialogLoadPivotStyle.DialogOk Then
                        MySolutionPivotStyle = MyDialogLoadPivotStyle.SelectedPivotStyle
                    End If
                End Using

                ' Nothing is selected when the dialog is cancelled, leaving the current style
                ' unchanged.
                If MySolutionPivotStyle Is Nothing Then
                    Return
                End If

                MyPivotTableStyle.Load(MySolutionPivotStyle)

        End Select

    End Sub

End Class
