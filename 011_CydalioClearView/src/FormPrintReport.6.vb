' Declares a print-procedure delegate on the report form, and a ribbon button that holds an
' arbitrary value for its click handler and swallows errors raised when the pointer leaves it.
#Region "Imports Statements"


Imports C1.C1Preview
Imports C1.Win.C1Preview

Imports Cydalio.Common.Constants
Imports Cydalio.Win.Connection.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Imports PowerPanels.Repositories
Imports System.Drawing.Printing

#End Region

Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Public Delegate Declarations"

    ''' <summary>
    ''' Any Sub that takes a single CVPrintDocument can be passed wherever this delegate type is
    ''' expected.
    ''' </summary>
    Public Delegate Sub PrintProcedureDelegate(ByVal MyPrintDocument As CVPrintDocument)

#End Region

#Region "Private Form Variables Declarations"

#End Region

End Class

Friend Class CVRibbonButton
    Inherits C1.Win.C1Ribbon.RibbonButton

    ''' <summary>
    ''' The value the click handler acts on (the new dashboard menus' layouts).
    ''' </summary>
    Public Property CommandParameter As Object

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal MyCaption As String)
        MyBase.New()
        Me.Text = MyCaption
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)

        ' Any exception from the base mouse-leave handling is caught and dropped, so none reaches
        ' the caller.
        Try

            MyBase.OnMouseLeave(e)

        Catch ex As Exception

        Finally

        End Try

    End Sub

End Class
