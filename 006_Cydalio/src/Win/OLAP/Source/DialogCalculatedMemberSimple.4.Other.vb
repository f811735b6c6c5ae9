' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Connector
Imports Cydalio.OlapParser
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Langauge
Imports Cydalio.Common.Configuration
Imports C1.Win.C1FlexGrid.VisualStyle

Namespace Win.OLAP.Source
Partial Public Class DialogCalculatedMemberSimple

' Moved out of DialogCalculatedMemberSimple.4.vb: the second member picker, the format picker, ShowExtraObjects and IsValidName, which nothing
' calls or wires, written for another designer of the dialog (InputOption11 as the operator icon, FormatBox1, LabelExtraObjects/GroupHeaderExtraObjects)
' and another member picker (DialogSelectFilterMembers.IsM1/M1/GetMdx/MaxDepth, OlapConnection, MdxParser) and parser model (PivotTable.MDXParser, ParserObject.Element).

    Private Sub OnButtonSelectM2(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Picks the second member through the filter-member picker. On a complete pick it fills
        ' TextBoxM2, with the caption as text and the parser objects as Tag, and sets mvarMdx2 and
        ' mvarM2 together.
        Dim Name As String
        Dim Expression As String
        Dim M2 As ParserObjects
        Dim Dialog As DialogSelectFilterMembers
        Dim Result As String
        Dim bGenerated As Boolean

        ' Without a hierarchy that has at least one level nothing happens, and any earlier pick
        ' stays.
        If mvarHierarchy Is Nothing Then Exit Sub
        If mvarHierarchy.Levels Is Nothing Then Exit Sub
        If mvarHierarchy.Levels.Count <= 0 Then Exit Sub

        M2 = New ParserObjects
        Name = String.Empty
        Expression = String.Empty

        ' The picker allows several members, is at least as wide as TextBoxM2, and is disposed in
        ' Finally whatever the outcome.
        Dialog = New DialogSelectFilterMembers(mvarHierarchy, FindForm, True)
        Try
            If Dialog.Width < TextBoxM2.Width Then Dialog.Width = TextBoxM2.Width
            Dialog.ImageList = ImageList16
            Dialog.MultiSelect = True
            Dialog.ShowDialog(Me)

            If Dialog.OK Then
                M2 = Dialog.ParserObjects
                Name = Dialog.Caption
                Expression = Dialog.MDX
            End If

            ' A cancelled picker leaves M2 empty and Name blank, so this is False and the text
            ' box, tag and fields keep their earlier values.
            bGenerated = M2 IsNot Nothing AndAlso M2.Count > 0 AndAlso Not String.IsNullOrEmpty(Name) AndAlso Not String.IsNullOrEmpty(Expression)

            If bGenerated Then
                TextBoxM2.Text = Trim(Name)
                TextBoxM2.Tag = M2
                Expression = Trim(Expression)

                ' Several members are combined into one aggregate
                If M2.Count > 1 Then
                    ' With two members and Expression "[A],[B]", the result is Aggregate, (, {,
                    ' [A],[B], }, ) on separate lines, each ending in vbNewLine; a single member
                    ' keeps its trimmed expression as it is.
                    Result = String.Empty
                    Result &= "Aggregate" & vbNewLine
                    Result &= "(" & vbNewLine
                    Result &= "{" & vbNewLine
                    Result = Result & Expression & vbNewLine
                    Result &= "}" & vbNewLine
                    Result &= ")" & vbNewLine
                    Expression = Result
                End If

                mvarMdx2 = Expression
                mvarM2 = M2
            End If
        Finally
            If Not Dialog Is Nothing Then Dialog.Dispose()
        End Try

    End Sub

    Private Sub ButtonSelectFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DialogName As FormFormat
        Dim bOK As Boolean
        DialogName = New FormFormat(FindForm)
        Try
            DialogName.ShowDialog(Me)
            bOK = DialogName.OK

            ' Cancel leaves FormatBox1 untouched; the Finally still disposes the dialog.
            If Not bOK Then Exit Sub

            FormatBox1.Text = DialogName.Format

        Finally
            bOK = Not DialogName Is Nothing
            If bOK Then DialogName.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the caller that IsValidName later checks, and shows the extra-objects label and group
    ''' header, both disabled.
    ''' </summary>
    Public Sub ShowExtraObjects(ByVal MyCaller As Object)
        mvarExtraObjects = True
        mvarCaller = MyCaller

        LabelExtraObjects.Enabled = False
        LabelExtraObjects.Visibility = C1.Win.C1InputPanel.Visibility.Visible

        GroupHeaderExtraObjects.Enabled = False
        GroupHeaderExtraObjects.Visibility = C1.Win.C1InputPanel.Visibility.Visible
    End Sub

    Private Function IsValidName() As Boolean
        Dim Name As String
        Dim Objects As ParserObjects
        Dim Pivot As PivotTable
        Dim Item As ParserObject
        Dim Member As CalculatedMember

        ' Without a caller from ShowExtraObjects, no name is accepted.
        If mvarCaller Is Nothing Then Return False

        Name = TextBoxName.Text
        Select Case True
            ' Only a caller whose direct base type is PivotTable is checked; any other caller
            ' falls out of the Select, and the name counts as valid.
            Case mvarCaller.GetType().BaseType Is GetType(PivotTable)
                Pivot = CType(mvarCaller, PivotTable)
                ' A pivot without a parser rejects the name, while a parser with no calculated
                ' members accepts it.
                If Pivot.MDXParser Is Nothing Then Return False

                Objects = Pivot.MDXParser.GetObjects(ParserObjectEnum.CalculatedMember)
                If Objects Is Nothing Then Return True
                If Objects.Count <= 0 Then Return True

                ' A calculated member with the same name must not exist
                For Each Item In Objects
                    If Item.Element IsNot Nothing AndAlso Item.Element.GetType() Is GetType(CalculatedMember) Then
                        Member = CType(Item.Element, CalculatedMember)
                        ' String.Equals here is ordinal and case-sensitive, so a name that differs
                        ' only in case, such as Sales against sales, passes.
                        If String.Equals(Member.Name, Name) Then Return False
                    End If
                Next
        End Select

        Return True
    End Function

End Class
End Namespace
