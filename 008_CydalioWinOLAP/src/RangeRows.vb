''' <summary>
''' Holds an ordered list of RangeRow items that can be looked up by UniqueName, and renders them as
''' tooltip markup. Add appends a row, and it can first check for an existing row with the same
''' UniqueName so that a duplicate is not stored twice. The string indexer finds rows by a linear
''' scan, while the inherited integer indexer still gives positional access. GetToolTip uses the
''' first row to lay out the column headers, then writes one table row per item.
''' </summary>
Public Class RangeRows
    Inherits List(Of RangeRow)

    Public Property LastSortedCol As Integer = -1

    ''' <summary>
    ''' When MyCheckUniqueName is True and a row with the same UniqueName already exists, the
    ''' argument is discarded and the stored row is returned instead. Otherwise Insert at Count
    ''' appends the row, and the element just stored is returned.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As RangeRow, ByVal MyCheckUniqueName As Boolean) As RangeRow
        If MyCheckUniqueName Then
            If Not Me.CheckingExistingItem(MyCategory) Then
                Insert(Count, MyCategory)
                Return Me(Count - 1)
            Else
                ' This string indexer returns the first row whose UniqueName matches.
                Return Me(MyCategory.UniqueName)
            End If
        Else
            Insert(Count, MyCategory)
            Return Me(Count - 1)
        End If
    End Function

    Private Function CheckingExistingItem(ByVal Mykey As String) As Boolean
        If Count <= 0 Then
            CheckingExistingItem = False
        Else
            Dim item As RangeRow
            For Each item In Me
                If item.UniqueName.Equals(Mykey) Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Case-sensitive linear scan over every row, so adding n rows with the check costs about n
    ''' squared comparisons.
    ''' </summary>
    Private Function CheckingExistingItem(ByVal MyCategory As RangeRow) As Boolean
        If Count <= 0 Then
            CheckingExistingItem = False
        Else
            Dim item As RangeRow
            For Each item In Me
                If item.UniqueName.Equals(MyCategory.UniqueName) Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Gives Nothing both for an empty list and for a key with no match. Integer arguments still
    ''' reach List's positional indexer, which GetToolTip relies on for Me(0).
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As RangeRow
        Get
            If Count <= 0 Then
                Item = Nothing
            Else
                Dim rangeItem As RangeRow
                For Each rangeItem In Me
                    If rangeItem.UniqueName.Equals(Mykey) Then
                        Return rangeItem
                    End If
                Next
                Return Nothing
            End If

        End Get
    End Property

    ''' <summary>
    ''' Builds a title table and then a data table. Its header and spacer rows take their column
    ''' count from Me(0), so every row is expected to carry as many members and measures as the
    ''' first. An empty list gives an empty string.
    ''' </summary>
    Public Function GetToolTip(ByVal MyCaption As Cydalio.Common.Strings.CVStrings, ByVal MyCube As Cydalio.Connectors.Olap.Cube) As String
        Dim ToolTip As String, EmptyToolTip As String, HierarchyToolTip As String, MeasureNameToolTip As String
        Dim EmptyHierarchy As String, EmptyMeasure As String, TempToolTip As String, MeasureValue As String
        Dim Parent As Cydalio.Connectors.Olap.Hierarchy
        Dim Member As Microsoft.AnalysisServices.AdomdClient.Member

        EmptyToolTip = String.Empty
        If Count <= 0 Then
            Return EmptyToolTip
        End If

        ToolTip = String.Empty
        ToolTip &= "<table>"

        'Title
        ToolTip &= "<tr><td><parm><img src='res://Member'></parm></td>"
        ToolTip &= "<td><parm></parm></td>"
        ToolTip &= "<td><b><parm>@Title</parm></b></td></tr>"
        ToolTip &= "</table>"
        ToolTip = Replace(ToolTip, "@Title", MyCaption.GetCaption)

        'Hierarchy
        ToolTip &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        ToolTip &= "<table>"
        ToolTip &= "<tr>"
        For Each dr As RangeRowMember In Me(0).RangeRowMembers
            HierarchyToolTip = "<td><b><parm>@Hierarchy</parm></b></td>"
            Parent = Nothing
            ' The exact type comparison means only objects whose runtime type is precisely
            ' AdomdClient.Member are looked up. Any other type falls back to the unknown-element
            ' caption.
            If dr.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                Member = CType(dr.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                Parent = AdomdHelper.GetParentHeirarchy(MyCube, Member)
            End If
            If Not Parent Is Nothing Then
                HierarchyToolTip = Replace(HierarchyToolTip, "@Hierarchy", Parent.Caption)
            Else
                HierarchyToolTip = Replace(HierarchyToolTip, "@Hierarchy", My.Resources.PowerPanels.ELEMENT_UNKNOWN)
            End If
            ToolTip &= HierarchyToolTip
        Next

        For Each mn As RangeRowMeasure In Me(0).RangeRowMeasures
            MeasureNameToolTip = "<td><b><parm>@MeasureName&nbsp;&nbsp;</parm></b></td>"
            MeasureNameToolTip = Replace(MeasureNameToolTip, "@MeasureName", mn.Caption)
            ToolTip &= MeasureNameToolTip
        Next
        ToolTip &= "</tr>"

        ToolTip &= "<tr>"
        ' A spacer row of non-breaking spaces holds one cell for each header column, placed
        ' between the headers and the data rows.
        For Each dr As RangeRowMember In Me(0).RangeRowMembers
            EmptyHierarchy = "<td><b><parm>@Hierarchy</parm></b></td>"
            EmptyHierarchy = Replace(EmptyHierarchy, "@Hierarchy", "&nbsp;")
            ToolTip &= EmptyHierarchy
        Next

        'We reserve place for possible measure
        For Each mv As RangeRowMeasure In Me(0).RangeRowMeasures
            EmptyMeasure = "<td><b><parm>@MeasureValue</parm></b></td>"
            EmptyMeasure = Replace(EmptyMeasure, "@MeasureValue", "&nbsp;")
            ToolTip &= EmptyMeasure
        Next
        ToolTip &= "</tr>"

        ' Each row writes its member captions and then its measures' formatted values, in list
        ' order, lining up under the headers taken from the first row.
        For Each m As RangeRow In Me
            ToolTip &= "<tr>"
            For Each drR As RangeRowMember In m.RangeRowMembers
                TempToolTip = "<td><b><parm>@MemberName&nbsp;</parm></b></td>"
                TempToolTip = Replace(TempToolTip, "@MemberName", drR.Caption)
                ToolTip &= TempToolTip
            Next

            For Each mV As RangeRowMeasure In m.RangeRowMeasures
                MeasureValue = "<td><b><parm>@MeasureValue</parm></b></td>"
                MeasureValue = Replace(MeasureValue, "@MeasureValue", mV.FormattedValue)
                ToolTip &= MeasureValue
            Next

            ToolTip &= "</tr>"
        Next

        ToolTip &= "</table>"

        Return ToolTip
    End Function
End Class
