' Collects the checked rows of the design list view into SelectedMembers as parser objects, after
' the user has picked them in the hierarchy design dialog. Each row's Tag holds the OLAP object it
' shows, and its runtime type decides how that object is wrapped. Rows are read in list order, so
' the added entries keep the order the rows appear in the list.
Imports System.Data.SqlClient
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Framework
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.OlapParser
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1RibbonForm
        Implements IColorSchema, ISuperToolTip

#Region " Private Methods "

        ''' <summary>
        ''' Appends to SelectedMembers without clearing it first, so running it twice on the same
        ''' selection adds every checked object twice.
        ''' </summary>
        Private Sub PrepareSelectedMembers()
            Dim lvwItem As ListViewItem
            Dim xEnum As IEnumerator

            Dim nContinue As Boolean
            Dim bInclude As Boolean

            Dim nOrder As Integer = 0

            ' An empty list skips the walk entirely and leaves SelectedMembers unchanged.
            nContinue = Me.lvwDesign.Items.Count > 0

            If nContinue Then
                Try
                    xEnum = Me.lvwDesign.Items.GetEnumerator

                    Do While xEnum.MoveNext
                        lvwItem = xEnum.Current

                        ' A row counts only when it is checked and carries an object in its Tag;
                        ' unchecked rows and rows with no Tag add nothing.
                        bInclude = lvwItem.Checked AndAlso lvwItem.Tag IsNot Nothing

                        ' Add Members
                        If bInclude Then
                            ' Select Case True takes the first case that is true, and each test
                            ' uses Is GetType, which matches the exact runtime type only. For
                            ' example, a Tag whose class derives from Member matches no case, so
                            ' the row is dropped without any error.
                            Select Case True
                                Case lvwItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                                    ' The CType in each case makes the compiler pick the
                                    ' ParserObject constructor written for that type, so each kind
                                    ' of object is wrapped by its own overload.
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, Cydalio.Connectors.Olap.Hierarchy)))
                                Case lvwItem.Tag.GetType Is GetType(Level)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, Level)))
                                Case lvwItem.Tag.GetType Is GetType(Member)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, Member)))
                                Case lvwItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, Cydalio.Connectors.Olap.Measure)))
                                Case lvwItem.Tag.GetType Is GetType(CVMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, CVMember)))
                                Case lvwItem.Tag.GetType Is GetType(PivotMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, PivotMember)))
                                Case lvwItem.Tag.GetType Is GetType(PivotMeasure)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, PivotMeasure)))
                                Case lvwItem.Tag.GetType Is GetType(CalculatedMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, CalculatedMember)))
                                Case lvwItem.Tag.GetType Is GetType(CalculatedSet)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, CalculatedSet)))
                                Case lvwItem.Tag.GetType Is GetType(CVRangeMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, CVRangeMember)))
                                Case lvwItem.Tag.GetType Is GetType(CVTimeMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, CVTimeMember)))
                                Case lvwItem.Tag.GetType Is GetType(CVMdxMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, CVMdxMember)))
                                Case lvwItem.Tag.GetType Is GetType(KPIMember)
                                    Me.SelectedMembers.Add(New ParserObject(CType(lvwItem.Tag, KPIMember)))
                            End Select
                        End If
                    Loop

                Finally

                    ' Sits in Finally so the enumerator is released even when a cast or an Add
                    ' throws partway through the list.
                    If TypeOf xEnum Is IDisposable Then TryCast(xEnum, IDisposable).Dispose()

                End Try

            End If

        End Sub

#End Region ' Private Methods

    End Class
End Namespace
