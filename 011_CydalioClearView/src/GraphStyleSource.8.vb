' Nests in the user control an InputOption subclass that holds two fields typed as Object.
Imports C1.Win.C1InputPanel

Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

    Partial Private Class ComboItemStyle
        Inherits InputOption

        Private mvarstyle As Object
        Private mvarDisplayName As Object

    End Class

End Class
