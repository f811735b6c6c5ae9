' Sets up the named cell styles of the segmentation grid: ten segment styles A through J, each
' with a Display twin, four fixed-header styles, the shared DataStyle and two drop-down styles.
' Colours come from the grid's RegularColor, FixedColor and ItemColor values. The two drop-down
' styles take their cell colours from the owning solution form's pivot style when that form
' implements ISolutionClientObjects, and fixed RGB values otherwise. Every style except DataStyle
' is parented to DataStyle when it exists, and only the two drop-down styles are created here if
' absent; all the others are just looked up, so they must already be in the Styles collection.
Imports Cydalio.Common
Imports Lormetro.Core
Imports Lormetro.Client.Executive
Imports Cydalio.ClearView.SegmentationTableRepository
Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports Cydalio.ClearView.Grid

Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IColorSchema


#Region "        GRID STYLES AND LAYOUT MODES       "


    ''' <summary>
    ''' Runs one long sequence over the Styles collection, and the order matters: the whole body
    ''' sits in a Try with an empty Catch, so if any lookup or assignment throws, the method returns
    ''' silently, leaving that style and every style after it unchanged.
    ''' </summary>
    Private Sub PrepareTableStyles()
        Try
            ' Stays Nothing unless the owner form exposes a pivot style, and that decides whether
            ' the drop-down styles at the end get solution colours or the hard-coded fallbacks.
            Dim pivotStyle As SolutionPivotStyle = Nothing

            Dim style As CellStyle
            Dim visible As Boolean

            'Style properties.
            Dim solutionOwner As Form = Me.Solution
            'Returns the LORMETRO2633 corresponding style.
            If solutionOwner IsNot Nothing Then
                'Find out if the owner implements ISolutionClientObjects.
                Dim vpsType As Type = solutionOwner.GetType.GetInterface(GetType(ISolutionClientObjects).ToString)
                ' GetInterface is given the interface's full name, because Type.ToString returns
                ' the namespace-qualified name, and it gives Nothing when the owner form's type
                ' does not implement that interface, so the CType cast below only runs for forms
                ' that do.
                If vpsType IsNot Nothing Then
                    If vpsType.IsInterface Then
                        'Pivot style.
                        pivotStyle = CType(solutionOwner, ISolutionClientObjects).SolutionPivotStyle
                    End If
                End If
            End If

            ' === [ SEGMENT STYLE A ] ==============================================================
            visible = False
            ' Segment style A is fetched, not created, so it has to exist already; it is also the
            ' only non-display segment style that turns word wrap off explicitly.
            style = Styles.Item("SegmentStyleA")
            If Me.Styles.Contains("DataStyle") Then
                ' Making DataStyle the parent means any property this style leaves unset is taken
                ' from DataStyle. The same guarded assignment is repeated for every style except
                ' DataStyle itself, and it is skipped when DataStyle is missing.
                style.Parent = Styles("DataStyle")
            End If
            ' Builds a new Font from the grid's own font with the style forced to Regular, so bold
            ' or italic on the grid font is not carried into the cells; each style gets its own
            ' Font instance.
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.WordWrap = False
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE ADISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleADisplay") Is Nothing
            ' The Display twins set no Font of their own, so their font comes from the parent
            ' DataStyle when it is attached.
            style = Styles.Item("SegmentStyleADisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE B ] ==============================================================

            visible = Not Styles.Item("SegmentStyleB") Is Nothing
            ' Segment styles B through J follow the same pattern as A: a Regular copy of the grid
            ' font, RegularColor background, flat borders on all sides and left-centred text. They
            ' differ only in the WordWrap setting.
            style = Styles.Item("SegmentStyleB")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE BDISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleBDisplay") Is Nothing
            ' Same settings as the A display style; the text colour again equals the background.
            style = Styles.Item("SegmentStyleBDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE C ] ==============================================================
            visible = Not Styles.Item("SegmentStyleC") Is Nothing
            style = Styles.Item("SegmentStyleC")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE CDISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleCDisplay") Is Nothing
            style = Styles.Item("SegmentStyleCDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ SEGMENT STYLE D ] ==============================================================

            visible = Not Styles.Item("SegmentStyleD") Is Nothing
            ' Segment style D and its display twin leave WordWrap unset, so their wrapping is
            ' whatever the style already holds or inherits.
            style = Styles.Item("SegmentStyleD")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE DDISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleDDisplay") Is Nothing
            style = Styles.Item("SegmentStyleDDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ SEGMENT STYLE E ] ==============================================================

            visible = Not Styles.Item("SegmentStyleE") Is Nothing
            style = Styles.Item("SegmentStyleE")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE EDISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleEDisplay") Is Nothing
            style = Styles.Item("SegmentStyleEDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE F ] ==============================================================
            visible = Not Styles.Item("SegmentStyleF") Is Nothing
            style = Styles.Item("SegmentStyleF")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE FDISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleFDisplay") Is Nothing
            ' Unlike the other display styles, F sets only BackColor, so its ForeColor is whatever
            ' the style already holds or takes from DataStyle. It also turns word wrap off,
            ' matching style A.
            style = Styles.Item("SegmentStyleFDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.WordWrap = False
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE G ] ==============================================================
            visible = Not Styles.Item("SegmentStyleG") Is Nothing
            ' From G onward the segment styles turn word wrap on, so long text can break across
            ' lines within the row height.
            style = Styles.Item("SegmentStyleG")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.WordWrap = True
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter

            ' === [ SEGMENT STYLE GDISPLAY ] ==============================================================
            visible = Not Styles.Item("SegmentStyleGDisplay") Is Nothing
            ' The G display style keeps word wrap on like its base style, so the two lay out text
            ' the same way.
            style = Styles.Item("SegmentStyleGDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.WordWrap = True
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ SEGMENT STYLE H ] ==============================================================
            visible = Not Styles.Item("SegmentStyleH") Is Nothing
            ' H and its display twin mirror G: Regular font for the base style, RegularColor, flat
            ' borders all round and wrapping enabled.
            style = Styles.Item("SegmentStyleH")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.WordWrap = True
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ SEGMENT STYLE HDISPLAY ] ==============================================================

            visible = Not Styles.Item("SegmentStyleHDisplay") Is Nothing
            style = Styles.Item("SegmentStyleHDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.WordWrap = True
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ SEGMENT STYLE I ] ==============================================================
            visible = Not Styles.Item("SegmentStyleI") Is Nothing
            ' For I, WordWrap is set after the alignment rather than before it. It still takes
            ' effect, since each property is assigned independently.
            style = Styles.Item("SegmentStyleI")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter
            style.WordWrap = True


            ' === [ SEGMENT STYLE IDISPLAY ] ==============================================================

            visible = Not Styles.Item("SegmentStyleIDisplay") Is Nothing
            style = Styles.Item("SegmentStyleIDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ SEGMENT STYLE J ] ==============================================================
            visible = Not Styles.Item("SegmentStyleJ") Is Nothing
            ' J matches I: wrapping base style with a Regular font, and a display twin below that
            ' leaves WordWrap unset.
            style = Styles.Item("SegmentStyleJ")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter
            style.WordWrap = True

            ' === [ SEGMENT STYLE JDISPLAY ] ==============================================================

            visible = Not Styles.Item("SegmentStyleJDisplay") Is Nothing
            ' The J display style is the last segment style; the header styles that follow use
            ' FixedColor instead of RegularColor.
            style = Styles.Item("SegmentStyleJDisplay")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.BackColor = RegularColor
            style.ForeColor = RegularColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.LeftCenter


            ' === [ FIXED ROW HEADER STYLE  ]  ===========
            visible = Not Styles.Item("FixedRowHeaderStyle") Is Nothing
            ' The row header uses FixedColor, borders on all sides and right-aligned text, which
            ' sets it apart from the left-aligned segment cells.
            style = Styles.Item("FixedRowHeaderStyle")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = FixedColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.RightCenter

            ' === [ FIXED ROW HEADER STYLE LINE ]  ========================================================
            visible = Not Styles.Item("FixedRowHeaderStyleLine") Is Nothing
            ' This header variant draws only horizontal borders, so adjacent row header cells
            ' share no vertical dividing lines.
            style = Styles.Item("FixedRowHeaderStyleLine")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = FixedColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.Horizontal
            style.TextAlign = TextAlignEnum.RightCenter


            ' === [ FIXED COLUMN HEADER STYLE LINE ]  ========================================================
            visible = Not Styles.Item("FixedColumnHeaderStyleLine") Is Nothing
            ' This column header variant draws no borders at all. It keeps the right alignment of
            ' the row headers rather than the centring of the plain column header.
            style = Styles.Item("FixedColumnHeaderStyleLine")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = FixedColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.None
            style.TextAlign = TextAlignEnum.RightCenter

            ' === [ FIXED COLUMN HEADER STYLE ]  =================================================================
            visible = Not Styles.Item("FixedColumnHeaderStyle") Is Nothing
            ' The plain column header is the only style here with centred text, with borders on
            ' all sides.
            style = Styles.Item("FixedColumnHeaderStyle")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            style.BackColor = FixedColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.All
            style.TextAlign = TextAlignEnum.CenterCenter

            ' ================================================================
            ' === [ DATA STYLE  ]  =================================================================

            visible = Not Styles.Item("DataStyle") Is Nothing
            ' DataStyle is configured after the styles that already point to it as parent. Because
            ' inheritance follows the Parent link, children still see these values. No parent is
            ' set here, since DataStyle is the root of the chain.
            style = Styles.Item("DataStyle")
            style.Font = New Font(Me.Font, FontStyle.Regular)
            ' ItemColor with no border gives plain data cells a borderless background distinct
            ' from the segment and header colours.
            style.BackColor = ItemColor
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.None
            style.TextAlign = TextAlignEnum.RightCenter


            ' ===  === [ DROP DOWN STYLE ] ====================================================================
            visible = Not Styles.Item("DropDownStyle") Is Nothing
            ' The net effect is to add DropDownStyle only when it is missing. Traced out: if the
            ' lookup finds it, visible is True, the inner test gives False and nothing is added;
            ' if the lookup gives Nothing, the Else branch adds it. Either way the Item call below
            ' then finds a style.
            If visible Then
                visible = Styles.Item("DropDownStyle") Is Nothing
                If visible Then
                    Styles.Add("DropDownStyle")
                End If

            Else
                Styles.Add("DropDownStyle")
            End If

            style = Styles.Item("DropDownStyle")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)
            ' The pivot style supplies both fore and back colours from its DropDownStyleColor
            ' entry.
            If pivotStyle IsNot Nothing Then
                style.ForeColor = pivotStyle.SolutionStyles.DropDownStyleColor.CellForeColor
                style.BackColor = pivotStyle.SolutionStyles.DropDownStyleColor.CellBackColor
            Else
                ' The fallback sets only BackColor, so without a pivot style the text colour is
                ' left to the style's own value or to DataStyle.
                style.BackColor = Color.FromArgb(233, 239, 255)
            End If
            style.Border.Style = BorderStyleEnum.Flat
            style.Border.Direction = BorderDirEnum.Horizontal
            ' The border colour and width are fixed and are not taken from the pivot style; only
            ' horizontal borders are drawn for docked drop-down cells.
            style.Border.Color = Color.FromArgb(78, 141, 230)
            style.WordWrap = True
            style.Border.Width = 1
            style.TextAlign = TextAlignEnum.LeftCenter

            ' ==============================================
            ' === [ FLOATING DROP DOWN STYLE ] ====================================================================
            visible = Not Styles.Item("FloatingDropDownStyle") Is Nothing
            ' Same add-if-missing logic as for DropDownStyle: an existing FloatingDropDownStyle is
            ' left in place and reused, and a missing one is added.
            If visible Then
                visible = Styles.Item("FloatingDropDownStyle") Is Nothing
                If visible Then
                    Styles.Add("FloatingDropDownStyle")
                End If

            Else
                Styles.Add("FloatingDropDownStyle")
            End If

            ' After the block above, the lookup is expected to find the style, so it can be
            ' configured in place like the others.
            style = Styles.Item("FloatingDropDownStyle")
            If Me.Styles.Contains("DataStyle") Then
                style.Parent = Styles("DataStyle")
            End If
            style.Font = New Font(Me.Font, FontStyle.Regular)

            ' The colours come from the pivot style's FloatingDropDownStyleColor entry, which is
            ' separate from the docked drop-down colours, so the two can differ per solution.
            If pivotStyle IsNot Nothing Then
                style.ForeColor = pivotStyle.SolutionStyles.FloatingDropDownStyleColor.CellForeColor
                style.BackColor = pivotStyle.SolutionStyles.FloatingDropDownStyleColor.CellBackColor
            Else
                style.BackColor = Color.FromArgb(233, 239, 255)
            End If
            style.Border.Style = BorderStyleEnum.Flat
            ' The only difference from DropDownStyle besides the colour source is that borders are
            ' drawn on all sides instead of only horizontally.
            style.Border.Direction = BorderDirEnum.All
            style.Border.Color = Color.FromArgb(78, 141, 230)
            style.WordWrap = True
            style.Border.Width = 1
            style.TextAlign = TextAlignEnum.LeftCenter


        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
