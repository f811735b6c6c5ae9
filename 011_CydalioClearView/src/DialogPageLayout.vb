' Declares a public class with no members of its own.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel

Public Class DialogPageLayout

End Class
