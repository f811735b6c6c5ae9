' Turns the style strings stored on a pivot table into named cell styles of this grid, so that
' other grid code can refer to them by name. PrepareTableStyles reads each key from the pivot
' table's style collection. A non-empty string is parsed into the grid style; otherwise a built-in
' default is assembled. Default header and data styles stay local to the grid, while default
' segment styles are serialized back into the pivot table. DataStyle must be registered before the
' segment styles because they copy it, and each segment style must exist before its left-aligned
' Display copy is made.
#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Olap.Data.BaseDataSource
Imports Cydalio.Olap.Data

#End Region

Namespace Win.OLAP

    Partial Public MustInherit Class PowerPanelsGrid
        Inherits C1FlexGrid

        #Region "Protected methods"

        ''' <summary>
        ''' Registers five header and data styles, ten segment styles and ten Display variants on
        ''' MyBase.Styles, in a fixed order because later styles copy earlier ones. MyPivotTable is
        ''' dereferenced without a check, so it must not be Nothing. Its PivotStyles collection is
        ''' read for every key and written for any segment key that had no usable value.
        ''' </summary>
        Protected Sub PrepareTableStyles(ByVal MyPivotTable As PivotTable)
            ' MyStyle holds the stored entry for the current key, style holds the grid style being
            ' filled, and B records whether the stored entry is unusable; all three are reused for
            ' each key in turn.
            Dim MyStyle As PivotStyle
            Dim style As CellStyle
            Dim B As Boolean

            MyStyle = Nothing
            style = Nothing

            'FixedRowHeaderStyle
            MyStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyle")
            ' B is True when the key has no entry, the entry has no value, or its value converts
            ' to an empty string. OrElse short-circuits, so Value is read only when MyStyle
            ' exists, and CStr runs only when Value is not Nothing.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                ' Default row header: the grid's own font, system control colors, centered wrapped
                ' text, and a one-pixel flat border in ControlDark on both the horizontal and
                ' vertical edges.
                style = MyBase.Styles.Add("FixedRowHeaderStyle")
                ' Passing FontStyle.Regular keeps the grid font's family and size but drops bold,
                ' italic or underline, so default headers stay regular even when the grid font is
                ' bold.
                style.Font = New Font(MyBase.Font, FontStyle.Regular)
                style.BackColor = SystemColors.Control
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.CenterCenter
                style.WordWrap = True
                style.Border.Color = SystemColors.ControlDark
                style.Border.Direction = BorderDirEnum.Both
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
            Else
                ' A stored value replaces the defaults entirely: ParseString fills the newly added
                ' style from the serialized string, and none of the settings from the default
                ' branch are applied.
                style = MyBase.Styles.Add("FixedRowHeaderStyle")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'FixedRowHeaderStyleLine
            MyStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyleLine")
            ' The Line variant uses the same lookup; its default differs from FixedRowHeaderStyle
            ' only in the fixed RGB background and border colors.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("FixedRowHeaderStyleLine")
                style.Font = New Font(MyBase.Font, FontStyle.Regular)
                style.BackColor = System.Drawing.Color.FromArgb(234, 239, 247)
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.CenterCenter
                style.WordWrap = True
                style.Border.Color = System.Drawing.Color.FromArgb(152, 186, 230)
                style.Border.Direction = BorderDirEnum.Both
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
            Else
                style = MyBase.Styles.Add("FixedRowHeaderStyleLine")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'FixedColumnHeaderStyle
            MyStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyle")
            ' The default column header matches the default row header except that its text is
            ' left-aligned instead of centered.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("FixedColumnHeaderStyle")
                style.Font = New Font(MyBase.Font, FontStyle.Regular)
                style.BackColor = SystemColors.Control
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.LeftCenter
                style.WordWrap = True
                style.Border.Color = SystemColors.ControlDark
                style.Border.Direction = BorderDirEnum.Both
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
            Else
                style = MyBase.Styles.Add("FixedColumnHeaderStyle")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'FixedColumnHeaderStyleLine
            MyStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyleLine")
            ' The Line default for column headers is identical to the row header Line default,
            ' including centered text, unlike the left-aligned FixedColumnHeaderStyle.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("FixedColumnHeaderStyleLine")
                style.Font = New Font(MyBase.Font, FontStyle.Regular)
                style.BackColor = System.Drawing.Color.FromArgb(234, 239, 247)
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.CenterCenter
                style.WordWrap = True
                style.Border.Color = System.Drawing.Color.FromArgb(152, 186, 230)
                style.Border.Direction = BorderDirEnum.Both
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
            Else
                style = MyBase.Styles.Add("FixedColumnHeaderStyleLine")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'DataStyle
            MyStyle = MyPivotTable.PivotStyles("DataStyle")
            ' DataStyle default: right-aligned text on white with a light gray one-pixel flat
            ' border and no word-wrap setting. It must be registered here because each default
            ' segment style below merges it in.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("DataStyle")
                style.Font = New Font(MyBase.Font, FontStyle.Regular)
                style.BackColor = System.Drawing.Color.White
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.RightCenter
                style.Border.Color = System.Drawing.Color.LightGray
                style.Border.Direction = BorderDirEnum.Both
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
            Else
                style = MyBase.Styles.Add("DataStyle")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentA
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleA")
            ' Segment keys use the same usable/unusable test, but their defaults are derived from
            ' DataStyle and then persisted. The header and data defaults, by contrast, are rebuilt
            ' from the grid font and system colors on every call.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleA")
                ' MergeWith copies the elements DataStyle defines, so the font, right alignment,
                ' border direction and one-pixel width come from it; the following lines override
                ' only the colors and border style. Whatever DataStyle holds at this point,
                ' default or parsed, is what the segment inherits.
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.Navy
                style.ForeColor = System.Drawing.Color.White
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                ' BuildString serializes the finished style, and SetProperty stores it as a String
                ' under the same key. A later call with this pivot table then finds a non-empty
                ' value and takes the ParseString branch, reproducing this style even if DataStyle
                ' has changed in the meantime.
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleA", GetType(String), style.BuildString())
            Else
                ' A stored segment string is parsed as it is and is not merged with DataStyle
                ' here.
                style = MyBase.Styles.Add("SegmentStyleA")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentB
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleB")
            ' SegmentStyleB through SegmentStyleJ repeat the SegmentStyleA pattern with their own
            ' back and fore colors; each of them shares the ControlDark border color and the flat
            ' border style.
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleB")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.LightSteelBlue
                style.ForeColor = System.Drawing.Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleB", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleB")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentC
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleC")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleC")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.SteelBlue
                style.ForeColor = System.Drawing.Color.White
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleC", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleC")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentD
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleD")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleD")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.FromArgb(55, 96, 146)
                style.ForeColor = System.Drawing.Color.White
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleD", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleD")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentE
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleE")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleE")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.DarkGreen
                style.ForeColor = System.Drawing.Color.White
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleE", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleE")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentF
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleF")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleF")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.DarkRed
                style.ForeColor = System.Drawing.Color.White
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleF", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleF")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentG
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleG")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleG")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.DarkSlateGray
                style.ForeColor = System.Drawing.Color.White
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleG", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleG")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentH
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleH")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleH")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.FromArgb(255, 255, 159)
                style.ForeColor = System.Drawing.Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleH", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleH")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentI
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleI")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleI")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.FromArgb(255, 255, 159)
                style.ForeColor = System.Drawing.Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleI", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleI")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentJ
            MyStyle = MyPivotTable.PivotStyles("SegmentStyleJ")
            B = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))
            If B Then
                style = MyBase.Styles.Add("SegmentStyleJ")
                style.MergeWith(MyBase.Styles("DataStyle"))
                style.BackColor = System.Drawing.Color.FromArgb(255, 255, 159)
                style.ForeColor = System.Drawing.Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                MyPivotTable.PivotStyles.SetProperty("SegmentStyleJ", GetType(String), style.BuildString())
            Else
                style = MyBase.Styles.Add("SegmentStyleJ")
                style.ParseString(CStr(MyStyle.Value))
            End If

            'SegmentADisplay
            style = MyBase.Styles.Add("SegmentStyleADisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleA"))
            ' Only the alignment changes. In the default case a segment style inherits right
            ' alignment from DataStyle, while the Display copy is always left-aligned. For
            ' example, a default SegmentStyleA is navy with white right-aligned text, and
            ' SegmentStyleADisplay is navy with white left-aligned text.
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentBDisplay
            style = MyBase.Styles.Add("SegmentStyleBDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleB"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentCDisplay
            style = MyBase.Styles.Add("SegmentStyleCDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleC"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentDDisplay
            style = MyBase.Styles.Add("SegmentStyleDDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleD"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentEDisplay
            style = MyBase.Styles.Add("SegmentStyleEDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleE"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentFDisplay
            style = MyBase.Styles.Add("SegmentStyleFDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleF"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentGDisplay
            style = MyBase.Styles.Add("SegmentStyleGDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleG"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentHDisplay
            style = MyBase.Styles.Add("SegmentStyleHDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleH"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentIDisplay
            style = MyBase.Styles.Add("SegmentStyleIDisplay")
            style.MergeWith(MyBase.Styles("SegmentStyleI"))
            style.TextAlign = TextAlignEnum.LeftCenter

            'SegmentJDisplay
            style = MyBase.Styles.Add("SegmentStyleJDisplay")
            ' Adding a new segment letter takes three changes: a lookup block placed after
            ' DataStyle, a persisted default inside that block, and a Display block placed after
            ' its segment block, because each merge reads a style that must already be registered.
            style.MergeWith(MyBase.Styles("SegmentStyleJ"))
            style.TextAlign = TextAlignEnum.LeftCenter

        End Sub

        #End Region

    End Class

End Namespace
