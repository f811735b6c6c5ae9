' Holds the designer side of a partial UserControl: it frees the designer's component container
' when the control is disposed, and keeps private state for the class: a query, a parameter
' substitution list and query, a first-pass flag, two public events, and the index constants used
' to address the grid columns.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class ParameterValueSource
        Inherits System.Windows.Forms.UserControl

        'UserControl overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The Finally block makes the base Dispose run even if freeing the components throws.
            Try
                ' Components are released only on an explicit dispose, never when a finalizer
                ' calls this with disposing False.
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        Private mvarFirstPass As Boolean        ' *** True first time ONLY
        Private mvarQuery As IQuery

        Private mvarList As PivotParameterSubstitutionList              ' *** this is original passed to us
        Private mvarParamQuery As PivotParameterSubstitutionQuery

        ' *** Events
        Public Event ButtonStatusChanged As ButtonStatusChangedEventHandler
        Public Event OnNewDataSource As OnNewDataSourceEventHandler

        ' *** constatns for displayed C1FlexGrid
        Private Const FIELD_NUMBER As Integer = 0
        ''' <summary>
        ''' The indexes 0, 1 and 2 must stay distinct so that each constant addresses its own grid
        ''' column.
        ''' </summary>
        Private Const FIELD_DISPLAY As Integer = 1
        Private Const FIELD_KEY As Integer = 2

    End Class
End Namespace
