' Handles two ribbon features of the PowerPanels form: choosing a pivot table style and building
' the border-style menu. A pivot style is chosen in a modal dialog. The form's IPivotTableStyle
' turns the chosen item into a cell style and a display name, which are then shown on
' RSBPivotStyle and applied through ResetStyle. The border menu is built on demand.
' PrepareBorderStyles fills RMBorders with labels, a color picker and toggle buttons, and wires
' the picker and every toggle to OnBroderStyleChanged, so that handler is where all border changes
' arrive.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Cydalio.Win.Controls
Imports System.ComponentModel
Imports PowerPanels.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer
Imports Lormetro.Client.Olap
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.IPivotTableEvents
  Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
  Implements Cydalio.Win.OLAP.IDAXTableEvents
  Implements Cydalio.Win.OLAP.IRankTrendTableEvents
  Implements IPowerPanel
  Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
  Implements Cydalio.Win.OLAP.ISQLTableEvents
#Region " Windows Form Designer generated code "

#End Region

#Region "Pivot Table Style"

  ''' <summary>
  ''' Lets the user pick a pivot table style from a dialog, then shows its name on RSBPivotStyle and
  ''' makes its cell style current.
  ''' </summary>
  Private Sub OnPivotStyleMore(ByVal MySender As Object, ByVal e As System.EventArgs)
    Dim lPivotTableStyle As Cydalio.Win.OLAP.IPivotTableStyle
    Dim lDialog As DialogSelectPivotStyle
    Dim lCellStyle As C1.Win.C1FlexGrid.CellStyle
    Dim lItem As Object
    Dim lStyleNames As String
    Dim lStyleName As String
    Dim lPowerPanel As IPowerPanel

    ' Returns before any dialog is built when there is no sender or no style provider, so nothing
    ' is shown and nothing changes.
    If MySender Is Nothing Then Return

    lPivotTableStyle = Me.IPivotTableStyle
    If lPivotTableStyle Is Nothing Then Return

    lItem = Nothing
    lPowerPanel = Me

    ' The form passes itself as IPowerPanel so the dialog is tied to this panel.
    lDialog = New DialogSelectPivotStyle(lPowerPanel)

    ' Dispose in the Finally block runs even if InitialiseTableStyles or ShowDialog throws. Only
    ' the selected item outlives this block, and it stays Nothing unless the dialog reports
    ' DialogOk.
    Try
      lDialog.InitialiseTableStyles(lPivotTableStyle)

      lDialog.ShowDialog(Me)

      If lDialog.DialogOk Then
        lItem = lDialog.SelectedStyle
      End If

    Finally
      If lDialog IsNot Nothing Then lDialog.Dispose()

    End Try

    ' A cancelled or empty selection leaves the current tag, label and style untouched.
    If lItem Is Nothing Then Return

    lCellStyle = lPivotTableStyle.GetSelectedStyle(lItem)
    lStyleNames = String.Empty

    If lCellStyle IsNot Nothing Then
      Me.RSBPivotStyle.Tag = lItem
      lStyleNames = lPivotTableStyle.GetSelectedStyleName(lItem)

    Else
      ' When the chosen item yields no cell style, the tag falls back to PivotTableStyles.None and
      ' the style and name are looked up again for that value. That second lookup can also return
      ' Nothing, in which case nothing is applied below.
      Me.RSBPivotStyle.Tag = Cydalio.Win.OLAP.PivotTableStyles.None
      lCellStyle = lPivotTableStyle.GetSelectedStyle(Me.RSBPivotStyle.Tag)
      lStyleNames = lPivotTableStyle.GetSelectedStyleName(Me.RSBPivotStyle.Tag)

    End If

    ' The label defaults to "(none)" and keeps it when there is no cell style or the name is
    ' empty.
    Me.RSBPivotStyle.Text = "(none)"

    If lCellStyle IsNot Nothing Then
      If Not String.IsNullOrEmpty(lStyleNames) Then
        lStyleName = lStyleNames

        ' Long names are cut to fit the ribbon: a 26-character name keeps its first 20 characters
        ' plus "...", giving a 23-character label. Names of 20 characters or fewer are shown
        ' whole.
        If Len(lStyleName) > 20 Then
          Me.RSBPivotStyle.Text = lStyleName.Substring(0, Math.Min(20, Len(lStyleName))) & "..."

        Else
          Me.RSBPivotStyle.Text = lStyleNames

        End If
      End If

      ' The cell style is applied whenever one was found, even if its name was empty and the label
      ' still reads "(none)".
      Me.ResetStyle(lCellStyle)
    End If
  End Sub

