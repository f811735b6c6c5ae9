' Left out (README): the Execute menu handler of another MDX editor design (CReader, PivotData.ExecuteMDX) that nothing wires.
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Runs the current query text. An empty query or a missing PivotData does nothing and
    ''' shows no message.
    ''' </summary>
    Private Sub MenuExecute_Click(sender As Object, e As EventArgs)
        Dim checkDataOk As Boolean
        Dim connectionObtained As Boolean

        checkDataOk = Not String.IsNullOrEmpty(CReader.MDXSelection.Text)
        If Not checkDataOk Then
            Return
        End If
        connectionObtained = Not PivotData Is Nothing
        If connectionObtained Then
            PivotData.ExecuteMDX(CReader.MDXSelection, True)
        End If
    End Sub

End Class
