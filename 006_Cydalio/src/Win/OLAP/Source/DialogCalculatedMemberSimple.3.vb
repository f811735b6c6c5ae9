Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

Partial Public Class DialogCalculatedMemberSimple
    Inherits C1RibbonForm
    Implements IColorSchema

    ''' <summary>
    ''' Keeps the dialog open unless both member sets and both MDX strings exist. The expression is
    ''' stored as pipe-separated tokens, each followed by "|".
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim boResult As Boolean
        Dim iOperation As Integer
        Dim boExtraObjects As Boolean

        mvarMdxCommand = String.Empty

        Try
            boResult = M1.Count <= 0
            If boResult Then Return

            boResult = M2.Count <= 0
            If boResult Then Return

            boResult = String.IsNullOrEmpty(mvarMdx1)
            If boResult Then Return

            boResult = String.IsNullOrEmpty(mvarMdx2)
            If boResult Then Return

            iOperation = ComboBoxOperation.SelectedIndex

            ' The operation list index picks the formula. An index outside 0 to 5 leaves the
            ' command empty, so the dialog does not close.
            Select Case iOperation
                Case 0
                    ' With A and B as the two MDX strings, index 0 gives "A|+|B|".
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "+|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                Case 1
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "-|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                ' (A - B) / A gives "(|A|-|B|)|/|A|".
                Case 2
                    mvarMdxCommand = mvarMdxCommand & "(|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "-|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"
                    mvarMdxCommand = mvarMdxCommand & ")|"
                    mvarMdxCommand = mvarMdxCommand & "/|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"

                Case 3
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "/|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                ' (A - B) / B has the same tokens as index 2, but divides by B.
                Case 4
                    mvarMdxCommand = mvarMdxCommand & "(|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "-|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"
                    mvarMdxCommand = mvarMdxCommand & ")|"
                    mvarMdxCommand = mvarMdxCommand & "/|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                Case 5
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "*|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

            End Select

        Catch ex As Exception
        End Try

        ' Only a built expression closes the dialog. Cancelled or incomplete input leaves it open.
        boResult = Not String.IsNullOrEmpty(mvarMdxCommand)

        If boResult Then

            boExtraObjects = mvarExtraObjects

            ' Without extra objects, the dialog closes as OK without creating a member here.
            If boExtraObjects Then

                Try
                    Dim boCheck As Boolean = String.IsNullOrEmpty(TextBoxName.Text.Trim)

                    ' Returning here keeps the dialog open so the user can correct the name.
                    If boCheck Then
                        MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If

                    boCheck = Not IsNameUnique()

                    If boCheck Then
                        MessageBox.Show("Calculated member by this name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If

                    boCheck = mvarHierarchy.HasLevels

                    ' The member is created only when the hierarchy has levels, and it is attached
                    ' to the first level.
                    If boCheck Then
                        'add a new calculated member
                        Me.mvarCalculatedMember = New Cydalio.Connectors.Olap.CalculatedMember(CType(mvarHierarchy.Levels.FirstItem, Level))
                        mvarCalculatedMember.Mdx = mvarMdxCommand
                        mvarCalculatedMember.Name = GetMemberName()
                        mvarCalculatedMember.Caption = GetMemberCaption()
                    End If

                    boCheck = Not String.IsNullOrEmpty(TextBoxFormatString.Text)

                    If boCheck Then
                        mvarCalculatedMember.FormatString = TextBoxFormatString.Text
                    Else
                        mvarCalculatedMember.FormatString = String.Empty
                    End If

                    ' A sort number of 0 means none and is stored as an empty string. A value of 5
                    ' is stored as "5".
                    boCheck = NumericSortNumber.Value > 0

                    If boCheck Then
                        Dim iSortNumber As Integer = CInt(NumericSortNumber.Value)
                        mvarCalculatedMember.SortNumber = iSortNumber.ToString()
                    Else
                        mvarCalculatedMember.SortNumber = String.Empty
                    End If

                Catch ex As Exception
                End Try

            End If

            mvarDialogOk = True

            Close()

        End If

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        mvarDialogOk = False

        Close()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Does nothing unless the hierarchy exists and has at least one member.
    ''' </summary>
    Private Sub OnButtonSelectM1(ByVal sender As Object, ByVal e As EventArgs)

        Dim boResult As Boolean

        boResult = mvarHierarchy Is Nothing
        If boResult Then Return

        boResult = mvarHierarchy.Members Is Nothing
        If boResult Then Return

        'has members?
        boResult = mvarHierarchy.Members.Count <= 0
        If boResult Then Return

        Dim m1 As New ParserObjects
        Dim mdx As String = String.Empty
        Dim mdx1 As String = String.Empty
        Dim mdxAggregate As String

        Dim osfm As DialogSelectFilterMembers = New DialogSelectFilterMembers(mvarHierarchy _
                               , OlapConnection, True)

        Try
            ' Raises the picker's depth to at least the parser's limit and never lowers it.
            boResult = osfm.MaxDepth < MdxParser.MaxDepth

            If boResult Then
                osfm.MaxDepth = MdxParser.MaxDepth
            End If

            osfm.ImageList = ImageList16
            osfm.IsM1 = True
            osfm.ShowDialog(Me)

            boResult = osfm.DialogOk

            If boResult Then
                'parser objects
                m1 = osfm.M1
                mdx = osfm.GetMdx
                mdx1 = osfm.GetMdxMembers
            End If

            ' m1 starts empty, so cancelling the picker fails this check and keeps the previous
            ' selection.
            boResult = Not m1 Is Nothing AndAlso m1.Count > 0 _
                       AndAlso Not String.IsNullOrEmpty(mdx) _
                       AndAlso Not String.IsNullOrEmpty(mdx1)

            If boResult Then

                MdxParser.Mdx = Trim(mdx)
                MdxParser.Parse(m1)

                mdx1 = Trim(mdx1)

                ' More than one member is wrapped in Aggregate({...}) so the set yields one value
                ' for the arithmetic.
                boResult = m1.Count > 1

                If boResult Then
                    mdxAggregate = String.Empty
                    mdxAggregate = mdxAggregate & "Aggregate" & vbCrLf
                    mdxAggregate = mdxAggregate & "(" & vbCrLf
                    mdxAggregate = mdxAggregate & "{" & vbCrLf
                    mdxAggregate = mdxAggregate & mdx1 & vbCrLf
                    mdxAggregate = mdxAggregate & "}" & vbCrLf
                    mdxAggregate = mdxAggregate & ")" & vbCrLf
                    mdx1 = mdxAggregate
                End If

                mvarMdx1 = mdx1
                mvarM1 = m1

            End If

        Finally
            ' Runs even when parsing throws, so the picker is always disposed.
            boResult = Not osfm Is Nothing

            If boResult Then osfm.Dispose()
        End Try

    End Sub

End Class
End Namespace
