' Shows the drill-through rows behind an OLAP action on a pivot table, in a ribbon form. The
' constructor builds a drill-through grid from the pivot table and action and docks it in a tab
' page. The first Shown event runs its query, and the Execute button runs it again. The max-rows
' box passes a row limit to the grid, and Export writes the grid to an Excel file. The colour
' schema maps to and from the ribbon visual style, and the grid takes the form's schema when it is
' created.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Public Class FormDrillThrough
    Implements Cydalio.Common.IColorSchema

    Private mvarAction As Cydalio.Connectors.Olap.Action
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Stays Nothing when creation fails, so every member that uses it tests for Nothing first.
    ''' </summary>
    Private DrillThroughTable As Cydalio.Win.OLAP.DrillThroughTable
    Private mvarPivotTable As Cydalio.Win.OLAP.PivotTable

    Public Sub New(ByVal MyPivotTable As PivotTable, ByVal MyAction As Cydalio.Connectors.Olap.Action)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If MyPivotTable.ImageList32 IsNot Nothing Then
            ' The export button gets its large image from the pivot table's image list only when
            ' that list exists; otherwise it keeps its designer image.
            Me.RBExportToExcel.LargeImage = MyPivotTable.ImageList32.Images(26)
        End If

        ' Stored before the grid is built; the grid gets the action from the parameter, not from
        ' this field.
        mvarAction = MyAction

        InitialiseControls(MyPivotTable, MyAction)

        Me.mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Writable view of the same field that Action exposes. Setting it later does not rebuild the
    ''' grid, which was created from the constructor's action.
    ''' </summary>
    Public Property OlapAction() As Cydalio.Connectors.Olap.Action
        Get
            Return Me.mvarAction
        End Get
        Set(ByVal value As Cydalio.Connectors.Olap.Action)
            Me.mvarAction = value
        End Set
    End Property

    Private Sub InitialiseControls(ByVal MyPivotTable As PivotTable, ByVal MyAction As Cydalio.Connectors.Olap.Action)
        Try
            Dim myAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
            ' Any failure while loading the embedded icon, such as a missing resource, is
            ' swallowed below, and the form keeps its existing icon.
            Using imageStream As IO.Stream = myAssembly.GetManifestResourceStream("PowerPanels24.ico")

                Dim MyIcon As System.Drawing.Icon

                MyIcon = New System.Drawing.Icon(imageStream)

                If MyIcon IsNot Nothing Then Me.Icon = MyIcon
            End Using

        Catch ex As Exception

        End Try


        Try

            ' If this fails, DrillThroughTable stays Nothing. The export and max-rows handlers
            ' check for that, and so does ExecuteQuery.
            Me.DrillThroughTable = Cydalio.Win.OLAP.AdomdDrillThroughTable.CreateInstance(MyPivotTable, MyAction)

            ' Reads the form's current visual style through the ColorSchema getter, so the grid's
            ' colours match the form.
            Me.DrillThroughTable.ColorSchema = Me.ColorSchema()

            Me.DrillThroughTable.Dock = DockStyle.Fill

            Me.DrillThroughTable.Parent = Me.PageDrillThroughSource

            Me.PageDrillThroughSource.Controls.Add(Me.DrillThroughTable)

        Catch ex As Exception
            ' The user sees the error, and the remaining setup steps are skipped.
            MessageBox.Show(ex.Message, "Drill Through", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try


    End Sub

#Region "Properties"

    Public ReadOnly Property Action As Cydalio.Connectors.Olap.Action
        Get
            Return Me.mvarAction
        End Get
    End Property
#End Region

#Region "Private Functions"

    Private Sub ExecuteQuery()
        Try
            If Me.DrillThroughTable Is Nothing Then Exit Sub
            Me.DrillThroughTable.ExecuteQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Drill Through", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        Exit Sub
    End Sub
#End Region

#Region "Event Handlers"


    Private Sub RBExecute_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RBExecute.Click
        ExecuteQuery()

    End Sub

    Private Sub OlapDrillThrough_Shown(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown can be raised again, and the flag limits the automatic query to the first time.
        ' Later runs come only from the Execute button.
        If Me.mvarFirstPass = False Then
            Me.mvarFirstPass = True
            ExecuteQuery()
        End If
    End Sub

#End Region

    Public Property ColorSchema As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Dim MyVisualStyle As C1.Win.C1Ribbon.VisualStyle = CType(Me.VisualStyle, C1.Win.C1Ribbon.VisualStyle)
            ' Each Office2010 or Office2007 style maps to one schema, and any other style gives
            ' Standard. For example, Office2007Blue gives Silver.
            Select Case MyVisualStyle
                Case Is = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return Common.Constants.ColorSchemaEnum.Black
                Case Is = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return Common.Constants.ColorSchemaEnum.Blue
                Case Is = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return Common.Constants.ColorSchemaEnum.Grey
                Case Is = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Common.Constants.ColorSchemaEnum.Silver
                Case Is = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return Common.Constants.ColorSchemaEnum.Standard
                Case Is = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return Common.Constants.ColorSchemaEnum.Dark
                Case Else
                    Return Common.Constants.ColorSchemaEnum.Standard
            End Select

        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Round trips hold for the six listed values: Standard sets Office2007Silver, which
            ' the getter maps back to Standard. Any other value leaves VisualStyle unchanged.
            Select Case CInt(MyValue)
                Case Is = Common.Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case Is = Common.Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Is = Common.Constants.ColorSchemaEnum.Grey
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case Is = Common.Constants.ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Is = Common.Constants.ColorSchemaEnum.Standard
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Is = Common.Constants.ColorSchemaEnum.Dark
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black

            End Select
            Return
        End Set
    End Property

    Private Sub RBExportToExcel_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RBExportToExcel.Click
        Try
            If Me.DrillThroughTable Is Nothing Then Exit Sub

            ' With no rows there is nothing to export, and no dialog is shown.
            If Me.DrillThroughTable.Rows.Count <= 0 Then Exit Sub

            Using dialog As New SaveFileDialog
                With dialog
                    .DefaultExt = ".xls"
                    .Filter = "Excel 97-2003 Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx"

                    dialog.ShowDialog(Me)

                    ' The export runs only when a file name was set; the dialog's result is not
                    ' checked.
                    If Not String.IsNullOrEmpty(dialog.FileName) Then

                        ' do the export
                        Dim c1XLBook1 As New CVExcel()

                        ' The extension picks the format. "sales.xlsx" gets Excel2007
                        ' compatibility and OpenXml, while "sales.xls" uses the default Save.
                        ' EndsWith is case-sensitive here, so "SALES.XLSX" takes the .xls path.
                        If dialog.FileName.EndsWith(".xlsx") Then c1XLBook1.CompatibilityMode = C1.C1Excel.CompatibilityMode.Excel2007
                        Try

                            ' The grid is cast to C1FlexGrid and written as one sheet named
                            ' "Drillthrough".
                            c1XLBook1.SaveSheet(CType(Me.DrillThroughTable, C1.Win.C1FlexGrid.C1FlexGrid), "Drillthrough")

                            If dialog.FileName.EndsWith(".xlsx") Then
                                c1XLBook1.Save(dialog.FileName, C1.C1Excel.FileFormat.OpenXml)
                            Else
                                c1XLBook1.Save(dialog.FileName)
                            End If

                            ' Opens the saved file with the application the system associates with
                            ' it.
                            Process.Start(dialog.FileName)

                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Export to excel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            Exit Sub
                        End Try

                    End If

                End With
            End Using
        Catch ex As Exception
            ' Errors outside the inner export block are dropped without a message.
            Exit Sub
        End Try
    End Sub


    Private Sub RNBMaxRows_ValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RNBMaxRows.ValueChanged
        Try
            If Me.DrillThroughTable Is Nothing Then Exit Sub

            ' Only sets the limit on the grid; the query does not run again until Execute is
            ' clicked. Conversion errors are swallowed below.
            Me.DrillThroughTable.MaxRows = CType(Me.RNBMaxRows.Value, Integer)

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub


End Class
