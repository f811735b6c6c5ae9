' Three icon slots, Domain = 0, Usergroup = 1 and User = 2, numbered by declaration order.
Option Compare Binary
Option Explicit On
Option Strict On

Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository

    Public Enum RepositoryIconList16
        Domain
        Usergroup
        User

    End Enum

End Namespace
