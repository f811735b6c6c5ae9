Imports Microsoft.VisualBasic
Imports System
Imports Cydalio.Common
Imports System.Drawing
Imports System.Resources
Imports System.Windows.Forms

Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

#Region "DialogDesignHierarchy"

    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ISuperToolTip

#Region "Private Members"

#Region "IColorSchema"

#End Region

#End Region

#Region "Public Members"

        ''' <summary>
        ''' Turns the assigned member sets into a calculated set on the hierarchy. Nothing is added
        ''' when no sets are assigned, no expression results, or the editor is not accepted.
        ''' </summary>
        Private Sub MenuFileSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

            Dim _Ex As System.Exception
            Try

                ' Both calls run before the Count check, so the count and the parsed expression
                ' see the state they leave.
                Me.mvAssignedOlapSets.SetExplicit()

                Me.FlushLastItem()

                If (Me.mvAssignedOlapSets.Count > 0) Then

                    Dim _ParserMembers As OlapParser.Parser = GetSetsSelection(PivotAxisIndex.OlapSets, Me.mvAssignedOlapSets, True)

                    Dim _SelectedMembersSet As String = String.Empty
                    ' The condition statement is read only when the parser reports a reference on
                    ' the OlapSets axis. Otherwise it stays empty and the method returns.
                    If _ParserMembers.HasReference(PivotAxisIndex.OlapSets, False) Then
                        _SelectedMembersSet = _ParserMembers.ConditionStatement
                    End If

                    If String.IsNullOrEmpty(_SelectedMembersSet) Then
                        Return
                    End If

                    Dim _CalcSet As Cydalio.Connectors.Olap.CalculatedSet = Nothing

                    ' The dialog is disposed when the Using block ends, so its result is taken
                    ' inside the block.
                    Using _FormDefineSet As New FormCalculatedSet(Me, Me.Hierarchy, ImageList16, Me.ColorSchema, Me)

                        _FormDefineSet.Init(Nothing)
                        _FormDefineSet.ExpressionEditor.Text = _SelectedMembersSet
                        _FormDefineSet.ShowDialog(Me)
                        If _FormDefineSet.Accepted Then
                            _CalcSet = _FormDefineSet.CalculatedSet
                        End If

                    End Using

                    ' Stays Nothing unless the editor was accepted.
                    If Not _CalcSet Is Nothing Then
                        Me.Hierarchy.AddCalculatedSet(_CalcSet)
                    End If

                End If


            Catch _Ex

            End Try

        End Sub

#Region "ISuperToolTip Implementation"

        Public Overridable Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
            Get
                ' Without a tooltip component this reports False.
                Return If((Me.C1SuperTooltip IsNot Nothing), Me.C1SuperTooltip.Active, False)
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
            Get
                Return If(Not Me.m_C1SuperTooltip Is Nothing, Me.m_C1SuperTooltip, Nothing)
            End Get
        End Property

#End Region

#End Region

    End Class

#End Region

End Namespace
