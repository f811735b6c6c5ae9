' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class DialogCalculatedMemberSimple

' Moved out of DialogCalculatedMemberSimple.2.vb: Connector, which nothing in the program reads or sets (008's callers use other names), written for another designer of the dialog (InputOption11 as the operator icon, FormatBox1, LabelExtraObjects/GroupHeaderExtraObjects)
' and another member picker (DialogSelectFilterMembers.IsM1/M1/GetMdx/MaxDepth, OlapConnection, MdxParser)
' and another connector list (Avergage, Percentage).

    Public Property Connector() As ConnectorEnum
        Get
            Return mvarConnector
        End Get
        Set(ByVal Value As ConnectorEnum)
            mvarConnector = Value
            ' Each connector selects the image at its own position in the operator icon list, so
            ' that list's order must follow these cases. A value without a case keeps the previous
            ' icon.
            Select Case mvarConnector
                Case ConnectorEnum.Sum : Me.InputOption11.ImageIndex = 0
                Case ConnectorEnum.Avergage : Me.InputOption11.ImageIndex = 1
                Case ConnectorEnum.Product : Me.InputOption11.ImageIndex = 2
                Case ConnectorEnum.Difference : Me.InputOption11.ImageIndex = 3
                Case ConnectorEnum.Percentage : Me.InputOption11.ImageIndex = 4
                Case ConnectorEnum.Ratio : Me.InputOption11.ImageIndex = 5
            End Select
        End Set
    End Property
End Class
End Namespace
