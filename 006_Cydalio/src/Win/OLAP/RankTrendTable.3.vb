' Builds the grid's named cell styles for header, data, rank and graph cells, backed by the
' PivotStyles store. For each of fourteen names, an existing grid style is first removed. Then
' either the style is rebuilt from the serialized string held under the same name in PivotStyles,
' or it gets built-in defaults whose serialized form is written back. Writing back means the next
' call takes the stored branch and parses exactly what was saved. DataStyle is built before every
' style that merges it, so the data, rank and graph styles can copy its settings and then override
' a few.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Namespace Win.OLAP

    Partial Public MustInherit Class RankTrendTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>
        ''' Meant to be called again whenever styles must be rebuilt. Each call recreates all
        ''' fourteen styles, so cell assignments that refer to these names pick up the new settings.
        ''' </summary>
        Protected Sub PrepareTableStyles()
            ' Every style name is cleared first, so the Styles.Add calls below start from new
            ' styles. Without this, a repeated call would not rebuild from stored or default
            ' values and could build on what the last call left.
            If Not Me.Styles("FixedRowHeaderStyle") Is Nothing Then
                Me.Styles.Remove("FixedRowHeaderStyle")
            End If
            If Not Me.Styles("FixedColumnHeaderStyle") Is Nothing Then
                Me.Styles.Remove("FixedColumnHeaderStyle")
            End If
            If Not Me.Styles("FixedRowHeaderStyleLine") Is Nothing Then
                Me.Styles.Remove("FixedRowHeaderStyleLine")
            End If
            If Not Me.Styles("FixedColumnHeaderStyleLine") Is Nothing Then
                Me.Styles.Remove("FixedColumnHeaderStyleLine")
            End If
            If Not Me.Styles("DataStyle") Is Nothing Then
                Me.Styles.Remove("DataStyle")
            End If
            If Not Me.Styles("DataStyleDataActual") Is Nothing Then
                Me.Styles.Remove("DataStyleDataActual")
            End If
            If Not Me.Styles("DataStyleDataTrend") Is Nothing Then
                Me.Styles.Remove("DataStyleDataTrend")
            End If
            If Not Me.Styles("DataStyleRankAbsolute") Is Nothing Then
                Me.Styles.Remove("DataStyleRankAbsolute")
            End If
            If Not Me.Styles("DataStyleRankRelative") Is Nothing Then
                Me.Styles.Remove("DataStyleRankRelative")
            End If
            If Not Me.Styles("DataStyleRankSkyBlue") Is Nothing Then
                Me.Styles.Remove("DataStyleRankSkyBlue")
            End If
            If Not Me.Styles("DataStyleRankCoral") Is Nothing Then
                Me.Styles.Remove("DataStyleRankCoral")
            End If
            If Not Me.Styles("DataStyleRankGoldenRod") Is Nothing Then
                Me.Styles.Remove("DataStyleRankGoldenRod")
            End If
            If Not Me.Styles("DataStyleRankGraph") Is Nothing Then
                Me.Styles.Remove("DataStyleRankGraph")
            End If
            If Not Me.Styles("DataStyleDataGraph") Is Nothing Then
                Me.Styles.Remove("DataStyleDataGraph")
            End If

            ' Both variables are reused for each style in turn. pStyle holds the stored entry
            ' looked up by name, and style holds the grid style being built.
            Dim pStyle As PivotStyle = Nothing
            Dim style As CellStyle = Nothing

            'Fixed row header
            pStyle = Me.PivotStyles("FixedRowHeaderStyle")
            ' The defaults are used when there is no stored entry, when its value is Nothing, or
            ' when its value converts to an empty string. Only a non-empty stored string is
            ' parsed.
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("FixedRowHeaderStyle")
                ' Copies the grid's current font family and size in regular weight, so header text
                ' follows the control's font but is never bold or italic.
                style.Font = New Font(Me.Font, FontStyle.Regular)
                style.BackColor = SystemColors.Control
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.CenterCenter
                style.WordWrap = True
                style.Border.Color = SystemColors.ControlDark
                style.Border.Direction = BorderDirEnum.Horizontal
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
                ' The built style is saved as its serialized string. From then on this name has a
                ' non-empty stored value, and later calls use the parse branch instead of these
                ' defaults.
                Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), style.BuildString)
            Else
                ' The stored string is the only source of the style's settings here. Nothing is
                ' merged or defaulted, so any element missing from the string is left unset.
                style = Me.Styles.Add("FixedRowHeaderStyle")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Fixed column header
            pStyle = Me.PivotStyles("FixedColumnHeaderStyle")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("FixedColumnHeaderStyle")
                style.Font = New Font(Me.Font, FontStyle.Regular)
                style.BackColor = SystemColors.Control
                style.ForeColor = SystemColors.ControlText
                ' The only difference from the row header default is the text alignment:
                ' left-centered here, centered there.
                style.TextAlign = TextAlignEnum.LeftCenter
                style.WordWrap = True
                style.Border.Color = SystemColors.ControlDark
                style.Border.Direction = BorderDirEnum.Horizontal
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("FixedColumnHeaderStyle")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Data
            pStyle = Me.PivotStyles("DataStyle")
            ' DataStyle must exist before the actual, trend, rank and graph styles below, because
            ' each default of theirs calls MergeWith on it. Both branches add it, so it is always
            ' present by then.
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyle")
                style.Font = New Font(Me.Font, FontStyle.Regular)
                style.BackColor = Color.White
                style.ForeColor = SystemColors.ControlText
                ' Data cells right-align and use a light gray horizontal border, which sets them
                ' apart from the control-colored header cells.
                style.TextAlign = TextAlignEnum.RightCenter
                style.Border.Color = Color.LightGray
                style.Border.Direction = BorderDirEnum.Horizontal
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
                Me.PivotStyles.SetProperty("DataStyle", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyle")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Fixed row header line
            pStyle = Me.PivotStyles("FixedRowHeaderStyleLine")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("FixedRowHeaderStyleLine")
                style.Font = New Font(Me.Font, FontStyle.Regular)
                ' The two line variants have the same defaults. They differ from the plain headers
                ' only by fixed RGB back and border colors.
                style.BackColor = Color.FromArgb(234, 239, 247)
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.CenterCenter
                style.WordWrap = True
                style.Border.Color = Color.FromArgb(152, 186, 230)
                style.Border.Direction = BorderDirEnum.Horizontal
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("FixedRowHeaderStyleLine")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Fixed column header line
            pStyle = Me.PivotStyles("FixedColumnHeaderStyleLine")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("FixedColumnHeaderStyleLine")
                style.Font = New Font(Me.Font, FontStyle.Regular)
                style.BackColor = Color.FromArgb(234, 239, 247)
                style.ForeColor = SystemColors.ControlText
                style.TextAlign = TextAlignEnum.CenterCenter
                style.WordWrap = True
                style.Border.Color = Color.FromArgb(152, 186, 230)
                style.Border.Direction = BorderDirEnum.Horizontal
                style.Border.Style = BorderStyleEnum.Flat
                style.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("FixedColumnHeaderStyleLine")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Actual values
            pStyle = Me.PivotStyles("DataStyleDataActual")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleDataActual")
                ' MergeWith copies DataStyle's settings into the new style, and the lines after it
                ' override some of them. For example, this style keeps DataStyle's right-centered
                ' text and 1-pixel horizontal border but takes a ControlDark border color instead
                ' of LightGray.
                style.MergeWith(Me.Styles("DataStyle"))
                style.BackColor = Color.White
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                ' The string is built after the merge, so it carries DataStyle's settings as they
                ' were at this point. A later change to the stored DataStyle string does not reach
                ' this style once this value is saved.
                Me.PivotStyles.SetProperty("DataStyleDataActual", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleDataActual")
                ' On the parse branch DataStyle is not merged in. This style's look comes only
                ' from its own saved string, so the stored strings are independent of each other.
                style.ParseString(CStr(pStyle.Value))
            End If

            'Trend values
            pStyle = Me.PivotStyles("DataStyleDataTrend")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleDataTrend")
                style.MergeWith(Me.Styles("DataStyle"))
                ' Actual and trend values share the same defaults, a white background with black
                ' text. They can only diverge through their stored strings.
                style.BackColor = Color.White
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyleDataTrend", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleDataTrend")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Absolute rank
            pStyle = Me.PivotStyles("DataStyleRankAbsolute")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleRankAbsolute")
                style.MergeWith(Me.Styles("DataStyle"))
                style.BackColor = Color.White
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyleRankAbsolute", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleRankAbsolute")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Relative rank
            pStyle = Me.PivotStyles("DataStyleRankRelative")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleRankRelative")
                style.MergeWith(Me.Styles("DataStyle"))
                ' The relative rank default differs from the absolute rank only by its light
                ' yellow background, which keeps the two rank kinds apart.
                style.BackColor = Color.LightYellow
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyleRankRelative", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleRankRelative")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Rank sky blue
            pStyle = Me.PivotStyles("DataStyleRankSkyBlue")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleRankSkyBlue")
                style.MergeWith(Me.Styles("DataStyle"))
                ' Sky blue, coral and goldenrod are three rank highlight styles. Their defaults
                ' differ only in back color; everything else comes from DataStyle plus a
                ' ControlDark flat border.
                style.BackColor = Color.SkyBlue
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyleRankSkyBlue", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleRankSkyBlue")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Rank coral
            pStyle = Me.PivotStyles("DataStyleRankCoral")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleRankCoral")
                style.MergeWith(Me.Styles("DataStyle"))
                style.BackColor = Color.Coral
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyleRankCoral", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleRankCoral")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Rank golden rod
            pStyle = Me.PivotStyles("DataStyleRankGoldenRod")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleRankGoldenRod")
                style.MergeWith(Me.Styles("DataStyle"))
                style.BackColor = Color.Goldenrod
                style.ForeColor = Color.Black
                style.Border.Color = SystemColors.ControlDark
                style.Border.Style = BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyleRankGoldenRod", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleRankGoldenRod")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Rank graph
            pStyle = Me.PivotStyles("DataStyleRankGraph")
            ' The two graph styles keep DataStyle's borders, alignment and colors and override
            ' only the back color. They set no separate border color or text color.
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleRankGraph")
                style.MergeWith(Me.Styles("DataStyle"))
                style.BackColor = Color.White
                Me.PivotStyles.SetProperty("DataStyleRankGraph", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleRankGraph")
                style.ParseString(CStr(pStyle.Value))
            End If

            'Data graph
            pStyle = Me.PivotStyles("DataStyleDataGraph")
            If pStyle Is Nothing OrElse pStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(pStyle.Value)) Then
                style = Me.Styles.Add("DataStyleDataGraph")
                style.MergeWith(Me.Styles("DataStyle"))
                style.BackColor = Color.White
                ' As with every default, the merged settings are stored under the same name, so
                ' this style takes the parse branch on the next call.
                Me.PivotStyles.SetProperty("DataStyleDataGraph", GetType(String), style.BuildString)
            Else
                style = Me.Styles.Add("DataStyleDataGraph")
                ' This is the last style built. After the method returns, all fourteen names exist
                ' in Styles whichever branch each one took.
                style.ParseString(CStr(pStyle.Value))
            End If
        End Sub

    End Class
End Namespace
