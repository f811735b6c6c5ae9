' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1SuperTooltip

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember

' Moved out of DialogPivotCalculatedMember.6.vb: the File menu's Generate and Save handlers, which nothing wires, written for another designer (editFormula, SuperTooltip) and another member picker (DialogSelectFilterMembers.LoadImageList/Connection/GetDefinition)


    Private Sub MenuFileGenerate_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim strText As String
        Dim bin As ParserObjects = Nothing
        Dim strDefinition As String
        Dim intCount As Integer
        Dim blnCheck As Boolean

        ' Generate needs a hierarchy with at least one level; otherwise it returns and the formula
        ' text is left as it was.
        blnCheck = (mvarHierarchy Is Nothing)
        If blnCheck Then Return

        blnCheck = (mvarHierarchy.Levels Is Nothing)
        If blnCheck Then Return

        blnCheck = (mvarHierarchy.Levels.Count <= 0)
        If blnCheck Then Return

        bin = New ParserObjects()
        strText = String.Empty
        ' The formula is emptied before the picker opens, so cancelling the picker leaves it
        ' empty.
        Me.editFormula.ActiveView.Document.Text = strText

        ' The picker is modal and disposed by Using. Parser objects and a definition are taken
        ' only when DialogOk is True.
        Using obj As New DialogSelectFilterMembers(mvarHierarchy, Me.SuperTooltip, True)
            With obj
                .LoadImageList(Me.ImageList16)
                .Connection = True
                .ShowDialog(Me)
                blnCheck = .DialogOk
                If blnCheck Then
                    bin = CType(.ParserObjects, ParserObjects)
                    strText = .GetDefinition
                End If
            End With
        End Using

        ' A formula is written only when the picker returned at least one parser object and a
        ' non-empty definition.
        blnCheck = (Not bin Is Nothing) AndAlso (bin.Count > 0) AndAlso (Not String.IsNullOrEmpty(strText))
        If blnCheck Then
            strText = Trim(strText)
            intCount = bin.Count

            ' One object puts the trimmed definition in as it is. More than one wraps it across
            ' lines as Aggregate ( { definition } ); for example, with two objects and definition
            ' X, the lines are Aggregate, (, {, X, }, ).
            blnCheck = (intCount = 1)
            If blnCheck Then
                Me.editFormula.ActiveView.Document.Text = strText
            Else
                blnCheck = (intCount > 1)
                If blnCheck Then
                    strDefinition = String.Empty
                    strDefinition &= "Aggregate" & vbCrLf
                    strDefinition &= "(" & vbCrLf
                    strDefinition &= "{" & vbCrLf
                    strDefinition &= strText & vbCrLf
                    strDefinition &= "}" & vbCrLf
                    strDefinition &= ")" & vbCrLf
                    Me.editFormula.ActiveView.Document.Text = strDefinition
                End If
            End If
        End If
    End Sub

    Private Sub MenuFileSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim measureGroup As MeasureGroup = Nothing
        Dim measure As Measure
        Dim blnState As Boolean

        blnState = (mvarHierarchy Is Nothing)
        If blnState Then Return

        ' Saving returns early unless PivotCalculatedMember is True.
        blnState = (Not Me.PivotCalculatedMember)
        If blnState Then Return

        blnState = mvarHierarchy.IsMeasures
        ' For measures, the user picks a measure group for the hierarchy's first level. The
        ' calculated member is turned into a measure and added to that group. Cancelling, or
        ' getting no group or no measure back, saves nothing.
        If blnState Then
            measureGroup = Nothing

            Using ofrm As New DialogSelectMeasureGroups(CType(mvarHierarchy.Levels, List(Of Level))(0), Me.ImageList16, Me.SuperTooltip)
                With ofrm
                    .ShowDialog(Me)
                    blnState = .DialogOk
                    If blnState Then
                        measureGroup = CType(.MeasureGroup, MeasureGroup)
                    End If
                End With
            End Using

            blnState = (Not measureGroup Is Nothing)
            If blnState Then
                measure = CType(mvarCalculatedMember.CreateMeasure(measureGroup), Measure)
                blnState = (measure Is Nothing)
                If blnState Then Return
                measureGroup.Add(measure)
            End If
        Else
            ' For other hierarchies, the calculated member is added to the hierarchy itself.
            mvarHierarchy.AddCalculatedMember(mvarCalculatedMember)
        End If
    End Sub
End Class
End Namespace
