' Maps the control's current ColorSchema to the colors for the start page's root item, its nodes
' and their shadows, with one read-only property per color. Every getter is a Select Case over the
' same schema pairs: Classic and Custom, Black and Olive, and Blue and Green. Any other value
' falls back to the Classic result. Nothing is cached, so each read reflects the schema at that
' moment and no call order is needed. Most results are SystemColors entries, which follow the
' user's Windows color settings rather than fixed RGB values.
#Region "Imports Statements"

Imports Microsoft.VisualBasic
Imports C1.Win.C1SuperTooltip
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

Imports Cydalio.Common
Imports ColorSchemaEnum = Cydalio.Common.Constants.ColorSchemaEnum

#End Region

Partial Public Class StartPage
	Inherits ScrollableControl
	Implements IColorSchema

#Region "Member Variables"

#End Region ' Member Variables

#Region "Public Properties"

#Region "Appearance Properties"

#Region "StartPageColorSchema"

#Region " Root Properties "

	''' <summary>
	''' Custom gets the same color as Classic here and in every property below, so choosing Custom
	''' does not by itself change any of these colors.
	''' </summary>
	Public ReadOnly Property RootBackColor2() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.Window
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.ControlDarkDark
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.ControlDark
				Case Else
					Return SystemColors.Window
			End Select
		End Get
	End Property 'RootBackColor2

	''' <summary>
	''' Only the three named groups differ; for example, Blue or Green gives Navy, while Classic,
	''' Custom and unlisted schemas give ControlDarkDark.
	''' </summary>
	Public ReadOnly Property RootBorderColor() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.ControlDarkDark
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return Color.Black
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return Color.Navy
				Case Else
					Return SystemColors.ControlDarkDark
			End Select
		End Get
	End Property 'RootBorderColor

	''' <summary>
	''' For Black or Olive the text is Color.DarkRed, a fixed color that does not follow the system
	''' settings the other results track.
	''' </summary>
	Public ReadOnly Property RootForeColor() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.ControlText
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return Color.DarkRed
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return Color.White
				Case Else
					Return SystemColors.ControlText
			End Select
		End Get
	End Property 'RootForeColor

#End Region ' Root Properties

#Region " Node Properties "

	''' <summary>
	''' The node background comes as a pair with NodeBackColor2; for Blue or Green the pair is
	''' ControlLight and InactiveCaption.
	''' </summary>
	Public ReadOnly Property NodeBackColor1() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.Control
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.ControlDark
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.ControlLight
				Case Else
					Return SystemColors.Control
			End Select
		End Get
	End Property 'NodeBackColor1

	Public ReadOnly Property NodeBackColor2() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.Window
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.Control
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.InactiveCaption
				Case Else
					Return SystemColors.Window
			End Select
		End Get
	End Property 'NodeBackColor2

	''' <summary>
	''' Returns the same color as NodeBackColor2 for every schema, so the two only stay equal if
	''' both getters are edited together.
	''' </summary>
	Public ReadOnly Property NodeBorderColor() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.Window
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.Control
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.InactiveCaption
				Case Else
					Return SystemColors.Window
			End Select
		End Get
	End Property 'NodeBorderColor


	''' <summary>
	''' For Black or Olive the node text uses GrayText, while Blue or Green uses WindowText.
	''' </summary>
	Public ReadOnly Property NodeForeColor() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.ControlText
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.GrayText
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.WindowText
				Case Else
					Return SystemColors.ControlText
			End Select
		End Get
	End Property 'NodeForeColor

	''' <summary>
	''' ShadowColor1 and ShadowColor2 form a pair; under Classic they are ControlLight and Control.
	''' </summary>
	Public ReadOnly Property ShadowColor1() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.ControlLight
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.ControlDark
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.InactiveCaption
				Case Else
					Return SystemColors.ControlLight
			End Select
		End Get
	End Property 'ShadowColor1

	''' <summary>
	''' Black or Olive gives ControlText here, while Blue or Green gives ControlDark.
	''' </summary>
	Public ReadOnly Property ShadowColor2() As Color
		Get
			Select Case Me.ColorSchema
				Case ColorSchemaEnum.Classic, ColorSchemaEnum.Custom
					Return SystemColors.Control
				Case ColorSchemaEnum.Black, ColorSchemaEnum.Olive
					Return SystemColors.ControlText
				Case ColorSchemaEnum.Blue, ColorSchemaEnum.Green
					Return SystemColors.ControlDark
				Case Else
					Return SystemColors.Control
			End Select
		End Get
	End Property 'ShadowColor2

#End Region ' Node Properties

#End Region ' StartPageColorSchema

#End Region ' Appearance Properties

#End Region ' Public Properties

End Class ' StartPage
