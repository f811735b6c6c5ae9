Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' A click on a dashboard panel's header names the header, and a click on its busy marker at the
''' header's right end is told apart; the panel's menus are built from these events.
''' </summary>
Public Class PanelHeaderTests

    ' A panel as the program gets it, with the mouse released at a point of it.
    Private Class ClickedPanel
        Inherits SmartPanel
        Public Sub ReleaseAt(ByVal X As Integer, ByVal Y As Integer)
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
        End Sub
    End Class

    Private mvarEvents As New List(Of String)

    Private Sub OnHeaderClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)
        mvarEvents.Add("Header " & e.Header.Text)
    End Sub

    Private Sub OnBusyClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)
        mvarEvents.Add("Busy " & e.Header.Text)
    End Sub

    <Fact>
    Public Sub ClicksOnTheHeaderAndItsBusyMarkerNameTheHeader()
        Dim MyPanel As New ClickedPanel()
        Dim MyHeader As New CPHeader()
        MyHeader.Text = "Sales"
        MyHeader.ShowBusy = True
        MyPanel.CPHeaders.Add(MyHeader)
        MyPanel.Size = New Size(200, 120)
        AddHandler MyPanel.HeaderClick, AddressOf OnHeaderClick
        AddHandler MyPanel.BusyClick, AddressOf OnBusyClick

        Dim MyHeight As Integer = MyHeader.DrawBounds.Height
        Assert.Equal(New Rectangle(0, 0, 200, MyHeader.Font.Height + 8), MyHeader.DrawBounds)
        Assert.Equal(New Rectangle(200 - MyHeight, 0, MyHeight, MyHeight), MyHeader.Busybounds)

        MyPanel.ReleaseAt(10, 3)
        MyPanel.ReleaseAt(198, 3)
        MyPanel.ReleaseAt(100, 100)

        Assert.Equal({"Header Sales", "Header Sales", "Busy Sales"}, mvarEvents.ToArray())
    End Sub

    <Fact>
    Public Sub AHeaderTypeADesignerNamesDrawsItsCaption()
        Dim MyPanel As New SmartPanel()
        Dim MyHeader As New CPHeader()
        MyHeader.Text = "Members data"
        MyHeader.ForeColor = Color.Black
        MyPanel.CPHeaders.Add(MyHeader)
        MyPanel.Size = New Size(200, 120)
        MyHeader.SuperHeaderType = SuperHeaderTypeEnum.Caption
        Dim MyDark As Integer = 0

        Using MyBitmap As New Bitmap(200, MyHeader.DrawBounds.Height), MyGraphics As Graphics = Graphics.FromImage(MyBitmap)
            MyGraphics.Clear(Color.White)
            MyHeader.InvokePaint(New PaintEventArgs(MyGraphics, MyHeader.DrawBounds))
            For X As Integer = 0 To MyBitmap.Width - 1
                For Y As Integer = 0 To MyBitmap.Height - 1
                    If MyBitmap.GetPixel(X, Y).GetBrightness() < 0.5 Then MyDark += 1
                Next
            Next
        End Using

        Assert.True(MyDark > 0, "the caption was not drawn")
    End Sub
End Class
