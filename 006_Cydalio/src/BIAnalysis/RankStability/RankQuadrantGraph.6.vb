' Saves the graph's caption, unique name, panel ID and ten quadrant colors as an XML-style string,
' and restores the colors from a semicolon-separated list. BuildString writes each color as
' "Name:ARGB;". ParseString matches entries that begin with a color name, so it is given the
' contents of the QuadrantColors section, not the whole markup. The class also builds its
' pivot-graph query object, removes itself from its owning rank trend table, and meets the query
' interface with members that mostly do nothing.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Olap.Rank.Data
Imports Cydalio.Win.Editors
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports System.Text

Namespace BIAnalysis.RankStability
Partial Public Class RankQuadrantGraph
    Inherits Cydalio.BIAnalysis.RankStability.RankAnalysisScrollableControl
    Implements Common.IImageList
    Implements Common.ISuperToolTip
    Implements Common.IColorSchema
    Implements Solutions.IQuery
    Implements Common.ILicense
    Implements IRemoveFromOwner
    Implements IPivotGraph

    ''' <summary>
    ''' Each call replaces any earlier query object. Caption and UniqueName are copied as they are
    ''' at this moment, so later changes to them are not reflected until this runs again.
    ''' </summary>
    Public Sub PreparePivotGraphQuery(ByVal MyPanelID As String) Implements IPivotGraph.PreparePivotGraphQuery
        mvarRankQuadrantGraphQuery = New RankQuadrantGraphQuery

        With mvarRankQuadrantGraphQuery
            .PanelID = MyPanelID
            .Caption = Caption
            .UniqueName = UniqueName
        End With
    End Sub


    Public Function BuildString() As String
        Dim sVal As String

        Dim mySB As StringBuilder
        mySB = New StringBuilder(String.Empty)

        With mySB
            .Append("<RankQuadrantGraph>")
            ' A Nothing caption is written as empty. Any "]]>" in the caption is split across two
            ' CDATA sections so the section does not end early. For example, "a]]>b" becomes
            ' "a]]]]><![CDATA[>b", which an XML reader joins back into "a]]>b".
            .Append("<Caption><![CDATA[XXX]]></Caption>".Replace("XXX", If(Me.Caption, String.Empty).Replace("]]>", "]]]]><![CDATA[>")))
            .Append("<UniqueName><![CDATA[XXX]]></UniqueName>".Replace("XXX", Me.UniqueName))
            ' PanelID is the graph's own panel ID here, not the panel ID passed to
            ' PreparePivotGraphQuery.
            .Append("<PanelID><![CDATA[XXX]]></PanelID>".Replace("XXX", Me.PanelID))

            ' Each color is written as its signed ARGB integer. For example, opaque red
            ' (&HFFFF0000) gives "CurrentColor:-65536;". Because every entry ends in ";", the list
            ' has a trailing semicolon, which ParseString's split turns into an empty last element
            ' that it skips.
            sVal = ""
            sVal += String.Format("{0}:{1};", "CurrentColor", Me.CurrentColor.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "CurrentColor2", Me.CurrentColor2.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "LowHighColor", Me.LowHighColor.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "LowHighColor2", Me.LowHighColor2.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "HighHighColor", Me.HighHighColor.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "HighHighColor2", Me.HighHighColor2.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "LowLowColor", Me.LowLowColor.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "LowLowColor2", Me.LowLowColor2.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "HighLowColor", Me.HighLowColor.ToArgb.ToString)
            sVal += String.Format("{0}:{1};", "HighLowColor2", Me.HighLowColor2.ToArgb.ToString)
            .Append("<QuadrantColors><![CDATA[XXX]]></QuadrantColors>".Replace("XXX", sVal))

            .Append("</RankQuadrantGraph>")
        End With

        Return mySB.ToString
    End Function

    ''' <summary>
    ''' Only the ten color fields are restored. Caption, unique name and panel ID are not read here.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String)

        Try

            If String.IsNullOrEmpty(MyString) Then Exit Sub
            ' Splitting on ";" removes every semicolon, so the later Replace(";", "") calls in
            ' each case find nothing to strip.
            Dim sSplit() = MyString.Split(";"c)
            If sSplit Is Nothing Then Exit Sub
            If sSplit.Length <= 0 Then Exit Sub
            Dim I As Int32
            For I = 0 To sSplit.Length - 1
                If String.IsNullOrEmpty(sSplit(I)) Then Continue For

                ' Select Case True runs only the first case whose test holds. Keeping the colon in
                ' each prefix stops "CurrentColor2:-1" from matching "CurrentColor:", because the
                ' character after "CurrentColor" is "2", not ":".
                Select Case True
                    Case sSplit(I).StartsWith("CurrentColor:")
                        sSplit(I) = sSplit(I).Replace("CurrentColor:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            ' CInt turns "-65536" back into the integer, and Color.FromArgb(Int32)
                            ' restores alpha as well as RGB. The backing field is assigned
                            ' directly rather than through the property.
                            mvarCurrentColor = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("CurrentColor2:")
                        sSplit(I) = sSplit(I).Replace("CurrentColor2:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarCurrentColor2 = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("LowHighColor:")
                        sSplit(I) = sSplit(I).Replace("LowHighColor:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarLowHighColor = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("LowHighColor2:")
                        sSplit(I) = sSplit(I).Replace("LowHighColor2:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarLowHighColor2 = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("HighHighColor:")
                        sSplit(I) = sSplit(I).Replace("HighHighColor:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarHighHighColor = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("HighHighColor2:")
                        sSplit(I) = sSplit(I).Replace("HighHighColor2:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarHighHighColor2 = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("LowLowColor:")
                        sSplit(I) = sSplit(I).Replace("LowLowColor:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarLowLowColor = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("LowLowColor2:")
                        sSplit(I) = sSplit(I).Replace("LowLowColor2:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarLowLowColor2 = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("HighLowColor:")
                        sSplit(I) = sSplit(I).Replace("HighLowColor:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarHighLowColor = Color.FromArgb(CInt(sSplit(I)))
                        End If

                    Case sSplit(I).StartsWith("HighLowColor2:")
                        sSplit(I) = sSplit(I).Replace("HighLowColor2:", "")
                        sSplit(I) = sSplit(I).Replace(";", "")
                        If Not String.IsNullOrEmpty(sSplit(I)) Then
                            mvarHighLowColor2 = Color.FromArgb(CInt(sSplit(I)))
                        End If
                End Select
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when there is no owning table or when its graph list is empty. Otherwise it
    ''' asks the table's RankQuadrantGraphs collection to drop this instance.
    ''' </summary>
    Public Overridable Sub Remove() Implements IRemoveFromOwner.Remove
        If Me.RankTrendTable Is Nothing Then Exit Sub
        If Me.RankTrendTable.RankQuadrantGraphs.Count <= 0 Then Exit Sub
        Me.RankTrendTable.RankQuadrantGraphs.Remove(Me)

    End Sub

    ''' <summary>
    ''' Cancelling has no effect on this graph.
    ''' </summary>
    Public Sub CancelQuery() Implements Cydalio.Solutions.IQuery.CancelQuery

    End Sub

    ''' <summary>
    ''' An auto-implemented property, so it starts as False until someone sets it.
    ''' </summary>
    Public Property CanFireEvents() As Boolean Implements Cydalio.Solutions.IQuery.CanFireEvents

    Public Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource) Implements Cydalio.Solutions.IQuery.ChangeDataSource

    End Sub

    ''' <summary>
    ''' With no body, this returns the Boolean default, False, and leaves the parameter unchanged.
    ''' </summary>
    Public Function ChangeValue(ByRef MyPivotParameter As Cydalio.Solutions.PivotParameter) As Boolean Implements Cydalio.Solutions.IQuery.ChangeValue

    End Function

    ''' <summary>
    ''' This graph has no command text of its own, so the query interface always gets an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property CommandText() As String Implements Cydalio.Solutions.IQuery.CommandText
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Running the parameters has no effect on this graph.
    ''' </summary>
    Public Sub ExecuteParameters() Implements Cydalio.Solutions.IQuery.ExecuteParameters

    End Sub

End Class

End Namespace
