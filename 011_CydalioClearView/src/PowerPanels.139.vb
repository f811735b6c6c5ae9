' Routes clicks from the ribbon's help buttons, picked by which control raised the event, either
' to a web page opened with the system's default handler or to the about dialog. After the about
' dialog closes with a result, the activation label is shown or hidden and its day count is
' refreshed from the stored key activation data.
Imports Cydalio.BIAnalysis.Reporting
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Extensions
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports C1.C1Report
Imports C1.Win.C1Ribbon
Imports Lormetro.Core

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Conditional "

    Private Sub OnHelpMenus(ByVal MySender As Object, ByVal e As System.EventArgs)

        Try
            ' Each case tests the sender by reference, so the first matching button wins and a
            ' sender that matches none of them does nothing.
            Select Case True
                Case MySender Is RBHelpPowerPanelsOnWeb : Process.Start("http://www.product-site.example")
                Case MySender Is RBHelpFAQ : Process.Start("http://www.product-site.example/support/faq")
                Case MySender Is RBHelpSupport : Process.Start("http://www.product-site.example/support")
                Case MySender Is RBHelpVideos : Process.Start("http://www.product-site.example/support/videos")
                Case MySender Is RBHelpPictures : Process.Start("http://www.product-site.example/support/pictures")
                Case MySender Is RBHelpAbout
                    Dim Response As Boolean = False
                    Using About As New FormAboutPowerPanels(Me.ColorSchema)
                        About.Initialise(Me)
                        ' The returned DialogResult is converted to a Boolean, which is True for
                        ' every result except None.
                        Response = About.ShowDialog()
                    End Using
                    If Response Then
                        ' Visibility is set on every confirmed close, so the label follows the
                        ' current licence either way: it shows while the product is not activated.
                        If Not IsActivated() Then
                            Me.RLActivation.Visible = True
                            Dim MyKeyData As KeyActivationData
                            MyKeyData = CType(KeyActivationData.GetKeyActivation, KeyActivationData)
                            ' Without activation data the label stays visible but keeps its
                            ' previous text.
                            If Not MyKeyData Is Nothing Then
                                ' Counts whole days from the registration date to today, so
                                ' registering on the 1st and checking on the 11th gives 10.
                                Dim MyLeft As Integer = (Now.Date.Subtract(MyKeyData.RegistrationDate)).Days
                                Me.RLActivation.Text = MyLeft.ToString & " days left"
                            End If
                        Else
                            Me.RLActivation.Visible = False
                        End If
                    End If
            End Select
        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
