Namespace Win.OLAP.Source

    Partial Public Class DialogParameter
        Inherits Global.C1.Win.C1Ribbon.C1RibbonForm

        '--- 2016.01.28

        '--- 2013.09.26
        '--- 2016.01.28
    End Class

End Namespace
