' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them), resting on names of another design.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Partial Public Class DataRankAnalysis
    Inherits ListView
    Implements ISuperToolTip, IColorSchema, ILicense

    ''' <summary>
    ''' Turns an OLAP object into checked rows of this list, then asks the owner to refresh its
    ''' data. The object's exact runtime type picks the branch. A hierarchy with levels opens a
    ''' design dialog, and each parser object the dialog returns goes to AddPivotMember. A hierarchy
    ''' without levels is wrapped in a single parser object and goes to AddPivotMember the same way.
    ''' Every other listed type becomes one checked item whose text is its column caption and whose
    ''' Tag holds the object itself, while a Nothing input returns before any refresh.
    ''' </summary>
    Friend Sub AddPivotItem(ByRef MyDataObject As Object)

        Dim lvwLevel As ListViewItem
        Dim lvwMember As ListViewItem
        Dim lvwMeasure As ListViewItem
        Dim lvwCVMember As ListViewItem
        Dim lvwRange As ListViewItem
        Dim lvwTimeMember As ListViewItem
        Dim lvwCalcMember As ListViewItem

        Dim lvwCalcSet As ListViewItem
        Dim lvwNamedSet As ListViewItem

        Dim mvarParserObj As ParserObject

        Dim mvarHie As Hierarchy
        Dim mvarParserObjs As Cydalio.OlapParser.ParserObjects

        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        ' Each Case compares exact types with Is, so an instance of a subclass of a listed type
        ' matches no branch and adds nothing, though the refresh at the end still runs.
        Select Case True

            Case MyDataObject.GetType Is GetType(Hierarchy)

                mvarHie = CType(MyDataObject, Hierarchy)
                ' The collection starts empty so the no-levels branch can add to it, and so a
                ' cancelled dialog leaves nothing to add.
                mvarParserObjs = New Cydalio.OlapParser.ParserObjects

                If mvarHie.HasLevels Then
                    Using mvarParser As New DialogDesignHierarchy(Me, mvarHie, Nothing, CType(Me.mvarOwner.DataImages, ImageList), Me.mvarOwner.ColorScheme, Me)
                        With mvarParser
                            ' No preselected members are passed to the dialog before it runs its
                            ' configuration step.
                            .SelectedMembers = Nothing
                            .UpdateConfiguration()
                            ' The dialog's Result is taken only when Execute returns True;
                            ' otherwise the empty collection from above is kept. The Using block
                            ' disposes the dialog on both paths.
                            If .Execute Then
                                mvarParserObjs = CType(.Result, Cydalio.OlapParser.ParserObjects)
                            End If
                        End With
                    End Using
                Else
                    mvarParserObjs.Add(New ParserObject(mvarHie))
                End If

                ' The Nothing check covers a dialog Result that casts to Nothing, and the count
                ' check skips the loop when nothing was chosen.
                If Not mvarParserObjs Is Nothing AndAlso mvarParserObjs.Count > 0 Then
                    For Each mvarParserObj In mvarParserObjs
                        AddPivotMember(mvarParserObj)
                    Next
                End If

            Case MyDataObject.GetType Is GetType(Level)
                lvwLevel = New ListViewItem
                With lvwLevel
                    ' Only levels take their icon from a lookup on their level type; the other
                    ' branches set a fixed image index, and some types share the same index.
                    .ImageIndex = GetLevelImageIndex(CType(MyDataObject, Level).LevelType)
                    .Text = CType(MyDataObject, Level).ToColumnCaption
                    .Tag = CType(MyDataObject, Level)
                    ' Every item this method adds starts checked.
                    .Checked = True
                End With
                Me.Items.Add(lvwLevel)

            Case MyDataObject.GetType Is GetType(Member)
                lvwMember = New ListViewItem
                With lvwMember
                    .ImageIndex = 82
                    .Text = CType(MyDataObject, Member).ToColumnCaption
                    .Tag = CType(MyDataObject, Member)
                    .Checked = True
                End With
                Me.Items.Add(lvwMember)

            Case MyDataObject.GetType Is GetType(Measure)
                lvwMeasure = New ListViewItem
                With lvwMeasure
                    .ImageIndex = 77
                    .Text = CType(MyDataObject, Measure).ToColumnCaption
                    .Tag = CType(MyDataObject, Measure)
                    .Checked = True
                End With
                Me.Items.Add(lvwMeasure)

            Case MyDataObject.GetType Is GetType(CVMember)
                lvwCVMember = New ListViewItem
                With lvwCVMember
                    .ImageIndex = 84
                    .Text = CType(MyDataObject, CVMember).ToColumnCaption
                    .Tag = CType(MyDataObject, CVMember)
                    .Checked = True
                End With
                Me.Items.Add(lvwCVMember)

            Case MyDataObject.GetType Is GetType(CVRangeMember)
                lvwRange = New ListViewItem
                With lvwRange
                    .ImageIndex = 89
                    .Text = CType(MyDataObject, CVRangeMember).ToColumnCaption
                    .Tag = CType(MyDataObject, CVRangeMember)
                    .Checked = True
                End With
                Me.Items.Add(lvwRange)

            Case MyDataObject.GetType Is GetType(CVTimeMember)
                lvwTimeMember = New ListViewItem
                With lvwTimeMember
                    .ImageIndex = 84
                    .Text = CType(MyDataObject, CVTimeMember).ToColumnCaption
                    .Tag = CType(MyDataObject, CVTimeMember)
                    .Checked = True
                End With
                Me.Items.Add(lvwTimeMember)

            Case MyDataObject.GetType Is GetType(CalculatedMember)
                lvwCalcMember = New ListViewItem
                With lvwCalcMember
                    .ImageIndex = 84
                    .Text = CType(MyDataObject, CalculatedMember).ToColumnCaption
                    ' The Tag here stores the object without a cast, which holds the same
                    ' reference as the cast form used in the earlier branches.
                    .Tag = MyDataObject
                    .Checked = True
                End With
                Me.Items.Add(lvwCalcMember)

            Case MyDataObject.GetType Is GetType(CalculatedSet)
                lvwCalcSet = New ListViewItem
                With lvwCalcSet
                    .ImageIndex = 90
                    .Text = CType(MyDataObject, CalculatedSet).ToColumnCaption
                    .Tag = MyDataObject
                    .Checked = True
                End With
                Me.Items.Add(lvwCalcSet)

            Case MyDataObject.GetType Is GetType(NamedSet)
                lvwNamedSet = New ListViewItem
                With lvwNamedSet
                    .ImageIndex = 90
                    .Text = CType(MyDataObject, NamedSet).ToColumnCaption
                    .Tag = MyDataObject
                    .Checked = True
                End With
                Me.Items.Add(lvwNamedSet)

        End Select

        ' This runs after every branch, including an unmatched type or a dialog that returned
        ' nothing, so the owner refreshes even when no row was added.
        mvarOwner.UpdateData(False)

    End Sub
End Class
