' Ribbon menu handlers for pivot parameters, each reading the PivotParameter stored in the clicked
' RibbonButton's Tag. Editing opens DialogParameter, and that dialog can raise OnNewDataSource,
' which is answered by OnParameterNewDataSource. That handler opens a cube or SQL connection
' dialog built from the current PivotTable's data source client and hands the chosen DataSource
' back through its ByRef argument. The linking handlers change the LinkedParameters collection of
' the current document and then call ShowParametersStrip(False).
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements ISQLTableEvents

    ''' <summary>
    ''' Writes to MyDataSource only when a dialog ends with DialogOk and a non-null DataSource. An
    ''' empty or unmatched type, no PivotTable, or a cancelled dialog leaves the caller's value as
    ''' it was.
    ''' </summary>
    Private Sub OnParameterNewDataSource(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)

        Dim myClient As DataSourceClient

        If String.IsNullOrEmpty(MyDataSourceType) Then Exit Sub

        Select Case MyDataSourceType
            Case "MSOLAP"
                Dim myPivotTable As PivotTable = Me.PivotTable
                Dim myQuery As IQuery = Nothing
                ' The PivotTable is used through IQuery only for its QueryDataSource, so without a
                ' pivot table neither connection dialog opens.
                If myPivotTable IsNot Nothing Then
                    myQuery = myPivotTable
                End If

                If myQuery IsNot Nothing Then
                    ' The dialog starts from the client of the pivot table's current data source,
                    ' not from an empty connection.
                    myClient = myQuery.QueryDataSource.DataSourceClient
                    Using myDialog As New Cydalio.Win.Connection.DialogCubeConnection(myClient, Me.ImageList16, Me.ColorSchema)
                        myDialog.ShowDialog(Me)
                        If myDialog.DialogOk AndAlso myDialog.DataSource IsNot Nothing Then
                            MyDataSource = myDialog.DataSource
                        End If
                    End Using
                End If

            Case "MSSQL"
                ' Same flow as the MSOLAP branch, but it opens the SQL connection form instead of
                ' the cube dialog.
                Dim myOLAPSource As PivotTable = Me.PivotTable
                Dim mySourceQuery As IQuery = Nothing
                If myOLAPSource IsNot Nothing Then
                    mySourceQuery = myOLAPSource
                End If

                If mySourceQuery IsNot Nothing Then
                    myClient = mySourceQuery.QueryDataSource.DataSourceClient
                    Using myConnection As New Cydalio.Win.Connection.FormSQLConnection(myClient, Me.ImageList16, Me.ColorSchema)
                        myConnection.ShowDialog(Me)
                        If myConnection.DialogOk AndAlso myConnection.DataSource IsNot Nothing Then
                            MyDataSource = myConnection.DataSource
                        End If
                    End Using
                End If
        End Select

    End Sub

    Private Sub OnMenuParameterEdit(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        ' Only a sender whose direct base class is RibbonButton passes this check. A sender whose
        ' own type is RibbonButton, or that inherits from it through more than one level, exits
        ' here.
        If MySender.GetType.BaseType IsNot GetType(RibbonButton) Then Exit Sub

        Dim myButton As RibbonButton = CType(MySender, RibbonButton)
        If myButton.Tag Is Nothing Then Exit Sub
        ' Exact type match, so a Tag holding a subclass of PivotParameter is rejected.
        If myButton.Tag.GetType IsNot GetType(PivotParameter) Then Exit Sub

        Dim myPivotParameter As PivotParameter = CType(myButton.Tag, PivotParameter)
        Dim myOK As Boolean = False

        Using myDialog As New DialogParameter(myPivotParameter, Me.ColorSchema)
            ' Lets the parameter dialog ask for a new connection. The ByRef DataSource filled in
            ' by the handler reaches the dialog when the handler returns.
            AddHandler myDialog.OnNewDataSource, AddressOf OnParameterNewDataSource
            myDialog.ShowDialog(Me)
            myOK = myDialog.DialogOk
            If myOK Then
                ' The PivotParameter is changed in place only after OK. Cancelling leaves it
                ' untouched.
                myDialog.UpdateParameter(myPivotParameter)
            End If
        End Using

    End Sub

    Private Sub OnMenuParameterRemove(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType.BaseType IsNot GetType(RibbonButton) Then Exit Sub

        Dim myButton As RibbonButton = CType(MySender, RibbonButton)
        If myButton.Tag Is Nothing Then Exit Sub
        If myButton.Tag.GetType IsNot GetType(PivotParameter) Then Exit Sub

        Dim myPivotParameter As PivotParameter = CType(myButton.Tag, PivotParameter)
        Dim myActiveDocument As IBaseDocument = CType(Me.CurrentDocument, IBaseDocument)

    End Sub

    Private Sub OnMenuParameterLinked(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType.BaseType IsNot GetType(RibbonButton) Then Exit Sub

        Dim myButton As RibbonButton = CType(MySender, RibbonButton)
        If myButton.Tag Is Nothing Then Exit Sub
        If myButton.Tag.GetType IsNot GetType(PivotParameter) Then Exit Sub

        Dim myPivotParameter As PivotParameter = CType(myButton.Tag, PivotParameter)
        Dim myActiveDocument As IBaseDocument = CType(Me.CurrentDocument, IBaseDocument)

        If myActiveDocument IsNot Nothing Then
            ' The link is keyed by the parameter's Name. Nothing checks for an existing entry, so
            ' each click adds another LinkedParameter with the same ID.
            myActiveDocument.LinkedParameters.Add(New LinkedParameter(myPivotParameter.Name))
            Me.ShowParametersStrip(False)
        End If

    End Sub

    Private Sub OnMenuParameterLinkedParametersRemove(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OnMenuParameterLinkedRemove(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType.BaseType IsNot GetType(RibbonButton) Then Exit Sub

        Dim myButton As RibbonButton = CType(MySender, RibbonButton)
        If myButton.Tag Is Nothing Then Exit Sub
        If myButton.Tag.GetType IsNot GetType(PivotParameter) Then Exit Sub

        Dim myPivotParameter As PivotParameter = CType(myButton.Tag, PivotParameter)
        Dim myActiveDocument As IBaseDocument = CType(Me.CurrentDocument, IBaseDocument)

    End Sub

    Private Sub OnMenuParameterLinkedDefine(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType.BaseType IsNot GetType(RibbonButton) Then Exit Sub

        Dim myButton As RibbonButton = CType(MySender, RibbonButton)
        If myButton.Tag Is Nothing Then Exit Sub
        If myButton.Tag.GetType IsNot GetType(PivotParameter) Then Exit Sub

        Dim myPivotParameter As PivotParameter = CType(myButton.Tag, PivotParameter)
        Dim myActivedocument As IBaseDocument = CType(Me.CurrentDocument, IBaseDocument)

        If myActivedocument IsNot Nothing Then
            Dim myResult As LinkedParameters = Nothing

            Using myDialog As New DialogLinkedParameters(Me)
                ' The dialog is seeded with the parameter whose links are being defined before it
                ' is shown.
                myDialog.InitialiseControls(myPivotParameter)
                myDialog.ShowDialog(Me)
                If myDialog.DialogOk Then
                    myResult = myDialog.LinkedParameters
                End If
            End Using

            ' A cancelled dialog or an empty selection leaves the existing child links unchanged.
            ' This path cannot remove every child.
            If myResult IsNot Nothing AndAlso myResult.Count > 0 Then
                For Each myParameter As LinkedParameter In myActivedocument.LinkedParameters
                    ' Entries are matched by comparing the parameter Name with LinkedParameter.ID.
                    ' Every matching entry, including duplicates added by the link handler,
                    ' receives the same children.
                    If String.Equals(myPivotParameter.Name, myParameter.ID) Then
                        ' The old children are replaced, not merged. For example, if "Region" had
                        ' children A and B and the dialog returns only C, the children become just
                        ' C.
                        If myParameter.LinkedParameters.Count > 0 Then myParameter.LinkedParameters.Clear()

                        For Each myChild As LinkedParameter In myResult
                            ' New LinkedParameter objects are built from each returned ID, so the
                            ' document does not keep the dialog's own instances.
                            myParameter.LinkedParameters.Add(New LinkedParameter(myChild.ID))
                        Next
                    End If
                Next

                Me.ShowParametersStrip(False)
            End If
        End If

    End Sub
End Class
