Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports Microsoft.AnalysisServices.AdomdClient
#If Achieve = False Then
Imports Cydalio.Win.Forms
#End If
Imports Cydalio.Common.SharedModule

Partial Public Class AdomdPivotTable
	Inherits PivotTable

    Private mvarCellPivotStyles As PivotStyles
    ''' <summary>
    ''' Created on first use. It holds the styles built for cells, keyed by their BuildString.
    ''' </summary>
    Private ReadOnly Property CellPivotStyles() As PivotStyles
        Get
            If mvarCellPivotStyles Is Nothing Then
                mvarCellPivotStyles = New PivotStyles
            End If
            Return mvarCellPivotStyles
        End Get
    End Property

    Private Function GetCellStyleFromOle(ByVal myCell As Cell) As C1.Win.C1FlexGrid.CellStyle
        Dim myColor As System.Drawing.Color
        Dim myFont As System.Drawing.Font
        Dim myNormalStyle As CellStyle
        Dim myFileStyle As CellStyle
        Dim myBackColor As System.Drawing.Color
        Dim myCellStyle As PivotStyle
        Dim myFore As Object
        Dim myBack As Object
        Dim myFontName As Object
        Dim myFontSize As Object
        Dim myFontFlags As Object

        myNormalStyle = mvarGrid.Styles("DataStyle")
        myColor = myNormalStyle.ForeColor
        myBackColor = myNormalStyle.BackColor
        myFont = myNormalStyle.Font

        ' A property can be missing from the cell, or present with a null value. Either way the
        ' DataStyle colour stays.
        If Not myCell.Properties("FORE_COLOR") Is Nothing Then
            myFore = myCell.Properties("FORE_COLOR").Value
            If Not myFore Is Nothing Then
                ' FromOle reads the integer as an OLE colour value.
                myColor = ColorTranslator.FromOle(CInt(myFore))
            End If
        End If

        If Not myCell.Properties("BACK_COLOR") Is Nothing Then
            myBack = myCell.Properties("BACK_COLOR").Value
            If Not myBack Is Nothing Then
                myBackColor = ColorTranslator.FromOle(CInt(myBack))
            End If
        End If

        If Not myCell.Properties("FONT_NAME") Is Nothing Then
            myFontName = myCell.Properties("FONT_NAME").Value
        End If

        If Not myCell.Properties("FONT_SIZE") Is Nothing Then
            myFontSize = myCell.Properties("FONT_SIZE").Value
        End If

        If Not myCell.Properties("FONT_FLAGS") Is Nothing Then
            myFontFlags = myCell.Properties("FONT_FLAGS").Value
            If Not myFontFlags Is Nothing AndAlso IsNumeric(myFontFlags) Then
                ' Each flag value maps to one FontStyle, for example 3 to Bold Or Italic. Any
                ' other value keeps the DataStyle font.
                Select Case CInt(myFontFlags)
                    Case 2
                        ' Built from the DataStyle font, so only the style changes and the face
                        ' and size stay the same.
                        myFont = New Font(myNormalStyle.Font, FontStyle.Italic)
                    Case 0
                        myFont = New Font(myNormalStyle.Font, FontStyle.Regular)
                    Case 1
                        myFont = New Font(myNormalStyle.Font, FontStyle.Bold)
                    Case 8
                        myFont = New Font(myNormalStyle.Font, FontStyle.Strikeout)
                    Case 4
                        myFont = New Font(myNormalStyle.Font, FontStyle.Underline)
                    Case 3
                        myFont = New Font(myNormalStyle.Font, FontStyle.Bold Or FontStyle.Italic)
                End Select
            End If
        End If

        ' Cells without their own formatting share DataStyle itself, so they add no grid style.
        If myColor.Equals(myNormalStyle.ForeColor) AndAlso myBackColor.Equals(myNormalStyle.BackColor) AndAlso myFont.Equals(myNormalStyle.Font) Then
            Return myNormalStyle
        End If

        ' The style is added to the grid first because BuildString is the lookup key. If a match
        ' is found below, it is removed again, so each distinct format keeps a single grid style.
        myFileStyle = mvarGrid.Styles.Add(GetUniqueName(False, True))
        myFileStyle.MergeWith(myNormalStyle)

        If Not myFont Is Nothing Then
            myFileStyle.Font = myFont
        End If
        If Not myColor.Equals(myNormalStyle.ForeColor) Then
            myFileStyle.ForeColor = myColor
        End If
        If Not myBackColor.Equals(myNormalStyle.BackColor) Then
            myFileStyle.BackColor = myBackColor
        End If

        ' Equal formatting gives an equal BuildString, so a style made for an earlier cell is
        ' returned instead of this copy.
        myCellStyle = CellPivotStyles.Item(myFileStyle.BuildString())
        If Not myCellStyle Is Nothing Then
            mvarGrid.Styles.Remove(myFileStyle)
            Return mvarGrid.Styles(myCellStyle.Name)
        End If

        ' Checked after this grid's own styles, so a matching default pivot style is reused rather
        ' than duplicated.
        myCellStyle = DefaultPivotStyles.Item(myFileStyle.BuildString())
        If Not myCellStyle Is Nothing Then
            mvarGrid.Styles.Remove(myFileStyle)
            Return mvarGrid.Styles(myCellStyle.Name)
        End If

        ' Registering under the style's name lets later cells with the same format find it.
        CellPivotStyles.Add(myFileStyle.Name, GetType(String), myFileStyle.BuildString())
        Return myFileStyle

    End Function


    ''' <summary>
    ''' Writes the server formatting straight onto a new grid style, then returns a registered style
    ''' when one has the same BuildString.
    ''' </summary>
    Private Function GetCellStyleFromOle2(ByVal myCell As Cell) As C1.Win.C1FlexGrid.CellStyle
        Dim myCellStyle As PivotStyle
        Dim myFileStyle As CellStyle
        Dim myFore As Object
        Dim myBack As Object
        Dim myFontName As Object
        Dim myFontSize As Object
        Dim myFontFlags As Object

        myFileStyle = mvarGrid.Styles.Add(GetUniqueName(False, True))
        myFileStyle.MergeWith(mvarGrid.Styles.Add("DataStyle"))

        If Not myCell.Properties("FORE_COLOR") Is Nothing Then
            myFore = myCell.Properties("FORE_COLOR").Value
            If Not myFore Is Nothing Then
                myFileStyle.ForeColor = ColorTranslator.FromOle(CInt(myFore))
            End If
        End If

        If Not myCell.Properties("BACK_COLOR") Is Nothing Then
            myBack = myCell.Properties("BACK_COLOR").Value
            If Not myBack Is Nothing Then
                myFileStyle.BackColor = ColorTranslator.FromOle(CInt(myBack))
            End If
        End If

        If Not myCell.Properties("FONT_NAME") Is Nothing Then
            myFontName = myCell.Properties("FONT_NAME").Value
        End If

        If Not myCell.Properties("FONT_SIZE") Is Nothing Then
            myFontSize = myCell.Properties("FONT_SIZE").Value
        End If

        If Not myCell.Properties("FONT_FLAGS") Is Nothing Then
            myFontFlags = myCell.Properties("FONT_FLAGS").Value
            If Not myFontFlags Is Nothing AndAlso IsNumeric(myFontFlags) Then
                ' Flags are applied to the font the new style already holds.
                Select Case CInt(myFontFlags)
                    Case 2
                        myFileStyle.Font = New Font(myFileStyle.Font, FontStyle.Italic)
                    Case 1
                        myFileStyle.Font = New Font(myFileStyle.Font, FontStyle.Bold)
                    Case 4
                        myFileStyle.Font = New Font(myFileStyle.Font, FontStyle.Underline)
                    Case 3
                        myFileStyle.Font = New Font(myFileStyle.Font, FontStyle.Bold Or FontStyle.Italic)
                    Case 0
                        myFileStyle.Font = New Font(myFileStyle.Font, FontStyle.Regular)
                    Case 8
                        myFileStyle.Font = New Font(myFileStyle.Font, FontStyle.Strikeout)
                End Select
            End If
        End If

        myCellStyle = CellPivotStyles.Item(myFileStyle.BuildString())
        If Not myCellStyle Is Nothing Then
            Return mvarGrid.Styles(myCellStyle.Name)
        End If

        myCellStyle = DefaultPivotStyles.Item(myFileStyle.BuildString())
        If Not myCellStyle Is Nothing Then
            Return mvarGrid.Styles(myCellStyle.Name)
        End If

        CellPivotStyles.Add(myFileStyle.Name, GetType(String), myFileStyle.BuildString())
        Return myFileStyle
    End Function

End Class
