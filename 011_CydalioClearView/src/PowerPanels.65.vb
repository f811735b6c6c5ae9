#Region " Imports "

Imports System.Drawing.Printing

Imports C1.Win.C1Ribbon

Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation

#End Region

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

#Region " Page Setup "

	Private Sub LongPrintOperation(ByVal MySender As Object, ByVal e As C1.C1Preview.LongOperationEventArgs)

	End Sub

#Region " Page Setup "

	''' <summary>
	''' Pushes the ribbon margins into CVPageSettings, shows the dialog on a copy, then syncs
	''' margins and orientation buttons back from it.
	''' </summary>
	Private Sub OnMenuPageSetup(ByVal MySender As Object, ByVal e As EventArgs)

		Me.SetCursor(Cursors.WaitCursor)

		Try
			Using CreatePageSetup As New PageSetupDialog

				' Selects normally what you set as default.
				CreatePageSetup.AllowMargins = True

				Dim PageSetupResult As System.Windows.Forms.DialogResult

				' A negative box value is skipped, so the margin already in CVPageSettings is
				' kept for that side.
				If RNBMarginsTop.Value >= 0 Then
					Me.CVPageSettings.Margins.Top = ToPrinterUnits(CSng(RNBMarginsTop.Value))
				End If
				If RNBMarginsBottom.Value >= 0 Then
					Me.CVPageSettings.Margins.Bottom = ToPrinterUnits(CSng(RNBMarginsBottom.Value))
				End If
				If RNBMarginsLeft.Value >= 0 Then
					Me.CVPageSettings.Margins.Left = ToPrinterUnits(CSng(RNBMarginsLeft.Value))
				End If
				If RNBMarginsRight.Value >= 0 Then
					Me.CVPageSettings.Margins.Right = ToPrinterUnits(CSng(RNBMarginsRight.Value))
				End If

				' The dialog edits a clone, so Cancel leaves CVPageSettings as the ribbon
				' boxes set it, and values are copied back only on OK.
				CreatePageSetup.PageSettings = CType(Me.CVPageSettings.Clone, PageSettings)

				' Store What we get from the dialog box
				' Lets your setting be displayed when setting is changed.
				PageSetupResult = CreatePageSetup.ShowDialog(Me)

				If PageSetupResult = System.Windows.Forms.DialogResult.OK Then

					' Only orientation and the four margins are taken from the dialog; any
					' other choice made there is not kept.
					Me.CVPageSettings.Landscape = CreatePageSetup.PageSettings.Landscape
					Me.CVPageSettings.Margins.Top = CreatePageSetup.PageSettings.Margins.Top
					Me.CVPageSettings.Margins.Bottom = CreatePageSetup.PageSettings.Margins.Bottom
					Me.CVPageSettings.Margins.Left = CreatePageSetup.PageSettings.Margins.Left
					Me.CVPageSettings.Margins.Right = CreatePageSetup.PageSettings.Margins.Right

					' The boxes are refilled through FromPrinterUnits, matching the
					' ToPrinterUnits used when they were read above.
					RNBMarginsTop.Value = FromPrinterUnits(Me.CVPageSettings.Margins.Top)
					RNBMarginsBottom.Value = FromPrinterUnits(Me.CVPageSettings.Margins.Bottom)
					RNBMarginsLeft.Value = FromPrinterUnits(Me.CVPageSettings.Margins.Left)
					RNBMarginsRight.Value = FromPrinterUnits(Me.CVPageSettings.Margins.Right)

					' Both buttons come from the one Landscape flag, so exactly one of them
					' ends up pressed.
					RBPortrait.Pressed = Not Me.CVPageSettings.Landscape
					RBLandscape.Pressed = Me.CVPageSettings.Landscape

				End If

			End Using

		Catch ex As Exception
			System.Windows.Forms.MessageBox.Show(Me, ex.Message, "Page Setup", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
		End Try

		Me.SetCursor(Cursors.Default)

	End Sub

	Private Sub OnMenuPrintDocument(ByVal MySender As Object, ByVal e As EventArgs)

		Me.SetCursor(Cursors.WaitCursor)

		PrintDocument()

		Me.SetCursor(Cursors.Default)

	End Sub

#End Region

#End Region

	''' <summary>
	''' A margin box value, in millimetres, as hundredths of an inch (the unit of Margins).
	''' </summary>
	Private Function ToPrinterUnits(ByVal MyValue As Double) As Integer
		Return PrinterUnitConvert.Convert(CInt(System.Math.Round(MyValue * 10)), PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display)
	End Function

	''' <summary>
	''' Hundredths of an inch back to millimetres for the margin boxes.
	''' </summary>
	Private Function FromPrinterUnits(ByVal MyValue As Integer) As Decimal
		Return CDec(PrinterUnitConvert.Convert(MyValue, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)) / 10D
	End Function
End Class
