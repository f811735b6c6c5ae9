' Tests CPTabControl through a subclass that exposes its protected paint and mouse-down handlers.
' Instead of reading layout fields, the tests sweep a press across the tab strip one pixel at a
' time. The x at which each page first becomes selected reveals where its tab starts, which shows
' the order of the tabs and whether they have width.
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' The tab control lays its tabs out left to right along the strip, and a click on a tab selects
''' that tab's page; the cube object and calculated member forms switch their pages this way.
''' </summary>
Public Class TabControlTests

    Private Class ClickedTabControl
        Inherits CPTabControl
        ''' <summary>
        ''' Paints into any Graphics, so a test can render into a bitmap without showing the
        ''' control.
        ''' </summary>
        Public Sub PaintOn(ByVal MyGraphics As Graphics)
            OnPaint(New PaintEventArgs(MyGraphics, ClientRectangle))
        End Sub
        Public Sub PressAt(ByVal X As Integer, ByVal Y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub ClicksAlongTheStripSelectThePagesInTheirOrder()
        Dim MyTabs As New ClickedTabControl()
        Dim MyFirst As New CPTabPage()
        Dim MySecond As New CPTabPage()
        Dim FirstX As Integer = -1
        Dim SecondX As Integer = -1
        MyFirst.Text = "Sales"
        MySecond.Text = "Costs"
        ' PositionTop puts the strip at the top, so presses at y 5 land on it; the bottom-strip
        ' test presses at y 190 of 200 instead.
        MyTabs.PositionTop = True
        MyTabs.CPTabPages.Add(MyFirst)
        MyTabs.CPTabPages.Add(MySecond)
        MyTabs.Size = New Size(300, 200)

        ' FirstX and SecondX keep the first x at which each page is selected; -1 means the page
        ' was never selected.
        For X As Integer = 0 To 299
            MyTabs.PressAt(X, 5)
            If FirstX < 0 AndAlso MyFirst.Selected Then FirstX = X
            If SecondX < 0 AndAlso MySecond.Selected Then SecondX = X
        Next

        ' The first tab begins within 10 pixels of the left edge and the second more than 20
        ' pixels further right, so the tabs run left to right with real width.
        Assert.InRange(FirstX, 0, 10)
        Assert.True(SecondX > FirstX + 20, "second tab starts at " & SecondX)
        MyTabs.Dispose()
    End Sub

    <Fact>
    Public Sub PagesAddedToASizedControlOrItsControlsGetTabsAlongTheBottomStrip()
        Dim MyTabs As New ClickedTabControl()
        Dim MyFirst As New CPTabPage()
        Dim MySecond As New CPTabPage()
        MyTabs.Size = New Size(300, 200)
        MyFirst.Text = "Dimensions"
        MySecond.Text = "Measures"
        MyTabs.CPTabPages.Add(MyFirst)
        ' A designer adds its pages to Controls.
        MyTabs.Controls.Add(MySecond)

        For X As Integer = 0 To 299
            MyTabs.PressAt(X, 190)
            If MySecond.Selected Then Exit For
        Next

        Assert.True(MySecond.Selected, "no tab of the second page on the strip")
        MyTabs.Dispose()
    End Sub

    <Fact>
    Public Sub OutlookTabsOfPagesWithoutAnImagePaint()
        Dim MyTabs As New ClickedTabControl()
        Dim MyPage As New CPTabPage()
        MyPage.Text = "Dimensions"
        MyTabs.CPTabPages.Add(MyPage)
        ' The page has no image; the test passes if painting in the Outlook bar look completes
        ' without throwing.
        MyTabs.TabLook = TabLookEnum.tbaOutlookBar
        MyTabs.Size = New Size(200, 300)

        Using MyBitmap As New Bitmap(200, 300), MyGraphics As Graphics = Graphics.FromImage(MyBitmap)
            MyTabs.PaintOn(MyGraphics)
        End Using
        MyTabs.Dispose()
    End Sub

    <Fact>
    Public Sub APageTitleIsTheCaptionItsTabIsSizedFor()
        Dim MyTabs As New ClickedTabControl()
        Dim MyFirst As New CPTabPage()
        Dim MySecond As New CPTabPage()
        ' Only Title is set, not Text, so a second tab starting beyond x 40 shows the first tab
        ' was sized for the title "Highlighting".
        MyFirst.Title = "Highlighting"
        MySecond.Title = "Databars"
        MyTabs.PositionTop = True
        MyTabs.CPTabPages.Add(MyFirst)
        MyTabs.CPTabPages.Add(MySecond)
        MyTabs.Size = New Size(300, 200)

        Dim SecondX As Integer = -1
        For X As Integer = 0 To 299
            MyTabs.PressAt(X, 5)
            If MySecond.Selected Then SecondX = X : Exit For
        Next

        Assert.True(SecondX > 40, "second tab starts at " & SecondX)
        MyTabs.Dispose()
    End Sub

End Class
