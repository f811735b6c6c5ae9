''' <summary>
''' A ribbon button that carries the value its click handler acts on (the new dashboard menus'
''' layouts, PowerPanels.InitialiseNewDashboardButtons).
''' </summary>
Public Class CVRibbonButton
    Inherits C1.Win.C1Ribbon.RibbonButton

    Public Sub New()
    End Sub

    Public Sub New(ByVal MyText As String)
        MyBase.New(MyText)
    End Sub

    Public Property CommandParameter As Object
End Class
