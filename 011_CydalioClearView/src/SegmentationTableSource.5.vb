' Builds the grid's named cell styles for a pivot table from style strings stored in that table's
' PivotStyles collection, and falls back to built-in defaults when an entry is absent or blank.
' PrepareTableStyles handles each name in turn, creating the style in the grid's Styles collection
' and then either filling it with defaults or calling ParseString on the stored text. Only the ten
' segment styles write their defaults back into PivotStyles via BuildString. The header and data
' defaults are rebuilt on each call instead. Order matters: DataStyle must exist before the
' segment defaults merge from it, and the Display variants are derived last from the finished
' segment styles.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports C1.Win.C1FlexGrid

Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Common.IColorSchema

#Region "Points"

    ''' <summary>
    ''' Reads fifteen named entries from MyPivotTable.PivotStyles: four header styles, DataStyle and
    ''' SegmentStyleA through SegmentStyleJ. It then adds ten left-aligned Display copies of the
    ''' segment styles. MyPivotTable must not be Nothing, because every block dereferences it. Each
    ''' block repeats one pattern: look up the entry, decide IsDefault, add the grid style, then
    ''' either set defaults or parse the stored string.
    ''' </summary>
    Private Sub PrepareTableStyles(ByVal MyPivotTable As PivotTable)
        ' MyPivotStyle and CellStyle are reused by every block. Each block reassigns both before
        ' reading them, so no value carries over from one style to the next.
        Dim MyPivotStyle As Olap.Data.PivotStyle = Nothing
        Dim CellStyle As CellStyle = Nothing
        Dim IsDefault As Boolean

        MyPivotStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyle")
        ' OrElse short-circuits, so Value is only read when the entry exists, and CStr only runs
        ' on a non-Nothing value. An entry whose value is an empty string counts the same as a
        ' missing one and gets defaults.
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            ' Default row header: the grid's own font in regular weight, system control colours,
            ' centred wrapped text and a one-pixel flat silver border. This default is not added
            ' to PivotStyles, so a later call builds it again.
            CellStyle = Styles.Add("FixedRowHeaderStyle")
            CellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            CellStyle.BackColor = SystemColors.Control
            CellStyle.ForeColor = SystemColors.ControlText
            CellStyle.TextAlign = TextAlignEnum.CenterCenter
            CellStyle.WordWrap = True
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Direction = BorderDirEnum.Both
            CellStyle.Border.Style = BorderStyleEnum.Flat
            CellStyle.Border.Width = 1
        Else
            CellStyle = Styles.Add("FixedRowHeaderStyle")
            ' ParseString applies only what the stored text specifies, in the same text form that
            ' BuildString produces for the segment styles further down.
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' Same layout as FixedRowHeaderStyle except for the colours: background RGB (234,239,247)
        ' and border RGB (152,186,230).
        MyPivotStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyleLine")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("FixedRowHeaderStyleLine")
            CellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            CellStyle.BackColor = Color.FromArgb(234, 239, 247)
            CellStyle.ForeColor = SystemColors.ControlText
            CellStyle.TextAlign = TextAlignEnum.CenterCenter
            CellStyle.WordWrap = True
            CellStyle.Border.Color = Color.FromArgb(152, 186, 230)
            CellStyle.Border.Direction = BorderDirEnum.Both
            CellStyle.Border.Style = BorderStyleEnum.Flat
            CellStyle.Border.Width = 1
        Else
            CellStyle = Styles.Add("FixedRowHeaderStyleLine")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' Column header default matches the row header except that the text is left-aligned,
        ' LeftCenter instead of CenterCenter.
        MyPivotStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyle")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("FixedColumnHeaderStyle")
            CellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            CellStyle.BackColor = SystemColors.Control
            CellStyle.ForeColor = SystemColors.ControlText
            CellStyle.TextAlign = TextAlignEnum.LeftCenter
            CellStyle.WordWrap = True
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Direction = BorderDirEnum.Both
            CellStyle.Border.Style = BorderStyleEnum.Flat
            CellStyle.Border.Width = 1
        Else
            CellStyle = Styles.Add("FixedColumnHeaderStyle")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' Unlike its plain counterpart, the Line variant of the column header keeps centred text,
        ' and it uses the same RGB colours as FixedRowHeaderStyleLine.
        MyPivotStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyleLine")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("FixedColumnHeaderStyleLine")
            CellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            CellStyle.BackColor = Color.FromArgb(234, 239, 247)
            CellStyle.ForeColor = SystemColors.ControlText
            CellStyle.TextAlign = TextAlignEnum.CenterCenter
            CellStyle.WordWrap = True
            CellStyle.Border.Color = Color.FromArgb(152, 186, 230)
            CellStyle.Border.Direction = BorderDirEnum.Both
            CellStyle.Border.Style = BorderStyleEnum.Flat
            CellStyle.Border.Width = 1
        Else
            CellStyle = Styles.Add("FixedColumnHeaderStyleLine")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' DataStyle must be finished before the segment blocks, because each segment default calls
        ' MergeWith on Styles("DataStyle"). If this block moved below them, their defaults would
        ' not pick up its font, alignment or border settings.
        MyPivotStyle = MyPivotTable.PivotStyles("DataStyle")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("DataStyle")
            CellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            CellStyle.BackColor = Color.White
            CellStyle.ForeColor = SystemColors.ControlText
            ' Right alignment here is inherited by every default segment style through MergeWith.
            ' The Display variants later override it to LeftCenter.
            CellStyle.TextAlign = TextAlignEnum.RightCenter
            CellStyle.Border.Color = Color.LightGray
            CellStyle.Border.Direction = BorderDirEnum.Both
            CellStyle.Border.Style = BorderStyleEnum.Flat
            ' Word wrap is not set for data cells, unlike the header defaults.
            CellStyle.Border.Width = 1
        Else
            CellStyle = Styles.Add("DataStyle")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' Segment blocks differ from the header blocks in one respect: a default is serialized
        ' back into the pivot table, so the stored entry exists afterwards.
        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleA")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleA")
            ' MergeWith copies DataStyle's settings into the new style first, and the lines after
            ' it override the colours and border. For example, SegmentStyleA ends up with
            ' DataStyle's font, right alignment and one-pixel border width, plus a SteelBlue
            ' background, white text and a silver border.
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.SteelBlue
            CellStyle.ForeColor = Color.White
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            ' BuildString turns the finished style into text and stores it under the same name as
            ' a String entry. On the next call IsDefault is False for this name, so the Else
            ' branch parses back exactly these settings.
            MyPivotTable.PivotStyles.Add("SegmentStyleA", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleA")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' B swaps to a LightSteelBlue background with black text; otherwise it is built exactly
        ' like A.
        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleB")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleB")
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.LightSteelBlue
            CellStyle.ForeColor = Color.Black
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleB", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleB")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleC")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleC")
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.DarkSlateBlue
            CellStyle.ForeColor = Color.White
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleC", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleC")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleD")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleD")
            CellStyle.MergeWith(Styles("DataStyle"))
            ' D's background is given as RGB (55,96,146) instead of a named colour; the merge and
            ' write-back steps are unchanged.
            CellStyle.BackColor = Color.FromArgb(55, 96, 146)
            CellStyle.ForeColor = Color.White
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleD", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleD")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleE")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleE")
            CellStyle.MergeWith(Styles("DataStyle"))
            ' E and F (below) follow the same pattern with DarkGreen and DarkRed backgrounds and
            ' white text.
            CellStyle.BackColor = Color.DarkGreen
            CellStyle.ForeColor = Color.White
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleE", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleE")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleF")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleF")
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.DarkRed
            CellStyle.ForeColor = Color.White
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleF", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleF")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleG")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleG")
            CellStyle.MergeWith(Styles("DataStyle"))
            ' G uses DarkOrange with white text.
            CellStyle.BackColor = Color.DarkOrange
            CellStyle.ForeColor = Color.White
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleG", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleG")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleH")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleH")
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.FromArgb(255, 255, 159)
            CellStyle.ForeColor = Color.Black
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            MyPivotTable.PivotStyles.Add("SegmentStyleH", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleH")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleI")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleI")
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.FromArgb(255, 255, 159)
            CellStyle.ForeColor = Color.Black
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            ' As with the other segment styles, I's default is persisted here. A later edit to the
            ' stored string changes only I, even though H and J started with the same settings.
            MyPivotTable.PivotStyles.Add("SegmentStyleI", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleI")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        MyPivotStyle = MyPivotTable.PivotStyles("SegmentStyleJ")
        IsDefault = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))
        If IsDefault Then
            CellStyle = Styles.Add("SegmentStyleJ")
            CellStyle.MergeWith(Styles("DataStyle"))
            CellStyle.BackColor = Color.FromArgb(255, 255, 159)
            CellStyle.ForeColor = Color.Black
            CellStyle.Border.Color = Color.Silver
            CellStyle.Border.Style = BorderStyleEnum.Flat
            ' J is the last segment style, so all ten base styles exist before the Display block
            ' that follows.
            MyPivotTable.PivotStyles.Add("SegmentStyleJ", GetType(String), CellStyle.BuildString())
        Else
            CellStyle = Styles.Add("SegmentStyleJ")
            CellStyle.ParseString(CStr(MyPivotStyle.Value))
        End If

        ' Display variants are built unconditionally and are never stored in PivotStyles. Each one
        ' copies whatever its base style ended up with, default or parsed, and forces left
        ' alignment. For example, a stored SegmentStyleC string that sets right alignment still
        ' yields a left-aligned SegmentStyleCDisplay.
        CellStyle = Styles.Add("SegmentStyleADisplay")
        ' MergeWith needs SegmentStyleA to be present in Styles already, which the earlier A block
        ' guarantees on both of its branches.
        CellStyle.MergeWith(Styles("SegmentStyleA"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleBDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleB"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleCDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleC"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        ' The D, E and F Display styles inherit their base colours, whether default or parsed, and
        ' change only the alignment.
        CellStyle = Styles.Add("SegmentStyleDDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleD"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleEDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleE"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleFDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleF"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleGDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleG"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleHDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleH"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        CellStyle = Styles.Add("SegmentStyleIDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleI"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter

        ' SegmentStyleJDisplay is the last style created. Any segment style added later would need
        ' its own block above plus a matching Display block here, placed after its base.
        CellStyle = Styles.Add("SegmentStyleJDisplay")
        CellStyle.MergeWith(Styles("SegmentStyleJ"))
        CellStyle.TextAlign = TextAlignEnum.LeftCenter
    End Sub

#End Region

End Class
