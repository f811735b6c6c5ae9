' Releases the form's designer component container on disposal and declares private fields holding
' references typed PivotData, ParserBuilder, DataSource, PivotStyles, SolutionFile, IPowerPanel
' and a Regex, alongside Boolean, String and Integer values.
Imports Cydalio.Common
Imports Cydalio.Win.Connection.CSharp
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.ReportingServices.Ribbon
Imports System.Text.RegularExpressions
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Common.ISuperToolTip, Common.ILicense, Common.IColorSchema, Common.IImageList, IStatusBar

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True, that is on an explicit Dispose
        ' call rather than from finalization.
        If disposing Then
            ' The guard avoids a NullReferenceException when the container was never assigned.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whatever the value of disposing, so the form's own resources are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Until assigned, these fields hold their type defaults: False for Booleans, Nothing for
    ''' references and Strings, and 0 for Integers.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarPivotData As PivotData
    Private mvarParserBuilder As ParserBuilder
    Private mvarIsNew As Boolean
    Private mvarIsSave As Boolean
    Private mvarFirstPass As Boolean
    Private mvarDataSource As DataSource
    Private mvarPivotStyles As PivotStyles
    Private mvarSolutionFile As SolutionFile
    Private mvarPivotFunctionSource As PivotFunctionSource
    Private mvarCaller As IPowerPanel

    Private mvarDragItem As String
    Private mvarFindNextRegex As System.Text.RegularExpressions.Regex
    Private mvarFindNextStartPos As Integer
    Private mvarFindString As String
    Private mvarReplaceString As String
    Private marLastPos As Integer

End Class
