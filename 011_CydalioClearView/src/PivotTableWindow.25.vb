' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.C1Excel

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Olap.Source

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Connection
Imports Cydalio.ReportingServices
Imports Cydalio.BIAnalysis.Forecasting
Imports C1.Win.C1Report
Imports Cydalio.Framework
Imports Cydalio.Data.Sql

Imports C1.C1Excel.FileFormat.Html
Imports Cydalio.BIAnalysis.Risk
Imports Cydalio.BIAnalysis.Gis
Imports Cydalio.BIAnalysis
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.Localization
Imports C1.C1PrintDocument
Imports Cydalio.Win.Olap.Hierarchies
Imports Cydalio.Win.Controls.Distribution
Imports Cydalio.Win.Connection.Analysis
Partial Public Class PivotTableWindow
    Inherits C1RibbonForm
    Implements IStatusBar
    Implements ISegmentationControlEvents
    Implements IDistributionAnalysisEvents
    Implements IPivotTableEvents
    Implements IColorSchema
    Implements ILocalization
    Implements ISuperToolTip
    Implements IImageList

#Region "Calculated / Named Sets"

#Region "Calculated Members"

#Region "Events"

    ''' <summary>
    ''' Reads the hierarchy stored in the clicked ribbon control's Value and asks the pivot table to
    ''' show its find-member prompt. It accepts two sender types, a CVRibbonButton or a
    ''' RibbonSplitButton. A null sender, a null Value or a Value of any other type ends the handler
    ''' with no effect.
    ''' </summary>
    Private Sub OnFind(ByVal MySender As Object, ByVal e As EventArgs)

        Dim ribbonBtn As CVRibbonButton
        Dim ribbonSplitBtn As C1.Win.C1Ribbon.RibbonSplitButton

        If MySender IsNot Nothing Then

            ' Select Case True runs the first Case whose comparison is true. Each comparison uses
            ' GetType() Is GetType(...), which matches the exact runtime type only. A control that
            ' derives from either button class matches no Case, so nothing happens.
            Select Case True
                Case MySender.GetType() Is GetType(CVRibbonButton)

                    ribbonBtn = CType(MySender, CVRibbonButton)

                    ' Value is tested for Nothing before GetType is called on it, because calling
                    ' GetType on Nothing would throw.
                    If ribbonBtn.Value IsNot Nothing Then
                        ' This is an exact type comparison, so a Value whose type derives from
                        ' Hierarchy is rejected here.
                        If ribbonBtn.Value.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            'Wrong object!
                            Exit Sub


                        End If
                    Else
                        'Oops null reference exception!
                        Exit Sub

                    End If

                    ' The pivot table may not exist yet when the button is clicked. In that case
                    ' the click is dropped and nothing is queued for later.
                    If PivotTable IsNot Nothing Then
                        PivotTable.TriggerShowFindMember(CType(ribbonBtn.Value, Cydalio.Connectors.Olap.Hierarchy))
                    End If

                ' This branch repeats the CVRibbonButton checks for a split button, whose own
                ' Value carries the hierarchy.
                Case MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)

                    ribbonSplitBtn = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton)

                    If ribbonSplitBtn.Value IsNot Nothing Then
                        If ribbonSplitBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            'Wrong object!
                            Exit Sub
                        End If
                    Else
                        'Oops null reference exception!
                        Exit Sub
                    End If

                    ' The cast below cannot fail, because the exact-type check above has already
                    ' passed.
                    If PivotTable IsNot Nothing Then
                        PivotTable.TriggerShowFindMember(CType(ribbonSplitBtn.Value, Cydalio.Connectors.Olap.Hierarchy))
                    End If
            End Select


        End If
    End Sub


    ''' <summary>
    ''' Passes the clicked button's hierarchy to the pivot table as the target of a
    ''' CreateCalculatedMember operation. Only an exact CVRibbonButton sender whose Value is exactly
    ''' a Hierarchy gets through the checks.
    ''' </summary>
    Private Sub OnCreateCalculatedMember(ByVal MySender As Object, ByVal e As EventArgs)
        Dim ribbonBtn As CVRibbonButton

        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' The create operation takes a Hierarchy, while the edit and remove handlers
                    ' below take a CalculatedMember. This check stops the wrong kind of object
                    ' from reaching TriggerAdhocOperation.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' Value is passed as Object without a cast, so TriggerAdhocOperation gets the same
                ' reference the button holds.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.CreateCalculatedMember, ribbonBtn.Value)
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Asks the pivot table to edit the calculated member held in the button's Value. This handler
    ''' has the same guard sequence as the create handler: sender type first, then a Value that is
    ''' not null, then the Value's exact type.
    ''' </summary>
    Private Sub OnEditCalculatedMember(ByVal MySender As Object, ByVal e As EventArgs)
        Dim ribbonBtn As CVRibbonButton

        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' An existing CalculatedMember is required here, not the Hierarchy that the
                    ' create handler accepts.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' With no pivot table present, the edit request is silently ignored.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.EditCalculatedMember, ribbonBtn.Value)
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Requests removal of the calculated member carried by the button. The guards match those of
    ''' the edit handler, and only the operation code differs.
    ''' </summary>
    Private Sub OnRemoveCalculatedMember(ByVal MySender As Object, ByVal e As EventArgs)

        Dim ribbonBtn As CVRibbonButton
        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' A Value of any type other than exactly CalculatedMember ends the handler
                    ' before the pivot table is touched.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' The RemoveCalculatedMember operation code tells the pivot table what to do with
                ' the same Value the edit path would receive.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.RemoveCalculatedMember, ribbonBtn.Value)
                End If

            End If
        End If

    End Sub

