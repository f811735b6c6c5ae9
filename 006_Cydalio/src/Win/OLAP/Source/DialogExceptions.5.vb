Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports C1.Win.C1Command
Imports C1.Win.C1Input

Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Data


Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema


    ' Class member variables

    ' Class methods


    ' Class properties


    ' Metodos de control de eventos


    Private Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' Close the dialog and return "Cancel" return value

        mvarDialogOk = False

        Me.Close()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ' Metodos






End Class
End Namespace
