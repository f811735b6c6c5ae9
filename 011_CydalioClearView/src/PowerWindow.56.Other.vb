' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.56.vb.

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

    ''' <summary>
    ''' This maps an IconList16 value to an icon built from a manifest resource stream of the
    ''' executing assembly. Each call opens the stream and creates a new Icon. Values without a case
    ''' return Nothing.
    ''' </summary>
    Friend Function GetIcon(ByVal MyIndex As IconList16) As Icon
        Dim MyReader As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim MyStream As System.IO.Stream
        Dim MyIcon As Icon

        Select Case MyIndex
            Case IconList16.Solutions
                MyStream = MyReader.GetManifestResourceStream("Solutions.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            ' Resource names are matched exactly as written, so renaming an embedded file means
            ' changing its string here too.
            Case IconList16.Cube : MyStream = MyReader.GetManifestResourceStream("Olap.Cube.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            Case IconList16.Filter : MyStream = MyReader.GetManifestResourceStream("Olap.Filter.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            Case IconList16.Hierarchy : MyStream = MyReader.GetManifestResourceStream("Olap.HeirarchyRegular.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            Case IconList16.Segments : MyStream = MyReader.GetManifestResourceStream("Segmentation.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            Case IconList16.Comment : MyStream = MyReader.GetManifestResourceStream("PowerPanels.Comment.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            Case IconList16.GraphDisplay : MyStream = MyReader.GetManifestResourceStream("Graphs.GraphDisplay.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            Case IconList16.Sheets : MyStream = MyReader.GetManifestResourceStream("Report.Servers.ico")
                MyIcon = New Icon(MyStream)
                Return MyIcon
            ' Any other value yields Nothing, so callers must handle a missing icon.
            Case Else
                Return Nothing
        End Select
    End Function

End Class
