' Drives SmartPanel and CPHeader through their protected mouse and paint handlers, using a
' subclass and direct calls, so no shown window or real mouse is needed. Raised header events are
' recorded in a list and compared in order. Painted output is checked by rendering into bitmaps
' and looking for dark pixels, which tells whether, and roughly where, text was drawn.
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
        ''' <summary>
        ''' Calls OnMouseUp directly with a single left-button release, so the panel's own hit
        ''' testing decides which event fires.
        ''' </summary>
        Public Sub ReleaseAt(ByVal X As Integer, ByVal Y As Integer)
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
        End Sub
        ' The columns of the dark pixels painted below the header, as {first, last}.
        Public Function DarkColumnsBelow(ByVal MyTop As Integer) As Integer()
            ' Both entries stay -1 when no dark pixel is found, which the callers read as nothing
            ' drawn.
            Dim MyColumns() As Integer = {-1, -1}
            Using MyBitmap As New Bitmap(Width, Height), MyGraphics As Graphics = Graphics.FromImage(MyBitmap)
                OnPaint(New PaintEventArgs(MyGraphics, ClientRectangle))
                ' Columns are scanned left to right, skipping a 2-pixel border, so the first dark
                ' column is set once and the last keeps moving right.
                For X As Integer = 2 To Width - 3
                    For Y As Integer = MyTop To Height - 3
                        If MyBitmap.GetPixel(X, Y).GetBrightness() < 0.5 Then
                            If MyColumns(0) < 0 Then MyColumns(0) = X
                            MyColumns(1) = X
                        End If
                    Next
                Next
            End Using
            Return MyColumns
        End Function
    End Class

    ''' <summary>
    ''' Each handler appends a tag and the header text, keeping the raise order; xUnit builds a new
    ''' instance per test, so the list starts empty.
    ''' </summary>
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

        ' The header is font height plus 8 tall; the busy marker is a square of that height flush
        ' with the right edge, e.g. a 24-high header gives a busy square from x 176 to 200.
        Dim MyHeight As Integer = MyHeader.DrawBounds.Height
        Assert.Equal(New Rectangle(0, 0, 200, MyHeader.Font.Height + 8), MyHeader.DrawBounds)
        Assert.Equal(New Rectangle(200 - MyHeight, 0, MyHeight, MyHeight), MyHeader.Busybounds)

        ' The x 198 release lies inside the busy square, since its side exceeds 2, and (100,100)
        ' lies below the header; the assertion fixes only the sequence of the three events.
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
        ' The type is set after the header joins the panel; black text on a cleared white bitmap
        ' makes any drawn caption show as dark pixels.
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

    <Fact>
    Public Sub TheEmptyTextIsCentredAndTheBusyTextOutlivesARepaint()
        Dim MyPanel As New ClickedPanel()
        Dim MyHeader As New CPHeader()
        MyHeader.Text = "Sales"
        MyPanel.CPHeaders.Add(MyHeader)
        MyPanel.Size = New Size(300, 120)
        ' Scanning starts two pixels under the header, so the header's own caption is not counted.
        Dim MyTop As Integer = MyHeader.DrawBounds.Bottom + 2

        Dim MyColumns() As Integer = MyPanel.DarkColumnsBelow(MyTop)
        Assert.True(MyColumns(0) > 0, "no empty text")
        ' Centred means the first and last dark columns sum to about the width, e.g. text spanning
        ' 120 to 180 sums to 300, with 8 pixels of tolerance.
        Assert.InRange(MyColumns(0) + MyColumns(1), 300 - 8, 300 + 8)

        ' A child control is added and OperationText set, and then the panel is repainted; the
        ' busy text must still be drawn and centred.
        MyPanel.Controls.Add(New Label())
        MyPanel.OperationText = "Panel is busy"
        MyColumns = MyPanel.DarkColumnsBelow(MyTop)
        Assert.True(MyColumns(0) > 0, "the busy text is gone")
        Assert.InRange(MyColumns(0) + MyColumns(1), 300 - 8, 300 + 8)
    End Sub
End Class
