' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
#Region " Imports "

Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports System.data.sqlclient
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Globalization.CultureInfo

Imports Cydalio.Common.Utilities.General
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1FlexGridPrinter
Imports Cydalio.Analysis
Imports Cydalio.Win.Chart
Imports Cydalio.BA.SigTesting
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

#End Region

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " Members "

#End Region

#Region " Methods "

    Private Sub PrepareBorderStyles()

        ' If the group already holds any item, the method returns at once, so calling it again
        ' does not create a second set of the fifteen border items or add them twice.
        If Me.HomeBorderStyleGroup.Items.Count > 0 Then
            Exit Sub
        End If

        ' Each call that passes the guard builds fresh ribbon items and stores them in the form's
        ' fields, replacing whatever those fields referenced before.
        Me.RibbonLabel3 = New C1.Win.C1Ribbon.RibbonLabel
        Me.RCBBorderColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.lblBorderStyle = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBBorderNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderDotted = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderDouble = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderFillet = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderFlat = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderGroove = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderInset = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderRaised = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.lblBorderDirection = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBBorderDirectionBoth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBBorderDirectionHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RBBorderDirectionVertical = New C1.Win.C1Ribbon.RibbonToggleButton()

        ' The order of these Add calls is the order the items appear in the group: the color label
        ' and picker first, then the style label and eight style toggles, then the direction label
        ' and three direction toggles.
        Me.HomeBorderStyleGroup.Items.Add(Me.RibbonLabel3)
        Me.HomeBorderStyleGroup.Items.Add(Me.RCBBorderColor)
        Me.HomeBorderStyleGroup.Items.Add(Me.lblBorderStyle)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderNone)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderDotted)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderDouble)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderFillet)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderFlat)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderGroove)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderInset)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderRaised)
        Me.HomeBorderStyleGroup.Items.Add(Me.lblBorderDirection)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderDirectionBoth)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderDirectionHorizontal)
        Me.HomeBorderStyleGroup.Items.Add(Me.RBBorderDirectionVertical)

        ' Name identifies each item; Text is the caption shown on the ribbon.
        Me.RibbonLabel3.Name = "RibbonLabel3"
        Me.RibbonLabel3.Text = "Color"

        Me.RCBBorderColor.Name = "RCBBorderColor"
        Me.RCBBorderColor.Text = "Line Color"

        Me.lblBorderStyle.Name = "lblBorderStyle"
        Me.lblBorderStyle.Text = "Border Style"

        Me.RBBorderNone.Name = "RBBorderNone"
        Me.RBBorderNone.Text = "No Border"

        Me.RBBorderDotted.Name = "RBBorderDotted"
        Me.RBBorderDotted.Text = "Dotted"

        Me.RBBorderDouble.Name = "RBBorderDouble"
        Me.RBBorderDouble.Text = "Double"

        Me.RBBorderFillet.Name = "RBBorderFillet"
        Me.RBBorderFillet.Text = "Fillet"

        Me.RBBorderFlat.Name = "RBBorderFlat"
        Me.RBBorderFlat.Text = "Flat"

        Me.RBBorderGroove.Name = "RBBorderGroove"
        Me.RBBorderGroove.Text = "Groove"

        Me.RBBorderInset.Name = "RBBorderInset"
        Me.RBBorderInset.Text = "Inset"

        Me.RBBorderRaised.Name = "RBBorderRaised"
        Me.RBBorderRaised.Text = "Raised"

        Me.lblBorderDirection.Name = "lblBorderDirection"
        Me.lblBorderDirection.Text = "Border Direction"

        Me.RBBorderDirectionBoth.Name = "RBBorderDirectionBoth"
        Me.RBBorderDirectionBoth.Text = "Both"

        Me.RBBorderDirectionHorizontal.Name = "RBBorderDirectionHorizontal"
        Me.RBBorderDirectionHorizontal.Text = "Horizontal"

        Me.RBBorderDirectionVertical.Name = "RBBorderDirectionVertical"
        Me.RBBorderDirectionVertical.Text = "Vertical"

    End Sub

    ''' <summary>
    ''' This handler has the standard EventHandler shape and ignores its arguments. It reads the
    ''' color straight from RCBBorderColor, so it works the same whichever event raised it.
    ''' </summary>
    Private Sub OnRBBorderColorChanged(ByVal MySender As Object, ByVal e As EventArgs)

        ' If either flag is True, the handler stops before any cell style is read or changed.
        If mvarFirstPass Or mvarStyleFieldChanged Then
            Exit Sub
        End If

        ' Any exception from fetching, changing or applying the style is caught and discarded, so
        ' the handler ends without passing an error to the code that raised the event.
        Try
            Dim MyStyle As CellStyle = Me.ValidCellStyle

            ' When there is no valid style, nothing is changed and ApplyCellStyle is not called.
            If MyStyle Is Nothing Then
                Exit Sub
            End If

            ' The color must be set on the style object before ApplyCellStyle runs; swapping these
            ' two lines would apply the style with its previous border color.
            MyStyle.Border.Color = Me.RCBBorderColor.Color
            ApplyCellStyle(MyStyle)

        Catch excp As Exception
        End Try

    End Sub

#End Region

End Class
