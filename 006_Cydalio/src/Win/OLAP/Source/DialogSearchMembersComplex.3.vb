' Builds the complex member-search dialog for an OLAP hierarchy, level or member, and keeps its
' colour scheme in step with the ribbon form's visual style. CreateInstance picks the constructor
' overload by the owner's runtime type. The ColorSchema setter sets the visual style, the input
' panel background and the status bar colours together. The getter reads the scheme back from the
' visual style alone. FilterOption and DialogOk expose the backing fields for a caller to read
' after the dialog closes.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors
Imports Cydalio.Common
Imports Cydalio.Common.Classes
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Customize
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source.SourceCommonProcedures

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1RibbonForm
    Implements Common.IColorSchema

   ''' <summary>
   ''' Returns Nothing for a null owner or any other owner type, so callers must check the result
   ''' before showing the dialog.
   ''' </summary>
   Public Shared Function CreateInstance(ByRef MyOwner As Object, ByVal myColorSchema As ColorSchemaEnum) As DialogSearchMembersComplex
      If MyOwner Is Nothing Then
         Return Nothing
      ElseIf MyOwner.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
         Return New DialogSearchMembersComplex(CType(MyOwner, Cydalio.Connectors.Olap.Hierarchy), myColorSchema)
      ElseIf MyOwner.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
         Return New DialogSearchMembersComplex(CType(MyOwner, Cydalio.Connectors.Olap.Level), myColorSchema)
      ElseIf MyOwner.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
         Return New DialogSearchMembersComplex(CType(MyOwner, Cydalio.Connectors.Olap.Member), myColorSchema)
      End If
      Return Nothing
   End Function

   Public Property ColorSchema As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
      Get
         ' Only the visual style decides the answer, so the panel and status bar colours play no
         ' part. Custom reads back as Aqua. Any style not listed here, and the Office2007Blue
         ' style itself, reads back as Default.
         Select Case Me.VisualStyle
            Case C1.Win.C1Ribbon.VisualStyle.Custom : Return ColorSchemaEnum.Aqua
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue : Return ColorSchemaEnum.Default
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver : Return ColorSchemaEnum.Silver
            Case C1.Win.C1Ribbon.VisualStyle.Office2007Black : Return ColorSchemaEnum.Black
            Case C1.Win.C1Ribbon.VisualStyle.System : Return ColorSchemaEnum.System
            Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue : Return ColorSchemaEnum.Blue
            Case Else : Return ColorSchemaEnum.Default
         End Select
      End Get
      Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
         ' Each listed scheme maps to exactly one style, so setting a scheme and then reading it
         ' returns the same scheme. For example, Blue sets Office2010Blue, and the getter maps
         ' Office2010Blue back to Blue. A value outside these six cases leaves the style and both
         ' colour sets unchanged.
         Select Case MyValue
            Case ColorSchemaEnum.Aqua : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
               Me.C1InputPanel1.BackColor = Color.LightCyan
            Case ColorSchemaEnum.Black : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
               Me.C1InputPanel1.BackColor = Color.DimGray
            Case ColorSchemaEnum.Blue : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
               Me.C1InputPanel1.BackColor = Color.Gainsboro
            Case ColorSchemaEnum.Default : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
               Me.C1InputPanel1.BackColor = Color.White
            Case ColorSchemaEnum.Silver : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
               Me.C1InputPanel1.BackColor = Color.Gainsboro
            Case ColorSchemaEnum.System : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.System
               Me.C1InputPanel1.BackColor = Color.White
         End Select

         ' The status bar is coloured separately so it stays readable on each scheme's background.
         ' Aqua and Black share a grey label with light text.
         Select Case MyValue
            Case ColorSchemaEnum.Aqua
               Me.StatusBar.BackColor = Color.FromArgb(128, 128, 128)
               Me.StatusBar.ForeColor = Color.WhiteSmoke
            Case ColorSchemaEnum.Black
               Me.StatusBar.BackColor = Color.FromArgb(128, 128, 128)
               Me.StatusBar.ForeColor = Color.WhiteSmoke
            Case ColorSchemaEnum.Blue
               Me.StatusBar.ForeColor = Color.Navy
               Me.StatusBar.BackColor = Color.AliceBlue
            Case ColorSchemaEnum.Default
               Me.StatusBar.BackColor = Color.White
               Me.StatusBar.ForeColor = Color.Black
            Case ColorSchemaEnum.Silver
               Me.StatusBar.ForeColor = Color.Navy
               Me.StatusBar.BackColor = Color.Gainsboro
            ' SystemColors.Control follows the operating system's colours instead of a fixed
            ' colour, matching the System visual style.
            Case ColorSchemaEnum.System
               Me.StatusBar.ForeColor = Color.Black
               Me.StatusBar.BackColor = SystemColors.Control
         End Select
      End Set
   End Property

   ''' <summary>
   ''' Read-only here; the value comes from the mvarFilterOption field.
   ''' </summary>
   Public ReadOnly Property FilterOption As FilterOptionEnum
      Get
         Return Me.mvarFilterOption
      End Get
   End Property

   ''' <summary>
   ''' Read-only here; it returns the mvarDialogOk field, which a caller can test to see whether the
   ''' dialog was confirmed.
   ''' </summary>
   Public ReadOnly Property DialogOk As Boolean
      Get
         Return Me.mvarDialogOk
      End Get
   End Property

End Class
End Namespace
