' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
Option Strict Off
Option Explicit On

Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Win.Controls.CSharp

Partial Public Class GraphStyleSource2
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Fills every option combo, then lists the chart's styles in cboStyle, selects the one named
	''' by MySelectedStyle and loads that style into the editing controls. The default of Chart
	''' selects index 0. MyPivotGraph2D is passed ByRef, but this method only reads it and keeps the
	''' reference.
	''' </summary>
	Friend Sub InitialiseStyles(ByRef MyPivotGraph2D As Cydalio.Win.OLAP.PivotGraph, Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart)
		Dim SelectedComboStyle As ComboItemStyle = Nothing
		Dim Item As Object = Nothing
		
		' The flag stays True for the whole fill and is reset only at the end. Code that reads it
		' can use it to tell the combos apart from user changes while they are loaded.
		mvarFirstPass = True
		
		' One Try covers all the option lists. If any Add fails, the lists after it stay unfilled,
		' but the catch swallows the error and the style list below is still attempted.
		Try
			
			' cboStyle is cleared here but filled only in the second block, and only when Chart is
			' set. With no chart it stays empty.
			cboStyle.Items.Clear()
			
			cboGradientStyle.Items.Clear()
			' Gradient options come from casting the integers 0 to 10 to GradientStyleEnum. An
			' item's index therefore equals its numeric enum value, so index 3 holds the name of
			' value 3. ToString gives the member name for a defined value and the plain digits
			' otherwise.
			cboGradientStyle.Items.Add(New InputOption(CType(0, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(1, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(2, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(3, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(4, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(5, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(6, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(7, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(8, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(9, GradientStyleEnum).ToString))
			cboGradientStyle.Items.Add(New InputOption(CType(10, GradientStyleEnum).ToString))
			' Each list starts on its first entry, so an enum-cast list shows value 0 until a
			' style is loaded.
			cboGradientStyle.SelectedIndex = 0
			
			cboHatchStyle.Items.Clear()
			' Hatch options are added by member name, None first and the rest alphabetically. A
			' hatch item's position is its place in this list, not necessarily the enum's numeric
			' value.
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.None.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.BackwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Cross.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DarkDownwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DarkHorizontal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DarkUpwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DarkVertical.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DashedDownwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DashedHorizontal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DashedUpwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DashedVertical.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DiagonalBrick.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DiagonalCross.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Divot.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DottedDiamond.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.DottedGrid.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.ForwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Horizontal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.HorizontalBrick.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.LargeCheckerBoard.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.LargeConfetti.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.LightDownwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.LightHorizontal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.LightUpwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.LightVertical.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.NarrowHorizontal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.NarrowVertical.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.OutlinedDiamond.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent05.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent10.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent20.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent25.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent30.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent40.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent50.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent60.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent70.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent75.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent80.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Percent90.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Plaid.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Shingle.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.SmallCheckerBoard.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.SmallConfetti.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.SmallGrid.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.SolidDiamond.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Sphere.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Trellis.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Vertical.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Wave.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.Weave.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.WideDownwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.WideUpwardDiagonal.ToString))
			cboHatchStyle.Items.Add(New InputOption(HatchStyleEnum.ZigZag.ToString))
			cboHatchStyle.SelectedIndex = 0
			
			cboAlignHorz.Items.Clear()
			' Like the gradient list, horizontal alignment is built by casting 0 to 4, so the
			' index matches the enum value.
			cboAlignHorz.Items.Add(New InputOption(CType(0, AlignHorzEnum).ToString))
			cboAlignHorz.Items.Add(New InputOption(CType(1, AlignHorzEnum).ToString))
			cboAlignHorz.Items.Add(New InputOption(CType(2, AlignHorzEnum).ToString))
			cboAlignHorz.Items.Add(New InputOption(CType(3, AlignHorzEnum).ToString))
			cboAlignHorz.Items.Add(New InputOption(CType(4, AlignHorzEnum).ToString))
			cboAlignHorz.SelectedIndex = 0
			
			cboAlignVert.Items.Clear()
			' Vertical alignment and rotation are added by member name, three and four entries in
			' the order written.
			cboAlignVert.Items.Add(New InputOption(AlignVertEnum.Top.ToString))
			cboAlignVert.Items.Add(New InputOption(AlignVertEnum.Center.ToString))
			cboAlignVert.Items.Add(New InputOption(AlignVertEnum.Bottom.ToString))
			cboAlignVert.SelectedIndex = 0
			
			cboRotation.Items.Clear()
			cboRotation.Items.Add(New InputOption(RotationEnum.Rotate0.ToString))
			cboRotation.Items.Add(New InputOption(RotationEnum.Rotate90.ToString))
			cboRotation.Items.Add(New InputOption(RotationEnum.Rotate180.ToString))
			cboRotation.Items.Add(New InputOption(RotationEnum.Rotate270.ToString))
			cboRotation.SelectedIndex = 0
			
			cboBorderStyle.Items.Clear()
			' Border styles are cast from 0 to 11, twelve entries whose index matches the numeric
			' enum value.
			cboBorderStyle.Items.Add(New InputOption(CType(0, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(1, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(2, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(3, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(4, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(5, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(6, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(7, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(8, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(9, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(10, BorderStyleEnum).ToString))
			cboBorderStyle.Items.Add(New InputOption(CType(11, BorderStyleEnum).ToString))
			cboBorderStyle.SelectedIndex = 0
			
			cboColorSchema.Items.Clear()
			' Colour schemas are plain text labels, not enum names: five entries at indexes 0 to
			' 4.
			cboColorSchema.Items.Add(New InputOption("Schema 1 to 10"))
			cboColorSchema.Items.Add(New InputOption("Schema 11 to 20"))
			cboColorSchema.Items.Add(New InputOption("Schema 21 to 30"))
			cboColorSchema.Items.Add(New InputOption("Schema 31 to 40"))
			cboColorSchema.Items.Add(New InputOption("Schema 41 to 50"))
			cboColorSchema.SelectedIndex = 0
			
		Catch ex As Exception
			
			'Do nothing!
			
		End Try
		
		Try
			' The graph is stored before the Chart check and even when Chart turns out to be
			' Nothing.
			mvarPivotGraph2D = MyPivotGraph2D
			
			If Not Chart Is Nothing Then
				' The order of these adds fixes the indexes used in the Select Case below: Chart
				' 0, ChartArea 1, PlotArea 2, Legend 3, Header 4, Footer 5, ChartLabels 6.
				' Reordering them would change which style each enum value opens.
				cboStyle.Items.Add(New ComboItemStyle(Chart.Style, STYLE_NAME_CHART))
				cboStyle.Items.Add(New ComboItemStyle(Chart.ChartArea.Style, STYLE_NAME_CHART_AREA))
				' The plot-area entry wraps the same ChartArea.Style object as the entry above it
				' and is told apart only by its name.
				cboStyle.Items.Add(New ComboItemStyle(Chart.ChartArea.Style, STYLE_NAME_PLOT_AREA))
				cboStyle.Items.Add(New ComboItemStyle(Chart.Legend.Style, STYLE_NAME_LEGEND))
				cboStyle.Items.Add(New ComboItemStyle(Chart.Header.Style, STYLE_NAME_HEADER))
				cboStyle.Items.Add(New ComboItemStyle(Chart.Footer.Style, STYLE_NAME_FOOTER))
				cboStyle.Items.Add(New ComboItemStyle(Chart.ChartLabels.DefaultLabelStyle, STYLE_NAME_CHART_LABELS))
				
				' Each selectable value maps to a fixed position in cboStyle. For example, Header
				' sets index 4, which is the entry built from Chart.Header.Style.
				Select Case MySelectedStyle
					Case PivotGraphSelectedStyleEnum.Legend
						cboStyle.SelectedIndex = 3
					Case PivotGraphSelectedStyleEnum.Chart
						cboStyle.SelectedIndex = 0
					Case PivotGraphSelectedStyleEnum.Header
						cboStyle.SelectedIndex = 4
					Case PivotGraphSelectedStyleEnum.ColorSchema
						cboStyle.SelectedIndex = 7
					Case PivotGraphSelectedStyleEnum.Footer
						cboStyle.SelectedIndex = 5
					Case PivotGraphSelectedStyleEnum.ChartLabels
						cboStyle.SelectedIndex = 6
					Case PivotGraphSelectedStyleEnum.ChartArea
						cboStyle.SelectedIndex = 1
					Case PivotGraphSelectedStyleEnum.PlotArea
						cboStyle.SelectedIndex = 2
				End Select
				
				' The selection is read back rather than assumed, because the Select Case may not
				' have set one.
				Item = cboStyle.SelectedItem
				
				If Item Is Nothing Then
					' Exit Try skips straight past the block to the reset of mvarFirstPass, so no
					' control state is loaded.
					Exit Try
				End If
				
				' This is an exact type test, so an object of a class derived from ComboItemStyle
				' would also stop here.
				If Item.GetType IsNot GetType(ComboItemStyle) Then
					Exit Try
				End If
				
				SelectedComboStyle = CType(Item, ComboItemStyle)
				
				' A wrapped style can be Nothing, so the guard keeps a null from reaching
				' InitialiseControlState.
				If SelectedComboStyle.Style Is Nothing Then
					Exit Try
				End If
				
				' Only the single selected style is pushed into the editing controls. Choosing
				' another entry later is what would load a different style.
				Call InitialiseControlState(SelectedComboStyle.Style)
			End If
			
		Catch ex As Exception
			
		End Try
		
		' Both Try blocks catch every Exception, so this line runs on every path through the
		' method and the flag never stays True after it returns.
		mvarFirstPass = False
		
	End Sub
	
End Class
