' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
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

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

   Public Sub New(ByVal MyMember As Member, ByVal myColorSchema As ColorSchemaEnum, Optional ByVal MyFind As Boolean = False)
      InitializeComponent()
      ' The KeyDown handler, together with KeyPreview set further down, lets the form see keys
      ' before its controls do.
      AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
      ' The controls and filter options are set up while mvarFirstPass is True, so handlers that
      ' check the flag skip their work until the columns exist.
      Me.InitializeControls()
      Me.mvarFirstPass = True
      Me.LoadFilterOptions()
      ' The member is both the search owner and the current member, and its level and hierarchy
      ' are taken from it. A Nothing member, or a hierarchy that is not a
      ' Connectors.Olap.Hierarchy, throws.
      Me.mvarOwner = MyMember
      Me.mvarMember = MyMember
      Me.mvarLevel = MyMember.Level
      Me.mvarHierarchy = CType(MyMember.Hierarchy, Connectors.Olap.Hierarchy)
      ' Localization runs after mvarHierarchy is set so the title can include the hierarchy's
      ' name.
      Me.SetLocalization()
      Me.KeyPreview = True
      Me.ColorSchema = myColorSchema
      ' IsEqualTo is the starting filter option.
      Me.mvarFilterOption = FilterOptionEnum.IsEqualTo
      Me.mvarIsFind = MyFind

      'Create the columns 
      Me.CreateColumns()

      ' The flag is cleared before FillFilterByTypeColumn runs, so that call runs with the
      ' first-pass checks switched off.
      Me.mvarFirstPass = False
      FillFilterByTypeColumn()

   End Sub

   ''' <summary>
   ''' Sets the captions from resources. Any exception is ignored, and every caption after the
   ''' failing line keeps its designer text.
   ''' </summary>
   Private Sub SetLocalization()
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

         ' The title is the AddFile resource, followed by the hierarchy name in parentheses when a
         ' hierarchy is set, e.g. "... (Time)".
         Me.Text = My.Resources.AddFile

         If Me.mvarHierarchy IsNot Nothing Then
            Me.Text = Me.Text & " (" & Me.mvarHierarchy.Name & ")"
         End If

      Catch ex As Exception
      End Try
   End Sub

End Class
End Namespace
