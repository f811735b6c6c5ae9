' Rebuilds the pivot grid's named cell styles from the string values held in PivotStyles, so that
' header, data, total, segment and extreme-value formatting carry over between sessions. For each
' style name, a non-empty stored string is parsed back into a grid style. Otherwise a built-in
' default is assembled and its BuildString text is written back to PivotStyles, so later calls
' take the parse path instead. Base styles are built before the styles derived from them, because
' the parent, KPI, note, segment, maximum and minimum defaults all start from FixedRowHeaderStyle,
' FixedColumnHeaderStyle or DataStyle. Each measure also gets a grid style named after it, kept in
' step with the measure's own Style string.
Imports C1.Win.C1FlexGrid
Imports System.Drawing

Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.Common.Drawing
Imports Cydalio.Common.Windows.Support

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.MDI
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Data
Imports Cydalio.Win.Controls.Utils
Imports Cydalio.Win.Controls.Help

Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Client
Imports Cydalio.Solutions

Imports Cydalio.Win.OLAP.Data


Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1FlexGrid


#Region "Protected methods"
        ''' <summary>
        ''' Prepare styles for the table
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub PrepareTableStyles()
            ' oStyle holds the entry looked up by name in PivotStyles, and oCellStyle holds the
            ' grid style being built or restored; both are reused for every style name in turn
            ' throughout the method.
            Dim oStyle As PivotStyle
            Dim oCellStyle As CellStyle
            ' sLoc gathers the names of grid styles that begin with "[Measures]" so they can be
            ' removed only after the enumeration of Styles has finished.
            Dim sLoc As Cydalio.Common.Strings.CVStrings
            Dim nMeasure As PivotMeasure
            Dim sName As String
            Dim oMeasure As PivotMeasure

            ' Old copies of these styles are removed first, so each one is created again below
            ' from its stored string or its default, without settings carried over from a previous
            ' call.
            If Me.Styles("FixedRowHeaderStyle") IsNot Nothing Then
                Me.Styles.Remove("FixedRowHeaderStyle")
            End If
            If Me.Styles("FixedRowHeaderStyleParent") IsNot Nothing Then
                Me.Styles.Remove("FixedRowHeaderStyleParent")
            End If
            If Me.Styles("FixedColumnHeaderStyle") IsNot Nothing Then
                Me.Styles.Remove("FixedColumnHeaderStyle")
            End If
            If Me.Styles("FixedColumnHeaderStyleParent") IsNot Nothing Then
                Me.Styles.Remove("FixedColumnHeaderStyleParent")
            End If
            If Me.Styles("DataStyle") IsNot Nothing Then
                Me.Styles.Remove("DataStyle")
            End If
            If Me.Styles("DataStyleParentRow") IsNot Nothing Then
                Me.Styles.Remove("DataStyleParentRow")
            End If
            If Me.Styles("DataStyleParentColumn") IsNot Nothing Then
                Me.Styles.Remove("DataStyleParentColumn")
            End If
            If Me.Styles("DataSumStyle") IsNot Nothing Then
                Me.Styles.Remove("DataSumStyle")
            End If
            If Me.Styles("DataStyleCellNote") IsNot Nothing Then
                Me.Styles.Remove("DataStyleCellNote")
            End If

            oStyle = Nothing
            oCellStyle = Nothing

            'FixedRowHeaderStyle
            oStyle = Me.PivotStyles.Item("FixedRowHeaderStyle")
            ' The default branch runs when there is no entry, when its Value is Nothing, or when
            ' the value converts to an empty string; any other text goes straight to ParseString.
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("FixedRowHeaderStyle")
                ' The grid's own font is copied with FontStyle.Regular, so the header keeps the
                ' control's font family and size but drops any bold or italic set on the control.
                oCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                oCellStyle.BackColor = SystemColors.Control
                oCellStyle.ForeColor = SystemColors.ControlText
                oCellStyle.TextAlign = TextAlignEnum.CenterCenter
                oCellStyle.ImageAlign = ImageAlignEnum.LeftCenter
                oCellStyle.WordWrap = True
                oCellStyle.Border.Color = Color.LightGray
                oCellStyle.Border.Direction = BorderDirEnum.Horizontal
                oCellStyle.Border.Style = BorderStyleEnum.Flat
                oCellStyle.Border.Width = 1
                ' Storing the BuildString text makes the default persistent: on the next call the
                ' entry has a non-empty value, so the style is restored through ParseString
                ' instead of being rebuilt here.
                Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("FixedRowHeaderStyle")
                ' The stored string fully defines the style on this path; none of the default
                ' settings from the branch above are applied first.
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'FixedRowHeaderStyleParent
            oStyle = Me.PivotStyles.Item("FixedRowHeaderStyleParent")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("FixedRowHeaderStyleParent")
                ' The parent header style starts as a copy of the elements defined in
                ' FixedRowHeaderStyle, fetched through Styles.Add on the name built just above,
                ' and that copy is then stored as its own string.
                oCellStyle.MergeWith(Me.Styles.Add("FixedRowHeaderStyle"))
                Me.PivotStyles.SetProperty("FixedRowHeaderStyleParent", GetType(String), oCellStyle.BuildString())
            Else
                ' Once a parent string has been stored, it is parsed independently, so later
                ' changes to the stored FixedRowHeaderStyle no longer reach the parent style; only
                ' an empty parent entry is derived from the base style again.
                oCellStyle = Me.Styles.Add("FixedRowHeaderStyleParent")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'FixedRowHeaderStyleLine
            oStyle = Me.PivotStyles.Item("FixedRowHeaderStyleLine")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                oCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                ' Line styles default to a light blue fill with a blue border. The border colour
                ' saved here is the one kept in PivotStyles, but the grid style's border is
                ' overwritten with the control's BackColor at the end of this method.
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(234, 239, 247)
                oCellStyle.ForeColor = SystemColors.ControlText
                oCellStyle.TextAlign = TextAlignEnum.CenterCenter
                oCellStyle.WordWrap = True
                oCellStyle.Border.Color = System.Drawing.Color.FromArgb(152, 186, 230)
                oCellStyle.Border.Direction = BorderDirEnum.Horizontal
                oCellStyle.Border.Style = BorderStyleEnum.Flat
                oCellStyle.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'FixedColumnHeaderStyle
            oStyle = Me.PivotStyles.Item("FixedColumnHeaderStyle")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                oCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                oCellStyle.BackColor = SystemColors.Control
                oCellStyle.ForeColor = SystemColors.ControlText
                ' Column headers default to left-aligned text with images on the right, the
                ' reverse of the row header default, which centres text and places images on the
                ' left.
                oCellStyle.TextAlign = TextAlignEnum.LeftCenter
                oCellStyle.ImageAlign = ImageAlignEnum.RightCenter
                oCellStyle.WordWrap = True
                oCellStyle.Border.Color = Color.LightGray
                oCellStyle.Border.Direction = BorderDirEnum.Horizontal
                oCellStyle.Border.Style = BorderStyleEnum.Flat
                oCellStyle.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'FixedColumnHeaderStyleParent
            oStyle = Me.PivotStyles.Item("FixedColumnHeaderStyleParent")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("FixedColumnHeaderStyleParent")
                oCellStyle.MergeWith(Me.Styles.Add("FixedColumnHeaderStyle"))
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleParent", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("FixedColumnHeaderStyleParent")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'FixedColumnHeaderStyleLine
            oStyle = Me.PivotStyles.Item("FixedColumnHeaderStyleLine")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                oCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                ' The column line default repeats the row line default exactly; the two can only
                ' diverge through their stored strings.
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(234, 239, 247)
                oCellStyle.ForeColor = SystemColors.ControlText
                oCellStyle.TextAlign = TextAlignEnum.CenterCenter
                oCellStyle.WordWrap = True
                oCellStyle.Border.Color = System.Drawing.Color.FromArgb(152, 186, 230)
                oCellStyle.Border.Direction = BorderDirEnum.Horizontal
                oCellStyle.Border.Style = BorderStyleEnum.Flat
                oCellStyle.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataStyle
            oStyle = Me.PivotStyles.Item("DataStyle")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataStyle")
                oCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                oCellStyle.BackColor = Color.White
                oCellStyle.ForeColor = SystemColors.ControlText
                ' Data cells default to right-aligned values on a white fill. The parent, KPI,
                ' note, segment, maximum and minimum defaults are copied from this style, so they
                ' share its font, alignment and border unless they set their own.
                oCellStyle.TextAlign = TextAlignEnum.RightCenter
                oCellStyle.Border.Color = Color.Gainsboro
                oCellStyle.Border.Direction = BorderDirEnum.Horizontal
                oCellStyle.Border.Style = BorderStyleEnum.Flat
                oCellStyle.Border.Width = 1
                Me.PivotStyles.SetProperty("DataStyle", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataStyle")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataStyleParentRow
            oStyle = Me.PivotStyles.Item("DataStyleParentRow")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataStyleParentRow")
                ' The parent row and parent column data styles default to plain copies of
                ' DataStyle, so they look like ordinary data cells until a stored string gives
                ' them their own look.
                oCellStyle.MergeWith(Me.Styles.Add("DataStyle"))
                Me.PivotStyles.SetProperty("DataStyleParentRow", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataStyleParentRow")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataStyleParentColumn
            oStyle = Me.PivotStyles.Item("DataStyleParentColumn")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataStyleParentColumn")
                oCellStyle.MergeWith(Me.Styles.Add("DataStyle"))
                Me.PivotStyles.SetProperty("DataStyleParentColumn", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataStyleParentColumn")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataStyleKPI
            oStyle = Me.PivotStyles.Item("DataStyleKPI")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataStyleKPI")
                oCellStyle.MergeWith(Me.Styles.Add("DataStyle"))
                ' The KPI default differs from DataStyle only in centring the cell image.
                oCellStyle.ImageAlign = ImageAlignEnum.CenterCenter
                Me.PivotStyles.SetProperty("DataStyleKPI", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataStyleKPI")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataStyleCellNote
            oStyle = Me.PivotStyles.Item("DataStyleCellNote")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataStyleCellNote")
                oCellStyle.MergeWith(Me.Styles.Add("DataStyle"))
                ' The cell-note default is built the same way as the KPI default: a copy of
                ' DataStyle with the image centred.
                oCellStyle.ImageAlign = ImageAlignEnum.CenterCenter
                Me.PivotStyles.SetProperty("DataStyleCellNote", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataStyleCellNote")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataSumStyle
            oStyle = Me.PivotStyles.Item("DataSumStyle")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataSumStyle")
                oCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                ' The total style uses white text on a light grey fill. Its alignment and
                ' Gainsboro horizontal border match DataStyle, but they are set directly here
                ' rather than copied, so a stored DataStyle string does not change the total
                ' default.
                oCellStyle.BackColor = Color.LightGray
                oCellStyle.ForeColor = Color.White
                oCellStyle.TextAlign = TextAlignEnum.RightCenter
                oCellStyle.Border.Color = Color.Gainsboro
                oCellStyle.Border.Direction = BorderDirEnum.Horizontal
                oCellStyle.Border.Style = BorderStyleEnum.Flat
                oCellStyle.Border.Width = 1
                Me.PivotStyles.SetProperty("DataSumStyle", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataSumStyle")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'Measures
            If Me.PivotMeasures IsNot Nothing AndAlso Me.PivotMeasures.Count > 0 Then
                sLoc = New Cydalio.Common.Strings.CVStrings

                ' Collecting the names first means nothing is removed from Styles while the
                ' collection is being enumerated.
                For Each oCellStyle In Me.Styles
                    If oCellStyle.Name.StartsWith("[Measures]") Then
                        sLoc.Add(oCellStyle.Name)
                    End If
                Next

                ' Before anything is removed, each measure whose name matches an existing grid
                ' style takes that style's current BuildString text, so formatting applied
                ' directly to the grid is kept in the measure. A measure with no matching grid
                ' style keeps the Style string it already had.
                For Each nMeasure In Me.PivotMeasures
                    oCellStyle = Me.Styles(nMeasure.Name)
                    If oCellStyle IsNot Nothing Then
                        nMeasure.Style = oCellStyle.BuildString()
                    End If
                Next

                ' Removing the "[Measures]" styles only after the snapshot above lets the loop
                ' below recreate each measure style from the Style string just captured.
                If sLoc.Count > 0 Then
                    For Each sName In sLoc
                        oCellStyle = Me.Styles(sName)
                        If oCellStyle IsNot Nothing Then
                            Me.Styles.Remove(sName)
                        End If
                    Next
                End If

                ' Every measure ends up with a grid style named after it. A non-empty string that
                ' passes ParsePivotStyleString is restored as it is. Anything else is replaced by a copy of
                ' DataStyle, and that copy is written back to the measure, so the next call
                ' restores it directly.
                For Each oMeasure In Me.PivotMeasures
                    ' Unlike the fixed styles above, a measure's stored string must also pass
                    ' ParsePivotStyleString before it reaches ParseString.
                    If Not String.IsNullOrEmpty(oMeasure.Style) AndAlso Me.ParsePivotStyleString(oMeasure.Style) Then
                        oCellStyle = Me.Styles.Add(oMeasure.Name)
                        oCellStyle.ParseString(oMeasure.Style)
                    Else
                        oCellStyle = Me.Styles.Add(oMeasure.Name)
                        ' DataStyle is read through the indexer here; it is present because it was
                        ' added earlier in this method, which is why the measure block must come
                        ' after the data styles.
                        oCellStyle.MergeWith(Me.Styles("DataStyle"))
                        oMeasure.Style = oCellStyle.BuildString()
                    End If
                Next
            End If

            'Segments
            If Me.Styles("SegmentStyleA") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleA")
            End If
            If Me.Styles("SegmentStyleB") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleB")
            End If
            If Me.Styles("SegmentStyleC") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleC")
            End If
            If Me.Styles("SegmentStyleD") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleD")
            End If
            If Me.Styles("SegmentStyleE") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleE")
            End If
            If Me.Styles("SegmentStyleF") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleF")
            End If
            If Me.Styles("SegmentStyleG") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleG")
            End If
            If Me.Styles("SegmentStyleH") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleH")
            End If
            If Me.Styles("SegmentStyleI") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleI")
            End If
            If Me.Styles("SegmentStyleJ") IsNot Nothing Then
                Me.Styles.Remove("SegmentStyleJ")
            End If

            'A
            oStyle = Me.PivotStyles.Item("SegmentStyleA")
            ' Each segment default copies DataStyle and then changes only the fill and text
            ' colours, so all segments share the data font, right alignment and border.
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleA")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(0, 176, 80)
                oCellStyle.ForeColor = Color.White
                Me.PivotStyles.SetProperty("SegmentStyleA", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleA")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'B
            oStyle = Me.PivotStyles.Item("SegmentStyleB")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleB")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                ' In segment B's default, black text on an orange fill replaces the white-on-green
                ' of segment A; dark fills such as segments A, F and G use white text, and light
                ' fills use black.
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(247, 150, 70)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleB", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleB")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'C
            oStyle = Me.PivotStyles.Item("SegmentStyleC")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleC")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(213, 213, 255)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleC", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleC")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'D
            oStyle = Me.PivotStyles.Item("SegmentStyleD")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleD")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(183, 222, 232)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleD", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleD")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'E
            oStyle = Me.PivotStyles.Item("SegmentStyleE")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleE")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(235, 241, 222)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleE", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleE")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'F
            oStyle = Me.PivotStyles.Item("SegmentStyleF")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleF")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = Color.Purple
                oCellStyle.ForeColor = Color.White
                Me.PivotStyles.SetProperty("SegmentStyleF", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleF")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'G
            oStyle = Me.PivotStyles.Item("SegmentStyleG")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleG")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = Color.Navy
                oCellStyle.ForeColor = Color.White
                Me.PivotStyles.SetProperty("SegmentStyleG", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleG")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'H
            oStyle = Me.PivotStyles.Item("SegmentStyleH")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleH")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(255, 255, 159)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleH", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleH")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'I
            oStyle = Me.PivotStyles.Item("SegmentStyleI")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleI")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                ' SegmentStyleH, SegmentStyleI and SegmentStyleJ get identical default colours, so
                ' they differ only once stored strings set them apart.
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(255, 255, 159)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleI", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleI")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'J
            oStyle = Me.PivotStyles.Item("SegmentStyleJ")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("SegmentStyleJ")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = System.Drawing.Color.FromArgb(255, 255, 159)
                oCellStyle.ForeColor = Color.Black
                Me.PivotStyles.SetProperty("SegmentStyleJ", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("SegmentStyleJ")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataMaxStyle
            oStyle = Me.PivotStyles.Item("DataMaxStyle")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                ' The maximum default follows the segment pattern: a DataStyle copy with white
                ' text on dark green. The minimum below uses dark red instead.
                oCellStyle = Me.Styles.Add("DataMaxStyle")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = Color.DarkGreen
                oCellStyle.ForeColor = Color.White
                Me.PivotStyles.SetProperty("DataMaxStyle", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataMaxStyle")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'DataMinStyle
            oStyle = Me.PivotStyles.Item("DataMinStyle")
            If oStyle Is Nothing OrElse oStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(oStyle.Value)) Then
                oCellStyle = Me.Styles.Add("DataMinStyle")
                oCellStyle.MergeWith(Me.Styles("DataStyle"))
                oCellStyle.BackColor = Color.DarkRed
                oCellStyle.ForeColor = Color.White
                Me.PivotStyles.SetProperty("DataMinStyle", GetType(String), oCellStyle.BuildString())
            Else
                oCellStyle = Me.Styles.Add("DataMinStyle")
                oCellStyle.ParseString(CStr(oStyle.Value))
            End If

            'Header lines
            oCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
            ' The Nothing check only guards the assignment; with the styles added above, a style
            ' is expected to come back for both names.
            If oCellStyle IsNot Nothing Then
                oCellStyle.Border.Color = Me.BackColor
            End If
            oCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
            If oCellStyle IsNot Nothing Then
                oCellStyle.Border.Color = Me.BackColor
            End If
        End Sub

#End Region

    End Class
End Namespace