#End Region
#Region "Border Styles"
  ''' <summary>
  ''' Builds the border drop-down lazily. Because of the item-count guard, the controls are created
  ''' and handlers attached only on the first call, and later calls return at once.
  ''' </summary>
  Private Sub PrepareBorderStyles()
    Dim lHasStyle As Boolean

    lHasStyle = Me.RMBorders.Items.Count > 0

    If lHasStyle Then Return

    Me.RLBorderColor = New C1.Win.C1Ribbon.RibbonLabel
    Me.RCBBorderColor = New C1.Win.C1Ribbon.RibbonColorPicker
    Me.RLBorderStyle = New C1.Win.C1Ribbon.RibbonLabel
    Me.RBBorderNone = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderDotted = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderDouble = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderFillet = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderFlat = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderGroove = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderInset = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderRaised = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.lblBorderDirection = New C1.Win.C1Ribbon.RibbonLabel
    Me.RBBorderDirectionBoth = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderDirectionHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton
    Me.RBBorderDirectionVertical = New C1.Win.C1Ribbon.RibbonToggleButton

    ' The order of these Add calls is the order shown in the menu: color label and picker, then
    ' the style label and eight style toggles, then the direction label and three direction
    ' toggles.
    Me.RMBorders.Items.Add(Me.RLBorderColor)
    Me.RMBorders.Items.Add(Me.RCBBorderColor)
    Me.RMBorders.Items.Add(Me.RLBorderStyle)
    Me.RMBorders.Items.Add(Me.RBBorderNone)
    Me.RMBorders.Items.Add(Me.RBBorderDotted)
    Me.RMBorders.Items.Add(Me.RBBorderDouble)
    Me.RMBorders.Items.Add(Me.RBBorderFillet)
    Me.RMBorders.Items.Add(Me.RBBorderFlat)
    Me.RMBorders.Items.Add(Me.RBBorderGroove)
    Me.RMBorders.Items.Add(Me.RBBorderInset)
    Me.RMBorders.Items.Add(Me.RBBorderRaised)
    Me.RMBorders.Items.Add(Me.lblBorderDirection)
    Me.RMBorders.Items.Add(Me.RBBorderDirectionBoth)
    Me.RMBorders.Items.Add(Me.RBBorderDirectionHorizontal)
    Me.RMBorders.Items.Add(Me.RBBorderDirectionVertical)

    Me.RLBorderColor.Name = "RibbonLabel3"
    Me.RLBorderColor.Text = BORDERCOLOR_TEXT

    Me.RCBBorderColor.Name = "RCBBorderColor"
    Me.RCBBorderColor.Text = BORDERCOLORPICKER_TEXT

    Me.RLBorderStyle.Name = "lblBorderStyle"
    Me.RLBorderStyle.Text = "Border Style"

    Me.RBBorderNone.Name = "RBBorderNone"
    Me.RBBorderNone.SmallImage = NOBORDER_IMAGE

    Me.RBBorderDotted.Name = "RBBorderDotted"
    Me.RBBorderDotted.SmallImage = DOTTEDBORDER_IMAGE

    Me.RBBorderDouble.Name = "RBBorderDouble"
    Me.RBBorderDouble.SmallImage = DOUBLEBORDER_IMAGE

    Me.RBBorderFillet.Name = "RBBorderFillet"
    Me.RBBorderFillet.SmallImage = FILLETBORDER_IMAGE

    Me.RBBorderFlat.Name = "RBBorderFlat"
    Me.RBBorderFlat.SmallImage = FLATBORDER_IMAGE

    Me.RBBorderGroove.Name = "RBBorderGroove"
    Me.RBBorderGroove.SmallImage = GROOVEBORDER_IMAGE

    Me.RBBorderInset.Name = "RBBorderInset"
    Me.RBBorderInset.SmallImage = INSETBORDER_IMAGE

    Me.RBBorderRaised.Name = "RBBorderRaised"
    Me.RBBorderRaised.SmallImage = RAISEDBORDER_IMAGE

    Me.lblBorderDirection.Name = "lblBorderDirection"
    Me.lblBorderDirection.Text = BORDERDIRECTION_TEXT

    Me.RBBorderDirectionBoth.Name = "RBBorderDirectionBoth"
    Me.RBBorderDirectionBoth.SmallImage = BORDERDIRECTION_BOTH_IMAGE

    Me.RBBorderDirectionHorizontal.Name = "RBBorderDirectionHorizontal"
    Me.RBBorderDirectionHorizontal.SmallImage = BORDERDIRECTION_HORIZONTAL_IMAGE

    Me.RBBorderDirectionVertical.Name = "RBBorderDirectionVertical"
    Me.RBBorderDirectionVertical.SmallImage = BORDERDIRECTION_VERITICAL_IMAGE

    ' The color picker and all eleven toggle buttons share one handler. The two labels get none.
    ' Since this block runs only on the first build, each handler is attached once and a single
    ' click does not fire it twice.
    AddHandler Me.RCBBorderColor.SelectedColorChanged, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderDirectionBoth.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderDirectionHorizontal.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderDirectionVertical.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderNone.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderDotted.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderDouble.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderFillet.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderFlat.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderGroove.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderInset.Click, AddressOf OnBroderStyleChanged
    AddHandler Me.RBBorderRaised.Click, AddressOf OnBroderStyleChanged
  End Sub

#End Region
End Class