#End Region

#End Region

#Region "Calculated Sets"

#Region "Events"


    ''' <summary>
    ''' Starts a new calculated set on the hierarchy held by the clicked button. Its checks mirror
    ''' those of the calculated-member create handler.
    ''' </summary>
    Private Sub OnCreateCalculatedSet(ByVal MySender As Object, ByVal e As EventArgs)
        Dim ribbonBtn As CVRibbonButton
        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' Creating a set starts from a Hierarchy. Editing or removing a set, below,
                    ' needs an existing CalculatedSet instead.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' The button's Value reaches TriggerAdhocOperation unchanged, paired with the
                ' CreateCalculatedSet code.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.CreateCalculatedSet, ribbonBtn.Value)
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Edits the calculated set carried by the button, once the sender and the Value have passed
    ''' their exact-type checks.
    ''' </summary>
    Private Sub OnEditCalculatedSet(ByVal MySender As Object, ByVal e As EventArgs)
        Dim ribbonBtn As CVRibbonButton
        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' This checks for CalculatedSet, not CalculatedMember. A member sent to this
                    ' handler is ignored.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' If PivotTable is Nothing, the edit request is dropped without any message.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.EditCalculatedSet, ribbonBtn.Value)
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the calculated set carried by the button. This handler has the same guards as the
    ''' edit handler, and only the operation code passed at the end differs.
    ''' </summary>
    Private Sub OnRemoveCalculatedSet(ByVal MySender As Object, ByVal e As EventArgs)
        Dim ribbonBtn As CVRibbonButton

        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' The exact type must be CalculatedSet. A Hierarchy or a CalculatedMember ends
                    ' the handler here.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' RemoveCalculatedSet is sent with the set object itself as its argument.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.RemoveCalculatedSet, ribbonBtn.Value)
                End If

            End If
        End If
    End Sub

#End Region

#End Region

#Region "Custom Hierarchy Functions"

    ''' <summary>
    ''' Asks the pivot table to create a new hierarchy from the hierarchy held in the clicked
    ''' button. The operation code used is CreateNewHierarchy, and the guards are the same as in the
    ''' other CVRibbonButton handlers.
    ''' </summary>
    Private Sub OnCreateHierarchyFunction(ByVal MySender As Object, ByVal e As EventArgs)

        Dim ribbonBtn As CVRibbonButton

        If MySender IsNot Nothing Then
            If MySender.GetType() Is GetType(CVRibbonButton) Then
                ribbonBtn = CType(MySender, CVRibbonButton)

                If ribbonBtn.Value IsNot Nothing Then
                    ' Only a Value that is exactly a Hierarchy is accepted as the source for the
                    ' new one.
                    If ribbonBtn.Value.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        'Wrong object!
                        Exit Sub
                    End If
                Else
                    'Oops null reference exception!
                    Exit Sub

                End If

                ' Without a pivot table, the click has no effect.
                If PivotTable IsNot Nothing Then
                    PivotTable.TriggerAdhocOperation(PivotTableOperations.CreateNewHierarchy, ribbonBtn.Value)
                End If

            End If
        End If
    End Sub

#End Region

#End Region

End Class
