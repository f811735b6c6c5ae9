' This partial form class covers graph settings for pivot graphs. A click-style handler clears the
' legend text of the current pivot graph. A type-to-setting lookup picks a named entry from a
' settings collection. That collection is built lazily from six embedded XML resources and cached
' in mvarPivotGraphSettings. Every lookup goes through the collection property, so the first
' lookup triggers all resource parsing and later lookups reuse the cached field.
Imports System.Xml
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Does nothing when the sender is Nothing or no pivot graph is active; otherwise it blanks the
    ''' legend text and leaves every other graph setting unchanged.
    ''' </summary>
    Private Sub OnRBGraphReset(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        ' Reads the form's PivotGraph once into a local, so the Nothing check and the legend
        ' assignment act on the same instance.
        Dim MyActivePivot As PivotGraph = Me.PivotGraph
        If MyActivePivot Is Nothing Then Exit Sub
        MyActivePivot.Legend.Text = ""

    End Sub


    ''' <summary>
    ''' Maps a graph type to a string key for the settings collection. The rank-trend line, column
    ''' and bar types share one key, and the percentage and stacked column types share another.
    ''' Pareto has its own key, and any other type falls back to a key chosen from the ribbon visual
    ''' style. Example: a type outside these cases with VisualStyle Office2007Blue returns the
    ''' "Blue2010" entry.
    ''' </summary>
    Public ReadOnly Property PivotGraphSetting(ByVal MyType As CurrentMemberGraphType) As Cydalio.Common.Graph.PivotGraphSetting Implements IPowerPanel.PivotGraphSetting

        Get
            Select Case MyType
                Case CurrentMemberGraphType.RankTrend, CurrentMemberGraphType.RankTrendColumn, CurrentMemberGraphType.RankTrendBar
                    ' Each Return reads the PivotGraphSettings property, so the first call to this
                    ' lookup is what parses the resources.
                    Return Me.PivotGraphSettings("ActualandTrendRank")
                Case CurrentMemberGraphType.ColumnPercentage, CurrentMemberGraphType.ColumnStack, CurrentMemberGraphType.ColumnStacked100
                    Return Me.PivotGraphSettings("ActualandTrendValues")
                Case CurrentMemberGraphType.Pareto
                    Return Me.PivotGraphSettings("PivotGraphPareto")
                Case Else
                    ' The 2007 and 2010 variants of one colour share a single setting, and
                    ' Windows7 is grouped with silver; any other style takes the "DEFAULT" key.
                    Select Case Me.VisualStyle
                        Case C1.Win.C1Ribbon.VisualStyle.Office2007Black, C1.Win.C1Ribbon.VisualStyle.Office2010Black
                            Return Me.PivotGraphSettings("Black2010")
                        Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue, C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                            Return Me.PivotGraphSettings("Blue2010")
                        Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver, C1.Win.C1Ribbon.VisualStyle.Office2010Silver, C1.Win.C1Ribbon.VisualStyle.Windows7
                            Return Me.PivotGraphSettings("Silver2010")
                        Case Else
                            Return Me.PivotGraphSettings("DEFAULT")
                    End Select
            End Select

        End Get
    End Property

    ''' <summary>This property is used as A Graph Preference</summary>
    Public ReadOnly Property PivotGraphSettings() As PivotGraphSettings Implements IPowerPanel.PivotGraphSettings
        Get
            ' Once the field is set, the cached collection is returned and no resource is read
            ' again.
            If mvarPivotGraphSettings Is Nothing = False Then
                Return mvarPivotGraphSettings
            End If
            ' The six resources are parsed in a fixed order: Black, Blue, Silver, Pareto,
            ' ActualandTrendValues, ActualandTrendRank. Each block repeats the same steps with its
            ' own local variables.
            Try
                ' A missing or empty resource string skips that block without creating an
                ' XmlDocument.
                Dim MyXml As String = My.Resources.PivotGraphSettingBlack2010
                If String.IsNullOrEmpty(MyXml) = False Then
                    Dim HelpfulNode As New XmlDocument
                    ' With no resolver, LoadXml does not fetch external DTDs or entities
                    ' referenced by the resource text.
                    HelpfulNode.XmlResolver = Nothing
                    HelpfulNode.LoadXml(MyXml)
                    ' The XPath is the type's full name, so a setting is found only when the
                    ' resource's top-level element is named with the fully qualified type name;
                    ' otherwise SelectSingleNode returns Nothing and the block adds nothing.
                    Dim SubMyNode As XmlNode = HelpfulNode.SelectSingleNode(GetType(PivotGraphSetting).ToString)
                    If SubMyNode IsNot Nothing Then
                        Dim MyPivotGraphSetting As New PivotGraphSetting(SubMyNode)
                        ' A parsed setting with no ItemName is dropped.
                        If String.IsNullOrEmpty(MyPivotGraphSetting.ItemName) = False Then
                            ' The collection is created only when the first valid setting arrives.
                            ' If no resource yields one, the field stays Nothing, the property
                            ' returns Nothing, and the next call parses everything again.
                            If mvarPivotGraphSettings Is Nothing Then
                                mvarPivotGraphSettings = New PivotGraphSettings
                            End If
                            mvarPivotGraphSettings.Add(MyPivotGraphSetting)
                        End If
                    End If
                End If

                ' Same steps for the blue style resource.
                MyXml = My.Resources.PivotGraphSettingBlue2010
                If String.IsNullOrEmpty(MyXml) = False Then
                    Dim HelpfulNode2 As New XmlDocument
                    HelpfulNode2.XmlResolver = Nothing
                    HelpfulNode2.LoadXml(MyXml)
                    Dim SubMyNode2 As XmlNode = HelpfulNode2.SelectSingleNode(GetType(PivotGraphSetting).ToString)
                    If SubMyNode2 IsNot Nothing Then
                        Dim MyPivotGraphSetting2 As New PivotGraphSetting(SubMyNode2)
                        If String.IsNullOrEmpty(MyPivotGraphSetting2.ItemName) = False Then
                            If mvarPivotGraphSettings Is Nothing Then
                                mvarPivotGraphSettings = New PivotGraphSettings
                            End If
                            mvarPivotGraphSettings.Add(MyPivotGraphSetting2)
                        End If
                    End If
                End If

                ' Same steps for the silver style resource, which Windows7 also uses through the
                ' style lookup.
                MyXml = My.Resources.PivotGraphSettingSilver2010
                If String.IsNullOrEmpty(MyXml) = False Then
                    Dim HelpfulNode3 As New XmlDocument
                    HelpfulNode3.XmlResolver = Nothing
                    HelpfulNode3.LoadXml(MyXml)
                    Dim SubMyNode3 As XmlNode = HelpfulNode3.SelectSingleNode(GetType(PivotGraphSetting).ToString)
                    If SubMyNode3 IsNot Nothing Then
                        Dim MyPivotGraphSetting3 As New PivotGraphSetting(SubMyNode3)
                        If String.IsNullOrEmpty(MyPivotGraphSetting3.ItemName) = False Then
                            If mvarPivotGraphSettings Is Nothing Then
                                mvarPivotGraphSettings = New PivotGraphSettings
                            End If
                            mvarPivotGraphSettings.Add(MyPivotGraphSetting3)
                        End If
                    End If
                End If

                ' Same steps for the Pareto resource.
                MyXml = My.Resources.PivotGraphSettingPareto
                If String.IsNullOrEmpty(MyXml) = False Then
                    Dim HelpfulNode4 As New XmlDocument
                    HelpfulNode4.XmlResolver = Nothing
                    HelpfulNode4.LoadXml(MyXml)
                    Dim SubMyNode4 As XmlNode = HelpfulNode4.SelectSingleNode(GetType(PivotGraphSetting).ToString)
                    If SubMyNode4 IsNot Nothing Then
                        Dim MyPivotGraphSetting4 As New PivotGraphSetting(SubMyNode4)
                        If String.IsNullOrEmpty(MyPivotGraphSetting4.ItemName) = False Then
                            If mvarPivotGraphSettings Is Nothing Then
                                mvarPivotGraphSettings = New PivotGraphSettings
                            End If
                            mvarPivotGraphSettings.Add(MyPivotGraphSetting4)
                        End If
                    End If
                End If

                ' Same steps for the resource behind the percentage and stacked column types.
                MyXml = My.Resources.PivotGraphSettingActualandTrendValues
                If String.IsNullOrEmpty(MyXml) = False Then
                    Dim HelpfulNode5 As New XmlDocument
                    HelpfulNode5.XmlResolver = Nothing
                    HelpfulNode5.LoadXml(MyXml)
                    Dim SubMyNode5 As XmlNode = HelpfulNode5.SelectSingleNode(GetType(PivotGraphSetting).ToString)
                    If SubMyNode5 IsNot Nothing Then
                        Dim MyPivotGraphSetting5 As New PivotGraphSetting(SubMyNode5)
                        If String.IsNullOrEmpty(MyPivotGraphSetting5.ItemName) = False Then
                            If mvarPivotGraphSettings Is Nothing Then
                                mvarPivotGraphSettings = New PivotGraphSettings
                            End If
                            mvarPivotGraphSettings.Add(MyPivotGraphSetting5)
                        End If
                    End If
                End If

                ' Same steps for the resource behind the rank-trend types.
                MyXml = My.Resources.PivotGraphSettingActualandTrendRank
                If String.IsNullOrEmpty(MyXml) = False Then
                    Dim HelpfulNode6 As New XmlDocument
                    HelpfulNode6.XmlResolver = Nothing
                    HelpfulNode6.LoadXml(MyXml)
                    Dim SubMyNode6 As XmlNode = HelpfulNode6.SelectSingleNode(GetType(PivotGraphSetting).ToString)
                    If SubMyNode6 IsNot Nothing Then
                        Dim MyPivotGraphSetting6 As New PivotGraphSetting(SubMyNode6)
                        If String.IsNullOrEmpty(MyPivotGraphSetting6.ItemName) = False Then
                            If mvarPivotGraphSettings Is Nothing Then
                                mvarPivotGraphSettings = New PivotGraphSettings
                            End If
                            mvarPivotGraphSettings.Add(MyPivotGraphSetting6)
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
            ' An exception in any block stops parsing at that resource and is swallowed. Settings
            ' added before it are kept and returned, and because the field is then non-null, later
            ' calls return that partial collection without retrying.
            Return mvarPivotGraphSettings

        End Get
    End Property


#End Region


End Class
