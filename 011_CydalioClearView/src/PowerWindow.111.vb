' Left out (README): written for another window designer (GetWord captions, status labels and table members this window does not hold); the plain version of the member is in PowerWindow.Gaps.vb.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

    ''' <summary>
    ''' Resets the status-bar panels to placeholder text, then fills them from the current document
    ''' by document type. Each early Exit Sub below leaves the placeholders from this reset in
    ''' place, so the bar never keeps values from an earlier document.
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        SetPanelProgress("", True)

        Me.SBPanelInfo.Text = ""
        Me.DocumentLabel.Text = "(" & "No Document" & ")"
        Me.SBPanelServer.Text = "(" & "No Server" & ")"
        Me.SBPanelDatabase.Text = "(" & "No Database" & ")"
        Me.SBPanelCube.Text = "(" & "No Cube" & ")"

        Me.SBPanelServer.ToolTip = ""
        Me.SBPanelDatabase.ToolTip = ""
        Me.SBPanelCube.ToolTip = ""

        ' Icons are assigned only when none is set yet, so an image set elsewhere is kept across
        ' repeated calls. Indices 23 and 34 must exist in ImageList16, or the lookup throws.
        If Me.DocumentLabel.SmallImage Is Nothing Then
            Me.DocumentLabel.SmallImage = Me.ImageList16.Images(23)
        End If

        If Me.SBPanelCube.SmallImage Is Nothing Then
            Me.SBPanelCube.SmallImage = Me.ImageList16.Images(34)
        End If

        Me.ServerCaptionLabel.Text = "Server" & ": "
        Me.DatabaseCaptionLabel.Text = "Database" & ": "
        Me.CubeCaptionLabel.Text = "Cube" & ": "

        ' CType passes Nothing through as Nothing. It throws if CurrentDocument holds an object
        ' that does not implement IBaseDocument.
        Dim doc As IBaseDocument = CType(Me.CurrentDocument, IBaseDocument)

        If doc Is Nothing Then
            Exit Sub
        End If

        If doc.Document Is Nothing Then
            Exit Sub
        End If

        ' Names longer than 35 characters are cut to their first 35 and followed by "...". For
        ' example, a 40-character name shows as 38 characters. Names of 35 or fewer are shown
        ' whole.
        If doc.SolutionFile IsNot Nothing Then
            If doc.SolutionFile.Name.Length > 35 Then
                Me.DocumentLabel.Text = doc.SolutionFile.Name.Substring(0, System.Math.Min(35, doc.SolutionFile.Name.Length)) & "..."
            Else
                Me.DocumentLabel.Text = doc.SolutionFile.Name
            End If
        End If

        ' Select Case True runs only the first Case whose TypeOf test holds, so the order of cases
        ' matters if one document type derives from another. Types not listed keep the placeholder
        ' panels.
        Select Case True
            Case TypeOf doc.Document Is PivotTable

                Dim olapDoc As PivotTable = CType(doc.Document, PivotTable)

                ' Only the OlapQuery and SQLQuery modes update the panels; any other mode leaves
                ' the placeholders.
                If olapDoc.QueryUsageMode = QueryUsageMode.OlapQuery Then

                    If olapDoc.Data Is Nothing Then
                        Exit Sub
                    End If

                    ' If OlapDB holds an object that is not a Cube, this cast throws instead of
                    ' returning Nothing, so the check below only catches a missing cube.
                    Dim cube As Cube = CType(olapDoc.Data.OlapDB, Cube)

                    If cube Is Nothing Then
                        Exit Sub
                    End If

                    Me.SBPanelServer.Text = cube.Server.Name
                    Me.SBPanelDatabase.Text = cube.Database.Name
                    Me.SBPanelCube.Text = cube.Name
                    Me.SBPanelCube.ToolTip = olapDoc.Description

                    ' The cast assumes Data is a PivotData. The info text lists the three counts
                    ' separated by " ,".
                    Dim pvt As PivotData = CType(olapDoc.Data, PivotData)

                    Me.SBPanelInfo.Text = "Segments" & ": " & pvt.SegmentCount.ToString & " ,"
                    Me.SBPanelInfo.Text &= "Periods" & ": " & pvt.PeriodCount.ToString & " ,"
                    Me.SBPanelInfo.Text &= "Data Points" & ": " & pvt.FactCount.ToString

                ElseIf olapDoc.QueryUsageMode = QueryUsageMode.SQLQuery Then

                    ' Both the query and the connection are needed: the connection fills the name
                    ' panels and the query fills the counts.
                    If olapDoc.SQLQuery Is Nothing Then
                        Exit Sub
                    End If

                    If olapDoc.Connection Is Nothing Then
                        Exit Sub
                    End If

                    Me.SBPanelServer.Text = olapDoc.Connection.ServerName
                    Me.SBPanelDatabase.Text = olapDoc.Connection.DatabaseName
                    Me.SBPanelCube.Text = olapDoc.Connection.TableName
                    Me.SBPanelCube.ToolTip = ""

                    Me.SBPanelInfo.Text = "Segments" & ": " & olapDoc.SQLQuery.Segments.Count.ToString & " ,"
                    Me.SBPanelInfo.Text &= "Periods" & ": " & olapDoc.SQLQuery.Periods.Count.ToString & " ,"
                    ' Data points are derived here as periods times segments rather than read from
                    ' the data. For example, 4 periods and 12 segments show 48.
                    Me.SBPanelInfo.Text &= "Data Points" & ": " & (olapDoc.SQLQuery.Periods.Count * olapDoc.SQLQuery.Segments.Count).ToString

                End If

            Case TypeOf doc.Document Is SQLTable

                Dim olapDoc As SQLTable = CType(doc.Document, SQLTable)

                ' DBServer takes precedence over Connection. If both are Nothing, server and
                ' database keep their placeholders, while the info panel is still filled below.
                If olapDoc.DBServer IsNot Nothing Then
                    Me.SBPanelServer.Text = olapDoc.DBServer.Name
                    Me.SBPanelDatabase.Text = olapDoc.DBServer.Database.Name
                ElseIf olapDoc.Connection IsNot Nothing Then
                    Me.SBPanelServer.Text = olapDoc.Connection.ServerName
                    Me.SBPanelDatabase.Text = olapDoc.Connection.DatabaseName
                End If

                ' Segments is read by Length and Periods by Count. Only segment and period counts
                ' are shown for this type.
                Me.SBPanelInfo.Text = "Segments" & ": " & olapDoc.Segments.Length.ToString & " ,"
                Me.SBPanelInfo.Text &= "Periods" & ": " & olapDoc.Periods.Count.ToString & " ,"

            Case TypeOf doc.Document Is DAXTable

                Dim olapDoc As DAXTable = CType(doc.Document, DAXTable)
                ' A missing cube exits before the info panel is filled, so it stays empty for this
                ' document.
                Dim cube As Cube = CType(olapDoc.Cube, Cube)

                If cube Is Nothing Then
                    Exit Sub
                End If

                Me.SBPanelServer.Text = cube.Server.Name
                Me.SBPanelDatabase.Text = cube.Database.Name
                Me.SBPanelCube.Text = cube.Name

                Me.SBPanelInfo.Text = "Segments" & ": " & olapDoc.Segments.Length.ToString & " ,"
                Me.SBPanelInfo.Text &= "Periods" & ": " & olapDoc.Periods.Count.ToString & " ,"

            Case TypeOf doc.Document Is SegmentationControl

                Dim olapDoc As SegmentationControl = CType(doc.Document, SegmentationControl)
                ' Segment data must be present before the cube is read. The info panel is not set
                ' for this type and keeps the empty text from the reset.
                Dim SData As SAData = CType(olapDoc.Segment, SAData)

                If SData Is Nothing Then
                    Exit Sub
                End If

                Dim cube As Cube = CType(olapDoc.Cube, Cube)

                If cube Is Nothing Then
                    Exit Sub
                End If

                Me.SBPanelServer.Text = cube.Server.Name
                Me.SBPanelDatabase.Text = cube.Database.Name
                Me.SBPanelCube.Text = cube.Name
                ' The cube panel tooltip shows the document description, as in the OLAP pivot
                ' case.
                Me.SBPanelCube.ToolTip = olapDoc.Description

            Case TypeOf doc.Document Is RankTrendTable

                Dim olapDoc As RankTrendTable = CType(doc.Document, RankTrendTable)
                ' Rank trend data must be present before the cube is read. As with segmentation,
                ' the info panel stays empty and only server, database, cube and tooltip are
                ' filled.
                Dim rrData As RSData = CType(olapDoc.RTData, RSData)

                If rrData Is Nothing Then
                    Exit Sub
                End If

                Dim cube As Cube = CType(olapDoc.Cube, Cube)

                If cube Is Nothing Then
                    Exit Sub
                End If

                Me.SBPanelServer.Text = cube.Server.Name
                Me.SBPanelDatabase.Text = cube.Database.Name
                Me.SBPanelCube.Text = cube.Name
                Me.SBPanelCube.ToolTip = olapDoc.Description

        End Select

    End Sub


End Class
