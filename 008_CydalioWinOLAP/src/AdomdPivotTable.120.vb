' Builds pivot grid cell content from static snapshot objects and creates those snapshots from
' ADOMD cells. SetSmartDisplay picks the text, style, image and user data for one grid cell based
' on the exact runtime type of the object it gets. GetLevelTokenSpace builds the indentation
' prefix for member captions. GetStaticCellWithError copies the value, formatted value and a
' DbType from an AdomdClient Cell into a new StaticCell, whose CV and FV fields are what
' SetSmartDisplay reads and reformats.
Imports System.Runtime.CompilerServices
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Extensions.Windows
Imports C1.Win.C1SuperTooltip

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    <MethodImpl(MethodImplOptions.NoInlining)> _
Private Sub SetSmartDisplay(ByVal MyRow As Integer, ByVal MyCol As Integer, ByVal MyData As Object)
        Dim MyMember As StaticMember
        Dim MyMeasure As PivotMeasure
        ' Branches compare exact runtime types, so a subclass of any of these types matches no
        ' case and the cell is left untouched. The Nothing case must come first because the later
        ' cases call GetType on MyData.
        Select Case True
            Case MyData Is Nothing
                Me.SetData(MyRow, MyCol, [String].Empty)
                Me.SetCellStyle(MyRow, MyCol, Me.Styles("FixedRowHeaderStyle"))
                Exit Sub
            Case MyData.GetType Is GetType(StaticEmptyArea)
                'Must be spliter or corner
                Me.SetData(MyRow, MyCol, [String].Empty)
                Me.SetCellStyle(MyRow, MyCol, Me.Styles("FixedRowHeaderStyle"))
                Exit Sub
            Case MyData.GetType Is GetType(StaticHierarchy)
                Me.SetData(MyRow, MyCol, " " & CType(MyData, StaticHierarchy).CP)
                Me.SetUserData(MyRow, MyCol, MyData)
                Me.SetCellStyle(MyRow, MyCol, Me.Styles("FixedRowHeaderStyle"))
                Me.SetCellImage(MyRow, MyCol, Me.ImageList16.Images(57))
                Exit Sub
            Case MyData.GetType Is GetType(StaticMember)
                MyMember = CType(MyData, StaticMember)
                If MyMember.LD > 0 Then
                    ' Indents the caption by depth, for example LD = 2 gives "· · " in front of
                    ' the caption.
                    Me.SetData(MyRow, MyCol, GetLevelTokenSpace(MyMember.LD, "· ") & MyMember.CP)
                Else
                    Me.SetData(MyRow, MyCol, MyMember.CP)
                End If
                Me.SetUserData(MyRow, MyCol, MyData)
                ' Members whose TP is "RSM" get the column header style, and every other member
                ' gets the row header style.
                If MyMember.TP = "RSM" Then
                    Me.SetCellStyle(MyRow, MyCol, Me.Styles("FixedColumnHeaderStyle"))
                Else
                    Me.SetCellStyle(MyRow, MyCol, Me.Styles("FixedRowHeaderStyle"))
                End If
                ' The IsNullOrEmpty guard keeps StartsWith from being called on Nothing. Only
                ' members whose unique name begins with "[Measures]" receive an image.
                If Not String.IsNullOrEmpty(MyMember.UN) AndAlso MyMember.UN.StartsWith("[Measures]") Then
                    Me.SetCellImage(MyRow, MyCol, Me.ImageList16.Images(77))
                End If
                Exit Sub
            Case MyData.GetType Is GetType(StaticCell)
                Dim MyDisplayCell As StaticCell = CType(MyData, StaticCell)
                MyMeasure = Me.GetMeasure(MyRow, MyCol)
                ' FV is shown by default and is replaced only when a measure exists, CV is not
                ' Nothing and a format string is set.
                Me.SetData(MyRow, MyCol, MyDisplayCell.FV)
                If MyMeasure IsNot Nothing Then
                    If MyDisplayCell.CV IsNot Nothing Then
                        If Not String.IsNullOrEmpty(MyMeasure.FormatString) AndAlso MyDisplayCell.CV IsNot Nothing Then
                            If IsNumeric(MyDisplayCell.CV) Then
                                ' For example, CV = 1234.5 with FormatString "#,##0.00" gives
                                ' "1,234.50" (separators follow the current culture). A
                                ' non-numeric CV blanks both FCV and the cell text.
                                MyDisplayCell.FCV = Format(MyDisplayCell.CV, MyMeasure.FormatString)
                                Me.SetData(MyRow, MyCol, MyDisplayCell.FCV)
                            Else
                                MyDisplayCell.FCV = ""
                                Me.SetData(MyRow, MyCol, "")
                            End If
                        End If
                        ' This runs after FormatString, so when both strings are set,
                        ' DisplayFormatString decides the final text and FCV.
                        If Not String.IsNullOrEmpty(MyMeasure.DisplayFormatString) AndAlso MyDisplayCell.CV IsNot Nothing Then
                            If IsNumeric(MyDisplayCell.CV) Then
                                MyDisplayCell.FCV = Format(MyDisplayCell.CV, MyMeasure.DisplayFormatString)
                                Me.SetData(MyRow, MyCol, MyDisplayCell.FCV)
                            Else
                                MyDisplayCell.FCV = ""
                                Me.SetData(MyRow, MyCol, "")
                            End If
                        End If
                    End If
                End If
                Me.SetUserData(MyRow, MyCol, MyData)
                Me.SetCellStyle(MyRow, MyCol, Me.Styles("DataStyle"))
        End Select
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
Private Function GetLevelTokenSpace(ByVal MyDepth As Integer, Optional ByVal MyDelimiter As String = " ") As String
        ' Depth 3 with the default delimiter gives three spaces. A negative depth gives an empty
        ' string because a loop from 1 to a negative bound never runs.
        Dim s As String = [String].Empty
        If MyDepth <> 0 Then
            Dim j As Integer = 1
            For i As Integer = j To MyDepth
                s = s + MyDelimiter
            Next
            Return s
        End If
        Return [String].Empty
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
Private Function GetStaticCellWithError(ByVal MyObject As Object) As Object
        ' A StaticCell is always returned, never Nothing. For Nothing input or anything other than
        ' exactly a Cell, its fields stay at their defaults.
        Dim MyStaticCell As New StaticCell
        If MyObject Is Nothing Then
            Return MyStaticCell
        ElseIf MyObject.GetType IsNot GetType(Cell) Then
            Return MyStaticCell
        End If
        Try
            Dim MyCell As Cell = CType(MyObject, Cell)
            ' When the value is Nothing, FV is not copied either, so the caller sees an empty
            ' snapshot.
            If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then
                MyStaticCell.VA = MyCell.Value
                MyStaticCell.CV = MyCell.Value
                MyStaticCell.FV = CStr(MyCell.FormattedValue)
                ' The first matching type wins. Any other value that IsNumeric accepts falls back
                ' to Double, and otherwise DT keeps its default.
                Select Case True
                    Case TypeOf MyCell.Value Is Boolean
                        MyStaticCell.DT = DbType.Boolean
                    Case TypeOf MyCell.Value Is [String]
                        MyStaticCell.DT = DbType.String
                    Case TypeOf MyCell.Value Is [Double]
                        MyStaticCell.DT = DbType.Double
                    Case TypeOf MyCell.Value Is Decimal
                        MyStaticCell.DT = DbType.Decimal
                    Case TypeOf MyCell.Value Is [Single]
                        MyStaticCell.DT = DbType.Single
                    Case TypeOf MyCell.Value Is Int16
                        MyStaticCell.DT = DbType.Int16
                    Case TypeOf MyCell.Value Is Integer
                        MyStaticCell.DT = DbType.Int32
                    Case TypeOf MyCell.Value Is Int64
                        MyStaticCell.DT = DbType.Int64
                    Case TypeOf MyCell.Value Is UInt16
                        MyStaticCell.DT = DbType.UInt16
                    Case TypeOf MyCell.Value Is UInteger
                        MyStaticCell.DT = DbType.UInt32
                    Case TypeOf MyCell.Value Is UInt64
                        MyStaticCell.DT = DbType.UInt64
                    Case TypeOf MyCell.Value Is Byte
                        MyStaticCell.DT = DbType.Byte
                    Case TypeOf MyCell.Value Is SByte
                        MyStaticCell.DT = DbType.SByte
                    Case TypeOf MyCell.Value Is [Date]
                        MyStaticCell.DT = DbType.DateTime
                    Case TypeOf MyCell.Value Is Guid
                        MyStaticCell.DT = DbType.Guid
                    Case Else
                        If IsNumeric(MyCell.Value) Then
                            MyStaticCell.DT = DbType.Double
                        End If
                End Select
            End If
        Catch ex As Exception
        End Try
        Return MyStaticCell

    End Function

End Class
