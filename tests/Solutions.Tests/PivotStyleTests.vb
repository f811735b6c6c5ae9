Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A pivot style saved in Solutions.Cydalio (the main window's Save Table Style) is read back with its looks, by the
''' client that saved it and by a client that reads the file again, and keeps them when another saved style is removed.
''' </summary>
Public Class PivotStyleTests

    <Fact>
    Public Sub ASavedPivotStyleIsReadBackWithItsLooksAfterAnotherIsRemoved()
        Dim MyFirst As String = "Test " & Guid.NewGuid.ToString("N")
        Dim MySecond As String = "Test " & Guid.NewGuid.ToString("N")
        Dim MyStyles As New PivotStyles
        MyStyles.SetProperty("DataStyle", GetType(String), "BackColor:Teal;")
        Dim MyClient As New SolutionClient()
        Try
            Assert.True(MyClient.RegisterPivotStyle(MyFirst, MyStyles, "first"))
            Assert.True(MyClient.RegisterPivotStyle(MySecond, MyStyles, "second"))
            Assert.Equal("BackColor:Teal;", CStr(MyClient.SolutionPivotStyles.Item(MyFirst).PivotStyles.Item("DataStyle").Value))

            Assert.True(MyClient.UnRegisterPivotStyle(MyFirst))

            Dim MyStyle As SolutionPivotStyle = New SolutionClient().SolutionPivotStyles.Item(MySecond)
            Assert.Null(New SolutionClient().SolutionPivotStyles.Item(MyFirst))
            Assert.Equal("second", MyStyle.Description)
            Assert.Equal("BackColor:Teal;", CStr(MyStyle.PivotStyles.Item("DataStyle").Value))
        Finally
            MyClient.UnRegisterPivotStyle(MyFirst)
            MyClient.UnRegisterPivotStyle(MySecond)
        End Try
    End Sub

End Class
