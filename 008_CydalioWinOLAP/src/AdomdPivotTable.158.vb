Imports System.Windows.Forms

Imports C1.Win.C1FlexGrid

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd

Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Report Filters and Subtotal Functions "

    Public Overrides Function GetReportFilters2(ByRef MyDataObject As Object) As ParserObjects

        Dim myFilters As ParserObjects
        Dim h1 As Hierarchy

        If MyDataObject Is Nothing Then Return Nothing

        h1 = Nothing
        myFilters = New ParserObjects

        ' Types are matched exactly, so a subclass of any of these types falls through with no
        ' hierarchy and the method returns Nothing.
        Select Case True

            Case MyDataObject.GetType() Is GetType(Hierarchy)

                '' When a hierarchy is dropped...
                h1 = CType(MyDataObject, Hierarchy)

            Case MyDataObject.GetType() Is GetType(Level)

                ''When a level is dropped...
                h1 = CType(CType(MyDataObject, Level).Hierarchy, Hierarchy)

            Case MyDataObject.GetType() Is GetType(Member)

                '' When a member is dropped...
                h1 = CType(CType(MyDataObject, Member).Hierarchy, Hierarchy)
                myFilters.Add(New ParserObject(MyDataObject))

            Case MyDataObject.GetType() Is GetType(Measure)

                '' When a measure is dropped...
                h1 = CType(CType(MyDataObject, Measure).Hierarchy, Hierarchy)
                myFilters.Add(New ParserObject(MyDataObject))

            Case MyDataObject.GetType() Is GetType(CalculatedMember)

                '' When a calculated member is dropped...
                h1 = CType(CType(MyDataObject, CalculatedMember).Hierarchy, Hierarchy)
                myFilters.Add(New ParserObject(MyDataObject))

            Case MyDataObject.GetType() Is GetType(ParserHierarchy)

                '' When a parser hierarchy is dropped...
                h1 = CType(MyDataObject, ParserHierarchy)

            Case MyDataObject.GetType() Is GetType(ParserLevel)

                '' When a parser level is dropped...
                Dim myLevel As ParserLevel = CType(MyDataObject, ParserLevel)

                If myLevel Is Nothing Then Return Nothing

                ' A parser level without an underlying level has no hierarchy to filter.
                If myLevel.Level Is Nothing Then Return Nothing

                h1 = CType(myLevel.Level.Hierarchy, Hierarchy)

        End Select

        '' We can not filter an object without a hierarchy ...
        If h1 Is Nothing Then Return Nothing

        ' Only hierarchies and levels arrive here with no filters; dropped members, measures and
        ' calculated members are used as the filter directly, with no dialog.
        If myFilters.Count = 0 Then

            '' When a hierarchy or a level is dropped, let the user select the members...
            Using mySelectMembers As New Source.DialogSelectFilterMembers(h1, Me.Name, True)

                ' Localize before showing so the dialog opens in the grid's language.
                mySelectMembers.Localize(Me.Localizer)

                mySelectMembers.TopMost = True

                mySelectMembers.ShowDialog()

                ' Cancelling leaves the list empty, so Nothing is returned below.
                If mySelectMembers.DialogResult = DialogResult.OK Then

                    myFilters = mySelectMembers.Filters

                End If

            End Using

        End If

        If myFilters Is Nothing Then Return Nothing

        ' Callers get Nothing, never an empty list, when no filter was chosen.
        If myFilters.Count <= 0 Then Return Nothing

        Return myFilters

    End Function

#End Region

End Class
