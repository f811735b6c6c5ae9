' Makes a start page that accepts drag-and-drop onto its nodes and passes drops and mouse-ups to
' an owning DockStartPage. The drag-over and drop handlers use the same hit test over the
' inherited level list. It first finds the level whose bounds contain the cursor, then the node
' inside that level. Drag-over sets the drop effect and records the single offered data format in
' the inherited mvarFormatString. The drop handler then reads the data in that recorded format, so
' it relies on drag-over having run for the same drag. A separate routine writes a small XML
' configuration file holding the root folder and reads it back to confirm it.
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Text

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Public Class StartPageExplorer
    Inherits StartPage

    ''' <summary>
    ''' Node passed to the owner on mouse-up; the mouse-up handler does nothing while it is Nothing.
    ''' </summary>
    Private mvarSelectedNode As StartPageNode
    Private mvarLastMousePoint As Point

    ''' <summary>
    ''' Path that CreateConfigurationFile overwrites and then reads back.
    ''' </summary>
    Private mvarConfigFile As String
    ''' <summary>
    ''' Folder stored as the CDATA text of the single level element in the configuration file;
    ''' exposed read-only through RootFolder.
    ''' </summary>
    Private mvarRootFolder As String
    ''' <summary>
    ''' Receives node property changes, mouse-up notifications and refresh requests; each call site
    ''' skips it when it is Nothing.
    ''' </summary>
    Private mvarOwner As DockStartPage

    Public Sub New()
        MyBase.New()

        ' Drops are enabled on both the page and its container control so that drag events reach
        ' both.
        Me.AllowDrop = True
        Me.StartPageContainer.AllowDrop = True
    End Sub

    Public Property Owner() As DockStartPage
        Get
            Return mvarOwner
        End Get
        Set(ByVal Value As DockStartPage)
            mvarOwner = Value
        End Set
    End Property

    Public ReadOnly Property RootFolder() As String
        Get
            Return mvarRootFolder
        End Get
    End Property

    Private Sub ReadConfiguration()
    End Sub

    ''' <summary>
    ''' Builds a declaration followed by StartPage, StartPageLevels and StartPageLevel elements
    ''' nested in that order, each named after its type, with the root folder as CDATA inside the
    ''' level.
    ''' </summary>
    Private Sub CreateConfigurationFile()
        Try
            Dim xmlDoc As New XmlDocument
            Dim xmlRoot As XmlElement
            Dim xmlLevelsElement As XmlElement
            Dim xmlLevel As XmlElement
            Dim mvarNode As XmlCDataSection
            Dim xmlDeclaration As XmlDeclaration

            xmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-16", "")

            xmlRoot = xmlDoc.CreateElement(GetType(StartPage).Name)
            xmlDoc.AppendChild(xmlRoot)
            xmlDoc.InsertBefore(xmlDeclaration, xmlRoot)

            xmlLevelsElement = xmlDoc.CreateElement(GetType(StartPageLevels).Name)
            xmlRoot.AppendChild(xmlLevelsElement)

            xmlLevel = xmlDoc.CreateElement(GetType(StartPageLevel).Name)
            xmlLevelsElement.AppendChild(xmlLevel)

            mvarNode = xmlDoc.CreateCDataSection(Me.RootFolder)
            xmlLevel.AppendChild(mvarNode)

            ' Save the document to a file and auto-indent the output.
            Using xmlWriter As New StreamWriter(mvarConfigFile, False, Encoding.Default)
                ' The writer opened above overwrites any existing file, because append is False,
                ' and writes with the system default encoding.
                xmlDoc.Save(xmlWriter)
            End Using

            ' Verify the data file can be read
            Dim objError As ErrorInfo.ApplicationError = Nothing
            ' Any exception raised while building, writing or reading back the file is passed
            ' on to the caller.
            Dim strXml As String = XMLHelper.ReadFile(mvarConfigFile, objError)
            ' A read error and an empty result both count as failure, so a file that saved but
            ' comes back blank still raises an IOException.
            If objError IsNot Nothing OrElse String.IsNullOrEmpty(strXml) Then
                Throw New IOException("The configuration file could not be read back: " & mvarConfigFile)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Finds the node under the drop point using the same hit test as drag-over. For Solution and
    ''' Report nodes, it then hands the owner the dropped data, read in the format recorded during
    ''' drag-over, as the node's new value.
    ''' </summary>
    Protected Overrides Sub OnSuperTreeContainerDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim ptScroll As Point = Me.CustomScrollPosition
        Dim ptOffset As Point
        Dim objTarget As StartPageNode = Nothing
        Dim objNode As StartPageNode = Nothing
        Dim objLevel As StartPageLevel
        Dim rctBounds As Rectangle
        Dim blnFound As Boolean
        Dim intLevel As Integer

        If mvarSuperLevels Is Nothing Then
            Return
        End If

        If mvarSuperLevels.Count <= 0 Then
            Return
        End If

        blnFound = False
        ' ptScroll starts at (0,0) and is replaced only in the scrolled branch, so the final
        ' scroll step sets (0,0) when the page was not scrolled.
        ptScroll = New Point(0, 0)

        ' Unscrolled: every level is tested and nodes are matched by DrawBounds. Scrolled: only
        ' levels mvarStartLevel through mvarEndLevel are tested, the screen point is shifted by
        ' the scroll offset before conversion to client coordinates, and nodes are matched by
        ' Bounds instead.
        If Me.CustomScrollPosition.X = 0 AndAlso Me.CustomScrollPosition.Y = 0 Then
            For Each objLevel In mvarSuperLevels
                rctBounds = objLevel.Bounds
                If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X, e.Y))) Then
                    If objLevel.StartPageNodes IsNot Nothing AndAlso objLevel.StartPageNodes.Count > 0 Then
                        For Each objNode In objLevel.StartPageNodes
                            blnFound = False
                            rctBounds = objNode.DrawBounds
                            If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X, e.Y))) Then
                                objTarget = objNode
                                blnFound = True
                            End If
                            If blnFound Then
                                Exit For
                            End If
                        Next
                    End If
                End If
                If blnFound Then
                    Exit For
                End If
            Next
        Else
            ptOffset = Me.CustomScrollPosition
            ptScroll = New Point(Me.CustomScrollPosition.X, Me.CustomScrollPosition.Y)

            For intLevel = mvarStartLevel To mvarEndLevel
                objLevel = mvarSuperLevels(intLevel)
                If objLevel IsNot Nothing Then
                    rctBounds = objLevel.Bounds
                    ' Example: a drop at screen X 500 with a scroll X of 40 is tested as screen X
                    ' 460, then converted to client coordinates.
                    If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X - ptOffset.X, e.Y - ptOffset.Y))) Then
                        If objLevel.StartPageNodes IsNot Nothing AndAlso objLevel.StartPageNodes.Count > 0 Then
                            For Each objNode In objLevel.StartPageNodes
                                blnFound = False
                                rctBounds = objNode.Bounds
                                If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X - ptOffset.X, e.Y - ptOffset.Y))) Then
                                    objTarget = objNode
                                    blnFound = True
                                End If
                                If blnFound Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                If blnFound Then
                    Exit For
                End If
            Next
        End If

        If objTarget Is Nothing Then
            Return
        End If

        ' After Exit For the loop variable still holds the hit node, so objNode is the same node
        ' as objTarget here.
        Select Case objNode.Type
            Case SPNodeTypeEnum.Solution, SPNodeTypeEnum.Report
                ' Drag-over leaves mvarFormatString empty when the data offered more than one
                ' format, so such a drop changes nothing.
                If Not String.IsNullOrEmpty(mvarFormatString) AndAlso Me.Owner IsNot Nothing Then
                    Me.Owner.InvokeNodePropertyChanged(objNode, StartPage.PropertyEnum.Value, e.Data.GetData(mvarFormatString))
                End If
        End Select

        Try
            ' Any failure while setting the scroll position is ignored so that the owner refresh
            ' below still runs.
            Me.AutoScrollPosition = New Point(-ptScroll.X, -ptScroll.Y)
        Catch ex As Exception
        End Try

        If Me.Owner IsNot Nothing Then
            Me.Owner.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Sets the drag effect for the node under the cursor. Report groups get None. Solutions and
    ''' reports get Copy only when the data's sole format is the SolutionFile type's full name. The
    ''' effect is left unchanged over other node types or when no node is hit.
    ''' </summary>
    Protected Overrides Sub OnSuperTreeContainerDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim objTarget As StartPageNode = Nothing
        Dim objNode As StartPageNode = Nothing
        Dim objLevel As StartPageLevel
        Dim ptOffset As Point
        Dim rctBounds As Rectangle
        Dim arrFormats() As String
        Dim strFormat As String
        Dim blnFound As Boolean
        Dim intIndex As Integer

        If mvarSuperLevels Is Nothing Then
            Return
        End If

        If mvarSuperLevels.Count <= 0 Then
            Return
        End If

        blnFound = False

        If Me.CustomScrollPosition.X = 0 AndAlso Me.CustomScrollPosition.Y = 0 Then
            For Each objLevel In mvarSuperLevels
                rctBounds = objLevel.Bounds
                If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X, e.Y))) Then
                    If objLevel.StartPageNodes IsNot Nothing AndAlso objLevel.StartPageNodes.Count > 0 Then
                        For Each objNode In objLevel.StartPageNodes
                            blnFound = False
                            rctBounds = objNode.DrawBounds
                            If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X, e.Y))) Then
                                objTarget = objNode
                                blnFound = True
                            End If
                            If blnFound Then
                                Exit For
                            End If
                        Next
                    End If
                End If
                If blnFound Then
                    Exit For
                End If
            Next
        Else
            ptOffset = Me.CustomScrollPosition

            For intIndex = mvarStartLevel To mvarEndLevel
                objLevel = mvarSuperLevels(intIndex)
                If objLevel IsNot Nothing Then
                    rctBounds = objLevel.Bounds
                    If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X - ptOffset.X, e.Y - ptOffset.Y))) Then
                        If objLevel.StartPageNodes IsNot Nothing AndAlso objLevel.StartPageNodes.Count > 0 Then
                            For Each objNode In objLevel.StartPageNodes
                                blnFound = False
                                rctBounds = objNode.Bounds
                                If rctBounds.Contains(Me.StartPageContainerControl.PointToClient(New Point(e.X - ptOffset.X, e.Y - ptOffset.Y))) Then
                                    objTarget = objNode
                                    blnFound = True
                                End If
                                If blnFound Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                If blnFound Then
                    Exit For
                End If
            Next
        End If

        If objTarget Is Nothing Then
            Return
        End If

        Select Case objNode.Type
            Case SPNodeTypeEnum.ReportGroup
                ' Group nodes never accept a drop.
                e.Effect = DragDropEffects.None
                Return

            Case SPNodeTypeEnum.Solution, SPNodeTypeEnum.Report
                arrFormats = e.Data.GetFormats()
                strFormat = ""
                ' Cleared first so that a format left over from an earlier drag cannot reach the
                ' drop handler.
                mvarFormatString = ""

                If arrFormats IsNot Nothing Then
                    If arrFormats.Length > 1 Then
                        ' Data offering two or more formats leaves the effect as it was and
                        ' mvarFormatString empty. Example: formats {A, B} give Length 2 and return
                        ' here.
                        Return
                    End If

                    For intIndex = arrFormats.GetLowerBound(0) To arrFormats.GetUpperBound(0)
                        ' With at most one format this copies it unchanged; an empty array yields
                        ' an empty string and so the effect None.
                        strFormat = strFormat & arrFormats(intIndex)
                    Next

                    mvarFormatString = strFormat

                    Select Case strFormat
                        Case GetType(SolutionFile).FullName
                            e.Effect = DragDropEffects.Copy
                        Case Else
                            e.Effect = DragDropEffects.None
                    End Select
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Passes the mouse-up to the owner with the selected node, its DrawBounds and the cursor
    ''' location. Nothing happens unless both a selected node and an owner are set.
    ''' </summary>
    Protected Overrides Sub OnSuperTreeContainerMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If mvarSelectedNode Is Nothing Then
            Return
        End If

        If Me.Owner Is Nothing Then
            Return
        End If

        Me.Owner.InvokeNodeMouseUp(Me, New NodeMouseEventArgs(e, mvarSelectedNode, mvarSelectedNode.DrawBounds, New Point(e.X, e.Y)))
    End Sub

End Class
