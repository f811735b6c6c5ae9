' Models one report file inside a solution folder, backed by an XML document whose Root element
' holds CDATA fields. A folder builds it from a FileInfo: InitialiseRepository derives the name,
' location and extension, and InitialiseDocument then loads the XML, reads comments and the
' cascading flag, and decides validity from the report sheets. ReportSheetTypes copies the sheets,
' groups and panels into a descriptor tree, matching what the rewriting constructor takes along
' with new linked parameters and comments. SaveDocument writes the in-memory document back only
' after checking that no other process holds the file.
Imports Cydalio.Common
Imports System.Xml
Imports Cydalio.Common.Enumerations
Imports System.IO
Imports Cydalio.Analysis.Enumerations
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Repositories

Partial Public Class SolutionFile
    Implements IToolTip, IBaseObject, IPanelDirection, IDocument

    Protected mvarName As String
    Protected mvarLocation As String
    ''' <summary>
    ''' Set by InitialiseDocument, which makes it True only when the file yields at least one report
    ''' sheet; IsValid also requires this flag.
    ''' </summary>
    Protected mvarIsValid As Boolean
    Protected mvarExtension As String
    Protected mvarFullName As String
    Protected mvarToolTip As String
    Protected mvarTag As Object
    Protected mvarID As String

    ''' <summary>
    ''' Stays Nothing until InitialiseDocument reads non-empty text, so SaveDocument on an unloaded
    ''' file ends in its catch and returns False.
    ''' </summary>
    Protected mvarDocument As XmlDocument

    Protected mvarParent As SolutionFolder
    Protected mvarReportSheets As ReportSheets

    Protected mvarLinkedParameters As LinkedParameters

    Protected mvarComments As String
    Protected mvarDescription As String

    ''' <summary>
    ''' Read from the AllowCascading element; it falls back to False when that element is absent or
    ''' cannot be converted with CBool.
    ''' </summary>
    Protected mvarAllowCascading As Boolean

    ''' <summary>
    ''' Sets every text field to an empty string so the comparisons in Name and InitialiseRepository
    ''' never meet Nothing; comments, ID and tag stay Nothing.
    ''' </summary>
    Private Sub New()
        mvarName = String.Empty
        mvarLocation = String.Empty
        mvarExtension = String.Empty
        mvarFullName = String.Empty
        mvarToolTip = String.Empty
        mvarDescription = String.Empty
        mvarDocument = Nothing
        mvarIsValid = False
        mvarAllowCascading = False
    End Sub
    ''' <summary>
    ''' An existing report file of a folder, read from disk.
    ''' </summary>
    Friend Sub New(ByVal MyParent As SolutionFolder, ByVal MyFileInfo As FileInfo)
        Me.New()
        mvarParent = MyParent
        ' Order matters here: InitialiseRepository fills mvarFullName, which InitialiseDocument
        ' needs in order to read the file.
        InitialiseRepository(MyFileInfo)
        InitialiseDocument()
    End Sub

    ''' <summary>
    ''' A new report file in a folder, with one sheet, group and panel.
    ''' </summary>
    Private Sub New(ByVal MyParent As SolutionFolder, ByVal MyFileName As String)
        Me.New()
        mvarParent = MyParent
        CreateDocument(MyFileName)
    End Sub

    ''' <summary>
    ''' The report file written again with the given sheets, linked parameters and comments.
    ''' </summary>
    Private Sub New(ByVal MySolutionFile As SolutionFile, ByVal MyReportSheetTypes As ReportSheetTypes, ByVal MyLinkedParameters As LinkedParameters, ByVal MyComments As String, ByVal MyAllowCascading As Boolean)
        Me.New()
        ' Keeps the original parent and full path, so CreateDocument rebuilds the content at the
        ' same location on disk.
        mvarParent = MySolutionFile.mvarParent
        CreateDocument(MySolutionFile.FullName, MyReportSheetTypes, MyLinkedParameters, MyComments, MyAllowCascading)
    End Sub

    Public ReadOnly Property Document() As XmlDocument
        Get
            Return mvarDocument
        End Get
    End Property

    Public ReadOnly Property Location() As String
        Get
            Return mvarLocation
        End Get
    End Property
    Public ReadOnly Property Extension() As String
        Get
            Return mvarExtension
        End Get
    End Property
    Public ReadOnly Property FullName() As String
        Get
            Return mvarFullName
        End Get
    End Property

    Public Function SaveDocument() As Boolean Implements IDocument.SaveDocument
        Try
            ' Probing with an exclusive open fails when another process has the file open; in that
            ' case nothing is written.
            Dim useDifferentName As Boolean = Not GetExclusiveDocumentAccess()

            If useDifferentName Then
                Return False
            Else
                ' Any failure here, such as a Nothing document or a locked path, is caught and
                ' reported as False.
                Me.Document.Save(mvarFullName)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property LongTooltip() As String Implements IToolTip.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public Sub SetToolTip() Implements IToolTip.SetToolTip

    End Sub

    Public ReadOnly Property ShortTooltip() As String Implements IToolTip.ShortTooltip
        Get
            Dim myTool As String = String.Empty
            ' Builds tooltip markup: a title row with an icon and the full path, a rule, then a
            ' two-row table.
            myTool &= "<table><tr><td><parm><img src='res://CubeFile'></parm></td>"
            myTool &= "<td><parm></parm></td>"
            myTool &= "<td><b><parm>@Title</parm></b></td></tr></table>"
            myTool = Replace(myTool, "@Title", Me.FullName)
            myTool &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
            Dim mySubTool As String = String.Empty
            myTool &= "<table>"
            mySubTool = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            ' The name cells hold the literal text "@Solution" and "@Location", while the value
            ' cells get the solution's display name and the folder path.
            mySubTool = Replace(mySubTool, "@PropertyName", "@Solution")
            ' Needs a parent folder, because Solution goes through SolutionFolder.
            mySubTool = Replace(mySubTool, "@PropertyValue", Me.Solution.DisplayName)
            myTool &= mySubTool
            mySubTool = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            mySubTool = Replace(mySubTool, "@PropertyName", "@Location")
            mySubTool = Replace(mySubTool, "@PropertyValue", Me.Location)
            myTool &= mySubTool
            myTool &= "</table>"
            Return myTool
        End Get
    End Property

    Public ReadOnly Property PanelDirection() As PanelDirection Implements IPanelDirection.PanelDirection
        Get
            Dim myDirection As String
            Dim myResult As PanelDirection
            Dim myRoot As Boolean = (Me.SolutionFolder Is Nothing)

            ' A file without a parent folder is always horizontal, and its XML is not consulted.
            If myRoot Then
                myResult = Global.Cydalio.Solutions.PanelDirection.Horizontal
            Else
                ' Reads the Direction CDATA under the root node; for example, "Vertical" gives
                ' Vertical, while an empty or unrecognised value falls back to Horizontal.
                myDirection = XMLHelper.ParseCDataSection(Me.RootNode, "Direction")
                ' myRoot is reused here to mean that the file has a Direction value.
                myRoot = Not String.IsNullOrEmpty(myDirection)

                If myRoot Then
                    Select Case myDirection
                        Case Global.Cydalio.Solutions.PanelDirection.Horizontal.ToString
                            myResult = Global.Cydalio.Solutions.PanelDirection.Horizontal
                        Case Global.Cydalio.Solutions.PanelDirection.Vertical.ToString
                            myResult = Global.Cydalio.Solutions.PanelDirection.Vertical
                        Case Else
                            myResult = Global.Cydalio.Solutions.PanelDirection.Horizontal
                    End Select
                Else
                    myResult = Global.Cydalio.Solutions.PanelDirection.Horizontal
                End If
            End If

            Return myResult
        End Get
    End Property
    Protected Overridable Sub InitialiseRepository(ByVal MyFileInfo As FileInfo)
        Try
            ' A missing file leaves every field empty, so mvarIsValid stays False; any exception
            ' is swallowed with the same result.
            Dim myExists As Boolean = MyFileInfo.Exists

            If myExists Then
                mvarFullName = MyFileInfo.FullName
                ' Example: "C:\Reports\Sales.rpt" in "C:\Reports" becomes "\Sales.rpt", then
                ' "Sales.rpt" once separators are stripped, then "Sales" once ".rpt" is removed
                ' below.
                mvarName = Replace(MyFileInfo.FullName, MyFileInfo.DirectoryName, String.Empty)

                mvarName = Replace(mvarName, "\", String.Empty)
                mvarName = Replace(mvarName, "/", String.Empty)

                ' Replace removes every occurrence of the extension, not only the trailing one.
                mvarName = Replace(mvarName, MyFileInfo.Extension, String.Empty)

                mvarExtension = MyFileInfo.Extension
                mvarLocation = MyFileInfo.DirectoryName

                ' Valid here only if the name, folder and extension are all non-empty;
                ' InitialiseDocument decides again afterwards.
                mvarIsValid = Not (mvarName = String.Empty OrElse mvarLocation = String.Empty OrElse mvarExtension = String.Empty)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected Overridable Sub InitialiseDocument()
        ' Validity is decided afresh: only a file whose ReportSheets collection is non-empty ends
        ' up valid.
        mvarIsValid = False

        Try
            Dim myError As ApplicationError = Nothing
            Dim myText As String = XMLHelper.ReadFile(CStr(Me.FullName), myError)
            ' Reading can fail without throwing; the error comes back through myError, and empty
            ' text counts as failure too.
            Dim ok As Boolean = myError Is Nothing AndAlso Not String.IsNullOrEmpty(myText)

            If ok Then
                mvarDocument = New XmlDocument
                mvarDocument.LoadXml(myText)

                Dim myRoots As XmlNodeList = mvarDocument.SelectNodes("Root")
                ' The flag is inverted at each step here: True means the structure is missing, so
                ' the method leaves with mvarIsValid still False.
                ok = myRoots.Count <= 0

                If ok Then
                    Exit Sub
                End If

                Dim myRoot As XmlNode = myRoots(0)
                ok = myRoot.ChildNodes Is Nothing

                If ok Then
                    Exit Sub
                End If

                ok = myRoot.ChildNodes.Count <= 0

                If ok Then
                    Exit Sub
                End If

                ' Each recognised child is read by element name from the Root node through
                ' ParseCDataSection; unknown children are ignored.
                For Each myNode As XmlNode In myRoot.ChildNodes
                    Select Case myNode.Name
                        Case "Name" : Dim myName As String = XMLHelper.ParseCDataSection(myRoot, "Name")
                        Case "Description" : Dim myDescription As String = XMLHelper.ParseCDataSection(myRoot, "Description")
                        Case "Comments" : mvarComments = XMLHelper.ParseCDataSection(myRoot, "Comments")
                        Case "AllowCascading"
                            Try
                                mvarAllowCascading = CBool(XMLHelper.ParseCDataSection(myRoot, "AllowCascading"))
                            Catch ex As Exception
                                mvarAllowCascading = False
                            End Try
                    End Select
                Next
            End If

            ' Reached even when the file text was empty, so validity then depends only on what
            ' ReportSheets returns.
            Dim rptSheets As ReportSheets = Me.ReportSheets

            If Not rptSheets Is Nothing AndAlso rptSheets.Count > 0 Then
                mvarIsValid = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property ReportSheetTypes() As ReportSheetTypes
        Get
            Dim myResult As New ReportSheetTypes
            ' With no sheets the result is an empty collection; sheets without groups and groups
            ' without panels are still added, just empty.
            Dim myOK As Boolean = Me.ReportSheets.Count > 0

            If myOK Then
                For Each myReportSheet As ReportSheet In Me.ReportSheets
                    ' Each sheet descriptor carries the solution client and copies the sheet's ID,
                    ' type and direction.
                    Dim myReportSheetType As New ReportSheetType(myReportSheet.Name, Me.SolutionClient)

                    myReportSheetType.ID = myReportSheet.ID
                    myReportSheetType.Type = myReportSheet.Type
                    myReportSheetType.Direction = myReportSheet.Direction

                    myOK = myReportSheet.ReportGroups.Count > 0

                    If myOK Then
                        For Each myReportGroup As ReportGroup In myReportSheet.ReportGroups
                            Dim myReportGroupType As New ReportGroupType(myReportGroup.Name)
                            myReportGroupType.Lag = myReportGroup.Lag

                            myOK = myReportGroup.ReportPanels.Count > 0

                            If myOK Then

                                For Each myReportPanel As ReportPanel In myReportGroup.ReportPanels
                                    ' Every panel descriptor is created in Pivot query mode,
                                    ' whatever mode the panel had before.
                                    Dim myReportPanelType As New ReportPanelType(myReportPanel.FileType, myReportPanel, myReportPanel.Name, QueryUsageMode.Pivot)
                                    ' The panel keeps its IDs, lag and data source when the file is written again.
                                    myReportPanelType.ID = myReportPanel.ID
                                    myReportPanelType.PanelID = myReportPanel.PanelID
                                    myReportPanelType.Lag = myReportPanel.Lag
                                    myReportPanelType.DataSource = myReportPanel.DataSource

                                    myReportGroupType.ReportPanelTypes.Add(myReportPanelType)
                                Next
                            End If

                            myReportSheetType.ReportGroupTypes.Add(myReportGroupType)
                        Next
                    End If

                    myResult.Add(myReportSheetType)
                Next
            End If

            Return myResult
        End Get
    End Property

    Public ReadOnly Property Solution() As Solution
        Get
            ' Throws if the file has no parent folder, since SolutionFolder is then Nothing.
            Return CType(Me.SolutionFolder.Solution, Solution)
        End Get
    End Property

    Public ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return Me.SolutionFolder.Solution.SolutionClient
        End Get
    End Property

    Public ReadOnly Property SolutionFolder() As SolutionFolder
        Get
            Return mvarParent
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IBaseObject.Name
        Get
            ' The fallback only applies when InitialiseRepository left the name empty but a full
            ' path is known.
            Dim myHasName As Boolean = (mvarName = "" AndAlso mvarFullName <> "")

            If myHasName Then
                Dim myHasPath As Boolean = InStrRev(mvarFullName, "\", -1, CompareMethod.Text) > 0

                If myHasPath Then
                    ' Takes the text after the last backslash, so "C:\Reports\Sales.rpt" gives
                    ' "Sales.rpt" with its extension kept; the result is cached in mvarName.
                    mvarName = Mid(mvarFullName, InStrRev(mvarFullName, "\", -1, CompareMethod.Text) + 1, mvarFullName.Length)
                End If
            End If

            Return mvarName
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean Implements IBaseObject.IsValid
        Get
            ' In Visual Basic an empty string equals vbNullString, so both an empty and an unset
            ' path return False.
            Dim myOK As Boolean = (mvarFullName <> vbNullString)

            If Not myOK Then
                Return False
            End If

            ' Reloads and parses the file from disk on every call, so deleting or corrupting the
            ' file makes the object invalid at once.
            myOK = ValidDocument(mvarFullName)

            If Not myOK Then
                Return False
            End If

            ' Reached only when the file still parses with a Root element; the stored result of
            ' InitialiseDocument then decides.
            Return mvarIsValid
        End Get
    End Property

    Public Property Tag() As Object Implements IBaseObject.Tag
        Get
            Return mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    ' A report file the designer writes; it is saved again with its name on the Root node and read back.
    Friend Property IsDesignerSolution() As Boolean

    ' True when no other process holds the file, so it may be written.
    Private Function GetExclusiveDocumentAccess() As Boolean
        Try
            ' OpenOrCreate creates an empty file if none exists; the stream is closed straight
            ' away, so only the open is tested.
            Using MyStream As New FileStream(mvarFullName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return True
        Catch ex As IOException
            Return False
        End Try
    End Function

    ' True when the file is there and holds a report file's Root element.
    Private Function ValidDocument(ByVal MyFileName As String) As Boolean
        Try
            Dim MyDocument As New XmlDocument()
            MyDocument.Load(MyFileName)
            ' Checks only that a top-level Root element exists, not its contents; a parse failure
            ' or missing file returns False.
            Return MyDocument.SelectSingleNode("Root") IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True while the report file is still on disk, so it can be opened.
    ''' </summary>
    Public ReadOnly Property CanOpen() As Boolean
        Get
            ' Unlike IsValid, this neither parses the file nor consults mvarIsValid.
            Return System.IO.File.Exists(Me.FullName)
        End Get
    End Property
End Class
