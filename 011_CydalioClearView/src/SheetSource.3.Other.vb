' Left out (README): written for another sheet model (PanelContainer, SmartPanel.OwnerDocument/CloseButtonVisible, CPHeader.ButtonCount, PivotTable.GraphSheet/Measures/AddPivotGraph, DialogSelectPivotGraph2DMeasures.Initialize/Accepted, SmartPanel.AddItem/Source, Cube.Provider, PowerMDXDesigner.ShowDesigner/DesignerPF, DesignSheetRow: names no part holds); ColorSchema, GetSQLData, IsRemovePanelEnabled, AddGroup, AddPanel, RemoveGroup and AddPivotGraph2dMore have their plain versions in SheetSource.Gaps.vb; InitialiseRibbon and OnSaveObject are called by nothing; the two DropItemOnCurrentPanel overrides leave the sheet's empty base hooks. Moved line for line from SheetSource.3.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Partial Public Class SheetSource

    ''' <summary>
    ''' This does nothing unless the parent form implements IStatusBar. In that case it only resets
    ''' the status bar.
    ''' </summary>
    Private Sub InitialiseRibbon()
        Dim myForm As Form
        Dim myInterface As Type
        Dim myIsValid As Boolean

        myForm = MyBase.ParentForm

        If myForm Is Nothing Then Exit Sub

        myInterface = myForm.GetType.GetInterface(GetType(IStatusBar).FullName)

        myIsValid = Not myInterface Is Nothing AndAlso myInterface.IsInterface

        If Not myIsValid Then Exit Sub

        Call CType(myForm, IStatusBar).Reset()

    End Sub

End Class
