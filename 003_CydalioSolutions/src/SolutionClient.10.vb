Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap


Partial Public Class SolutionClient
    Implements IToolTip
    Implements IColorSchema


#Region " Member Variables "

#End Region


#Region " IToolTip Properties "
    Public ReadOnly Property LongTooltip() As String Implements IToolTip.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements IToolTip.ShortTooltip
        Get
            Return String.Empty
        End Get
    End Property
#End Region

    Public Sub SetToolTip() Implements IToolTip.SetToolTip
    End Sub
#Region " Properties "
    ''' <summary>
    ''' Returns False for an empty name, a null or empty style list, a missing pivot-styles node, or
    ''' any exception, which is swallowed. On True the entry is both saved to the config file and
    ''' refreshed.
    ''' </summary>
    Public Function RegisterPivotStyle(ByVal MyName As String, ByVal MyPivotStyles As Olap.Data.PivotStyles, Optional ByVal MyDesc As String = "") As Boolean
        Try
            If String.IsNullOrEmpty(MyName) Then Return False
            If MyPivotStyles Is Nothing Then Return False
            If MyPivotStyles.Count <= 0 Then Return False

            If mvarSolutionPivotStylesNode Is Nothing Then Return False

            ' Element names come from the .NET type names, so renaming or moving
            ' SolutionPivotStyle, PivotStyles or PivotStyle changes the XML element names this
            ' writes.
            Dim myNodeChild As XmlElement = mvarDocument.CreateElement(GetType(SolutionPivotStyle).Name)
            Dim myNameNode As XmlElement = mvarDocument.CreateElement("Name")
            Dim myDescNode As XmlElement = mvarDocument.CreateElement("Description")
            Dim myPivotStylesNode As XmlElement = mvarDocument.CreateElement(GetType(Olap.Data.PivotStyles).Name)

            myNameNode.AppendChild(mvarDocument.CreateTextNode(MyName))

            myDescNode.AppendChild(mvarDocument.CreateTextNode(MyDesc))

            Dim PivotStyle As Olap.Data.PivotStyle
            For Each PivotStyle In MyPivotStyles
                ' Each style gets its element, with its Name and Value as SolutionPivotStyle reads
                ' them, so the stored element count and order match the input list.
                Dim myPivotStyle As XmlElement = mvarDocument.CreateElement(GetType(Olap.Data.PivotStyle).Name)
                If myPivotStyle IsNot Nothing Then
                    myPivotStyle.AppendChild(mvarDocument.CreateElement("Name")).InnerText = PivotStyle.Name
                    myPivotStyle.AppendChild(mvarDocument.CreateElement("Value")).InnerText = CStr(PivotStyle.Value)
                    myPivotStylesNode.AppendChild(myPivotStyle)
                End If
            Next

            myNodeChild.AppendChild(myNameNode)
            myNodeChild.AppendChild(myDescNode)
            myNodeChild.AppendChild(myPivotStylesNode)

            ' No check for an existing entry with the same name, so registering a name twice adds
            ' a second entry.
            mvarSolutionPivotStylesNode.AppendChild(myNodeChild)

            ' The node is appended before the save, so if saving throws, the in-memory document
            ' keeps the entry while the method returns False.
            mvarDocument.Save(mvarConfigFile)
            ' The styles are read again only after the file has been written.
            Me.SolutionPivotStyles.Clear()

            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

#End Region

End Class
