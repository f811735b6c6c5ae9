' Declares the ribbon buttons and separators of a C1 ribbon form, plus private state: a
' print-procedure delegate, an update counter and an IPowerPanel caller.
Imports C1.Win.C1Ribbon
Imports System.Drawing.Printing
Imports C1.Win.C1Preview
Imports C1.C1Report
Imports Cydalio.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class wire these items' events;
    ''' reassigning a field moves those handlers to the new item.
    ''' </summary>
    Friend WithEvents RBOpen2 As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBSave2 As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBReflow2 As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents rbtnPageSetup2 As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBPrint2 As C1.Win.C1Ribbon.RibbonButton

    ''' <summary>
    ''' Holds a PrintProcedureDelegate; it stays Nothing until assigned.
    ''' </summary>
    Private mvarPrintProcedure As PrintProcedureDelegate
    Private mvarUpdateCounter As Integer
    Private mvarCaller As IPowerPanel

End Class
