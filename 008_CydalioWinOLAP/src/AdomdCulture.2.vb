' Resets the culture through the base class, creates one when the base leaves none, and points the
' PowerPanels resource lookups at it.
Imports Cydalio.Common.Constants

Partial Public Class AdomdCulture
    Inherits ResetCulture

    Public Sub New(ByVal MyLanguage As LanguageEnum)
        MyBase.New(MyLanguage)
    End Sub

    Public Overrides Sub ResetLanguage()
        MyBase.ResetLanguage()
        If mvarCulture Is Nothing Then
            mvarCulture = System.Globalization.CultureInfo.CurrentCulture
            mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("")
        End If
        ' Runs on every reset, so PowerPanels strings always follow the culture chosen here.
        My.Resources.PowerPanels.Culture = mvarCulture
    End Sub


    Public Shared Function CreateInstance(ByVal MyLanguage As LanguageEnum) As ResetCulture
        Dim rVal As New AdomdCulture(MyLanguage)
        Return rVal
    End Function
End Class
