' Designer part of a ribbon form that implements IColorSchema; it releases its component container
' on disposal and holds private fields for an OLAP hierarchy, level, member, member collection,
' filter option, owner object and three flags.
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogSearchMembersComplex
    Inherits C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when Dispose is called explicitly, not on a finalizer
        ' pass where disposing is False.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form's dispose runs in both cases, after the container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private mvarDialogOk As Boolean
    Private mvarMembers As Cydalio.Connectors.Olap.Members
    Private mvarFilterOption As Cydalio.Connectors.Olap.FilterOptionEnum
    Private mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
    Private mvarLevel As Cydalio.Connectors.Olap.Level
    Private mvarMember As Cydalio.Connectors.Olap.Member
    Private mvarOwner As Object
    Private mvarIsFind As Boolean
    Private mvarFirstPass As Boolean
End Class
End Namespace
