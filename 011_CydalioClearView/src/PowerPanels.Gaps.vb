Imports C1.Win.C1FlexGrid

Partial Public Class PowerPanels

    ''' <summary>
    ''' The current panel's content control when it takes pivot table styles, else Nothing.
    ''' </summary>
    Private ReadOnly Property ActivePivotTableControl As Object
        Get
            If Me.CurrentPanel Is Nothing OrElse Me.CurrentPanel.Controls.Count = 0 Then Return Nothing
            If TypeOf Me.CurrentPanel.Controls(0) Is Cydalio.Win.OLAP.IPivotTableStyle Then Return Me.CurrentPanel.Controls(0)
            Return Nothing
        End Get
    End Property

    Partial Private Class RecentDocumentList
        Partial Public Class RecentDocumentItem
            ''' <summary>
            ''' The item's designer part: it holds no components; the constructor builds the label and pin.
            ''' </summary>
            Private Sub InitializeComponent()
            End Sub
        End Class
    End Class
End Class

''' <summary>
''' The captions of the status bar's selection figures (OnTableCellSelected).
''' </summary>
Friend Module UniversalMessages
    Friend ReadOnly Property msgAverage As String
        Get
            Return "Average"
        End Get
    End Property
    Friend ReadOnly Property msgCount As String
        Get
            Return "Count"
        End Get
    End Property
    Friend ReadOnly Property msgSum As String
        Get
            Return "Sum"
        End Get
    End Property
End Module

''' <summary>
''' The numbered message table the panel header menus read their first captions from. No file
''' holds its texts: each number gives an empty caption, which PreparePanelHeaderMenus then
''' replaces from My.Resources.
''' </summary>
Friend Module Messages
    Friend Function EngMsg(ByVal MyNumber As Integer) As String
        Return String.Empty
    End Function
End Module
