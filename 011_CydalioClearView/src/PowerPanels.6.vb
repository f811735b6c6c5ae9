Option Strict On
Option Explicit On 
Option Infer Off

Imports C1.Win.C1Command

Imports PowerPanels.Repositories
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports System.Net.Mail
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports System.Security.Principal
Imports C1.Win.C1Input

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
