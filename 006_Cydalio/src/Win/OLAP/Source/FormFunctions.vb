' Declares the designer half of a ribbon form: input-panel controls for three member groups (text
' box plus button), several check boxes, and private fields for parser, cube, measure and
' expression state. Dispose releases the designer's component container before the base form's
' resources.
Namespace Win.OLAP.Source

    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class FormFunctions
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Common.IColorSchema

        'Requerido por el Diseñador de Windows Forms
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' WithEvents lets event handlers on these controls attach through Handles clauses.
        ''' </summary>
        Friend WithEvents ChkIncludeMembers As C1.Win.C1InputPanel.InputCheckBox
        Friend WithEvents GroupMembers As C1.Win.C1InputPanel.InputGroupHeader
        Friend WithEvents txtMember As C1.Win.C1InputPanel.InputTextBox
        Friend WithEvents btnMember As C1.Win.C1InputPanel.InputButton
        Friend WithEvents chkMore As C1.Win.C1InputPanel.InputCheckBox
        Friend WithEvents GroupMembers2 As C1.Win.C1InputPanel.InputGroupHeader
        Friend WithEvents txtMember2 As C1.Win.C1InputPanel.InputTextBox
        Friend WithEvents btnMember2 As C1.Win.C1InputPanel.InputButton
        Friend WithEvents chkMore2 As C1.Win.C1InputPanel.InputCheckBox
        Friend WithEvents GroupMembers3 As C1.Win.C1InputPanel.InputGroupHeader
        Friend WithEvents txtMember3 As C1.Win.C1InputPanel.InputTextBox
        Friend WithEvents btnMember3 As C1.Win.C1InputPanel.InputButton

#Region "Properties"

        ''' <summary>
        ''' Private state the form reads and fills; none of it is set in this half.
        ''' </summary>
        Private mvarParserFunction As Global.Cydalio.OlapParser.ParserFunction
        Private mvarFirstPass As Boolean
        Private mvarQueryMeasures As Global.Cydalio.Connectors.Olap.CVMeasures
        Private mvarCube As Global.Cydalio.Connectors.Olap.Cube
        Private mvarWithExpression As String
        Private mvarHierarchy As String
        Private mvarPivotMeasures As Global.Cydalio.Olap.Data.PivotMeasures

#End Region

        ''' <summary>
        ''' A Boolean that stays False until code assigns it.
        ''' </summary>
        Private mvarDialogOk As Boolean

        'Form reemplaza a Dispose para limpiar la lista de componentes.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The check skips the container when none was created, and when disposing is False, so
            ' managed objects are not touched during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The base Dispose always runs, whichever branch was taken.
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
