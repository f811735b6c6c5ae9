Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Structs
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Enums
Imports OlapConstants = Cydalio.OlapServer.Constants.OleDbConstants
Imports Cydalio.OlapServer.QueryEngine
Imports Cydalio.OlapServer.Dso
Imports Cydalio.OlapServer.Query

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions
        Inherits C1RibbonForm
        Implements IColorSchema

#Region " Prepare Functions "
        Private Sub PrepareFunctions(Optional ByVal myfunctionname As String = "")
            ' Clearing first keeps repeated calls from listing each function twice.
            iplFunction.Options.Clear()
            ' The options appear in the order they are added, so top functions come first, then
            ' bottom, then head, tail, order, filter and non-empty.
            iplFunction.Options.Add(New InputOption("TopCount"))
            iplFunction.Options.Add(New InputOption("TopPercent"))
            iplFunction.Options.Add(New InputOption("TopSum"))
            iplFunction.Options.Add(New InputOption("BottomCount"))
            iplFunction.Options.Add(New InputOption("BottomPercent"))
            iplFunction.Options.Add(New InputOption("BottomSum"))
            iplFunction.Options.Add(New InputOption("Head"))
            iplFunction.Options.Add(New InputOption("Tail"))
            iplFunction.Options.Add(New InputOption("Order"))
            iplFunction.Options.Add(New InputOption("Filter"))
            iplFunction.Options.Add(New InputOption("NonEmpty"))
        End Sub
#End Region

    End Class
End Namespace
