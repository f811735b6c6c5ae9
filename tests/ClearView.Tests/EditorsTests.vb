Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The editors and dialogs the Solutions explorer opens on a data source (SolutionSource: New ... Editor, Segmentation,
''' Rank Analysis, Edit), made on the ADOMD stand-in's sample cube and shown over the main window. Some constructors are
''' Friend, so all are reached the same way, by reflection on (IPowerPanel, DataSource).
''' </summary>
Public Class EditorsTests
    Inherits SampleWindowTests

    <Theory>
    <InlineData("Cydalio.ClearView.PowerMDXEditor")>
    <InlineData("Cydalio.ClearView.PowerDAXEditor")>
    <InlineData("Cydalio.ClearView.PowerSQLEditor")>
    <InlineData("Cydalio.ClearView.PowerSegmentation")>
    <InlineData("Cydalio.ClearView.DialogDesignRankAnalysis")>
    <InlineData("Cydalio.ClearView.FormChangeDataSource")>
    Public Sub OpensOnADataSource(ByVal MyTypeName As String)
        Dim MyType As Type = GetType(PowerPanels).Assembly.GetType(MyTypeName, True)
        Dim MyNew As ConstructorInfo = MyType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing,
            New Type() {GetType(IPowerPanel).MakeByRefType(), GetType(DataSource)}, Nothing)
        If MyNew Is Nothing Then
            MyNew = MyType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing,
                New Type() {GetType(IPowerPanel).MakeByRefType(), GetType(DataSource).MakeByRefType()}, Nothing)
        End If
        Assert.NotNull(MyNew)
        Using MyForm As Form = CType(MyNew.Invoke(New Object() {mvarWindow, SampleSource()}), Form)
            MyForm.Show()
            Application.DoEvents()
            Assert.True(MyForm.Visible)
            MyForm.Hide()
        End Using
    End Sub

End Class
