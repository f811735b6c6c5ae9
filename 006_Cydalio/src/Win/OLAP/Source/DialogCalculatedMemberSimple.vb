' Holds the private fields of DialogCalculatedMemberSimple, a C1 ribbon form that implements
' IColorSchema, and releases its designer component container when the form is disposed.
Imports Cydalio.Common
Imports Cydalio.OlapParser
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Console
Imports Cydalio.Win.Controls.ImageListSource
Imports Cydalio.Win.Controls.Source.FormAttributeValueDefaults
Imports Cydalio.Win.Controls.Source
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogCalculatedMemberSimple
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private mvarDialogOk As Boolean
    Private mvarHierarchy As Hierarchy
    Private ImageList16 As ImageList
    Private mvarMdxCommand As String
    Private mvarWithMemberExpression As String
    Private mvarM1 As ParserObjects
    Private mvarM2 As ParserObjects
    Private mvarMdx1 As String
    Private mvarMdx2 As String
    Private mvarConnector As ConnectorEnum
    Private mvarExtraObjects As Boolean
    Private mvarCaller As Object
    Private mvarCalculatedMember As CalculatedMember

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call (disposing True), since
        ' during finalization other managed objects may already be collected; a Nothing container
        ' is skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case, so the form's own resources are released even when
        ' there is no component container.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
