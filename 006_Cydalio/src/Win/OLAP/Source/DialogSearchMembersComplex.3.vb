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

   Public Sub New(ByVal MyMember As Member, ByVal myColorSchema As ColorSchemaEnum, Optional ByVal MyFind As Boolean = False)
      InitializeComponent()
      AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
      Me.InitializeControls()
      ' mvarFirstPass stays True while the filter options and columns are built. It becomes False
      ' only just before FillFilterByTypeColumn runs.
      Me.mvarFirstPass = True
      Me.LoadFilterOptions()
      Me.mvarOwner = MyMember
      Me.mvarMember = MyMember
      Me.mvarLevel = MyMember.Level
      ' The hierarchy must be stored before SetLocalization, because the title reads it.
      Me.mvarHierarchy = CType(MyMember.Hierarchy, Connectors.Olap.Hierarchy)
      Me.SetLocalization()
      ' With KeyPreview on, the form's KeyDown handler sees keys before the focused control does.
      Me.KeyPreview = True
      Me.ColorSchema = myColorSchema
      ' The filter option starts as IsEqualTo whatever the member is. FilterOption exposes it to
      ' callers.
      Me.mvarFilterOption = FilterOptionEnum.IsEqualTo
      Me.mvarIsFind = MyFind

      'Create the columns 
      Me.CreateColumns()

      Me.mvarFirstPass = False
      FillFilterByTypeColumn()

   End Sub

   ''' <summary>
   ''' Returns Nothing when MyOwner is Nothing or is not exactly a Hierarchy, Level or Member. The
   ''' check compares runtime types with Is, so an instance of a derived type also gets Nothing.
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

   Private Sub SetLocalization()
      ' Any exception stops the caption assignments at that point and is swallowed. Captions after
      ' the failing line keep their designer text, and construction goes on.
      Try
         TabPage1.Text = My.Resources.GeneralOptions
         TabPage2.Text = My.Resources.AdvancedOptions
         TabPage3.Text = My.Resources.Results

         Me.rpcbFilterByType.GroupCaption = My.Resources.FilterByType
         Me.rpcbFindMemberFilter.GroupCaption = My.Resources.FindOptions
         Me.rpcbFilterByProperty.GroupCaption = My.Resources.FilterByProperty
         Me.rpcbFilterByValue.GroupCaption = My.Resources.FilterByValue

         Me.lblSearchText.Text = My.Resources.SearchText
         Me.chkMatchCase.Text = My.Resources.MatchCase

         Me.grpFilter1.Text = My.Resources.Filter
         Me.grpFilter2.Text = My.Resources.Filter & " 2"
         Me.grpFilter2.Text = My.Resources.Filter & " 3"

         Me.lblFilterDimension2.Text = My.Resources.Dimension
         Me.lblFilterDimension32.Text = My.Resources.Dimension
         Me.lblFilterByHierarchy2.Text = My.Resources.FilterByHierarchy
         Me.lblFilterByHierarchy32.Text = My.Resources.FilterByHierarchy

         Me.lblConditionValue1.Text = My.Resources.Value
         Me.lblConditionValue2.Text = My.Resources.Value
         Me.lblConditionValue3.Text = My.Resources.Value

         Me.chkExactMatch1.Text = My.Resources.ExactMatch
         Me.chkExactMatch2.Text = My.Resources.ExactMatch
         Me.chkExactMatch3.Text = My.Resources.ExactMatch
         Me.chkExactMatch4.Text = My.Resources.ExactMatch

         Me.grpCondition1.Text = My.Resources.Condition
         Me.grpCondition2.Text = My.Resources.Condition & " 2"
         Me.grpCondition3.Text = My.Resources.Condition & " 3"

         Me.lblComparison1.Text = My.Resources.Comparison
         Me.lblComparison2.Text = My.Resources.Comparison
         Me.lblComparison3.Text = My.Resources.Comparison

         Me.lblFilterValue1.Text = My.Resources.Value
         Me.lblFilterValue2.Text = My.Resources.Value
         Me.lblFilterValue3.Text = My.Resources.Value

         Me.Text = My.Resources.AddFile

         ' For a hierarchy named "Geography", the title becomes the AddFile text followed by "
         ' (Geography)". Without a hierarchy, the plain AddFile text stays.
         If Me.mvarHierarchy IsNot Nothing Then
            Me.Text = Me.Text & " (" & Me.mvarHierarchy.Name & ")"
         End If

      Catch ex As Exception
      End Try
   End Sub

   Public Property ColorSchema As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
      Get
         ' Visual styles not listed here read back as Default. Aqua has no built-in style and is
         ' stored as Custom, so Custom reads back as Aqua.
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
         ' A value not listed leaves the current visual style and panel color as they were.
         Select Case MyValue
            Case ColorSchemaEnum.Aqua : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
               Me.pnlOptions.BackColor = Color.LightCyan
            Case ColorSchemaEnum.Black : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
               Me.pnlOptions.BackColor = Color.DimGray
            Case ColorSchemaEnum.Blue : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
               Me.pnlOptions.BackColor = Color.Gainsboro
            Case ColorSchemaEnum.Default : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
               Me.pnlOptions.BackColor = Color.White
            Case ColorSchemaEnum.Silver : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
               Me.pnlOptions.BackColor = Color.Gainsboro
            Case ColorSchemaEnum.System : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.System
               Me.pnlOptions.BackColor = Color.White
         End Select

         ' The info label is coloured separately so it stays readable on each scheme's background.
         ' Aqua and Black share a grey label with light text.
         Select Case MyValue
            Case ColorSchemaEnum.Aqua
               Me.lblInfo.BackColor = Color.FromArgb(128, 128, 128)
               Me.lblInfo.ForeColor = Color.WhiteSmoke
            Case ColorSchemaEnum.Black
               Me.lblInfo.BackColor = Color.FromArgb(128, 128, 128)
               Me.lblInfo.ForeColor = Color.WhiteSmoke
            Case ColorSchemaEnum.Blue
               Me.lblInfo.ForeColor = Color.Navy
               Me.lblInfo.BackColor = Color.AliceBlue
            Case ColorSchemaEnum.Default
               Me.lblInfo.BackColor = Color.White
               Me.lblInfo.ForeColor = Color.Black
            Case ColorSchemaEnum.Silver
               Me.lblInfo.ForeColor = Color.Navy
               Me.lblInfo.BackColor = Color.Gainsboro
            Case ColorSchemaEnum.System
               Me.lblInfo.ForeColor = Color.Black
               Me.lblInfo.BackColor = SystemColors.Control
         End Select
      End Set
   End Property

   Public ReadOnly Property FilterOption As FilterOptionEnum
      Get
         Return Me.mvarFilterOption
      End Get
   End Property

   Public ReadOnly Property DialogOk As Boolean
      Get
         Return Me.mvarDialogOk
      End Get
   End Property

End Class
End Namespace
