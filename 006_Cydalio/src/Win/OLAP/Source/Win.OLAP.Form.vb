' Fills this ribbon form's function combo box with a fixed list of eleven function names,
' rebuilding the list from empty on every call.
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
        ''' <summary>
        ''' The names go into the combo box in the order they are added: the six top and bottom
        ''' variants first, then Head, Tail, Order, Filter and NonEmpty.
        ''' </summary>
        Private Sub PrepareFunctions(Optional ByVal myfunctionname As String = "")
            ' Clearing first means that a second call does not add each of the eleven names again.
            ComboBoxFunction.Items.Clear()
            ' Each entry is an InputOption built from the function name alone.
            ComboBoxFunction.Items.Add(New InputOption("TopCount"))
            ComboBoxFunction.Items.Add(New InputOption("TopPercent"))
            ComboBoxFunction.Items.Add(New InputOption("TopSum"))
            ComboBoxFunction.Items.Add(New InputOption("BottomCount"))
            ComboBoxFunction.Items.Add(New InputOption("BottomPercent"))
            ComboBoxFunction.Items.Add(New InputOption("BottomSum"))
            ComboBoxFunction.Items.Add(New InputOption("Head"))
            ComboBoxFunction.Items.Add(New InputOption("Tail"))
            ComboBoxFunction.Items.Add(New InputOption("Order"))
            ComboBoxFunction.Items.Add(New InputOption("Filter"))
            ComboBoxFunction.Items.Add(New InputOption("NonEmpty"))
        End Sub
#End Region

    End Class
End Namespace
