Imports System.Xml
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Olap
Imports Cydalio.Common
Imports Cydalio.ReportingServices

Partial Public Class SolutionFile
    Implements Cydalio.Common.IToolTip
    Implements Cydalio.Solutions.IBaseObject
    Implements Cydalio.Common.IPanelDirection
    Implements Cydalio.Solutions.IDocument

#Region "Public Interface"

    Friend Sub ParentChanged(ByVal MyParent As SolutionFolder)

        mvarParent = MyParent
        ' A Nothing parent keeps the previous location, so FullName is rebuilt from the old
        ' folder.
        If mvarParent IsNot Nothing Then
            mvarLocation = mvarParent.DisplayLocation
        End If

        ' mvarExtension is joined straight onto the name, so it must carry its own leading
        ' dot. For example, "C:\Reports", "Sales" and ".Cydalio" give
        ' "C:\Reports\Sales.Cydalio".
        mvarFullName = mvarLocation & "\" & mvarName & mvarExtension

    End Sub

    Public Function RenameFile(ByVal MyNewName As String, ByRef MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean
        ' Rename the file with the new name.
        ' Checks that the filename has been entered.
        ' Checks that the new file does not exist.

        Dim MyNewFile As String
        Dim MyFileInfo As FileInfo
        Dim MyFileExists As Boolean

        ' Only Nothing or "" are rejected. A name of spaces passes on to the file system.
        If String.IsNullOrEmpty(MyNewName) Then
            ' no filename entered!
            MyErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.UI, ErrorInfo.ErrorSeverityEnum.Error, 1000, "File name cannot be blank.", GetType(SolutionFile).ToString, "")
            RenameFile = False
        ElseIf String.Equals(Me.Name, MyNewName) Then
            ' same name - nothing to rename.
            RenameFile = True
        Else
            Try
                ' The new path always takes the ".Cydalio" extension, not mvarExtension. For
                ' example, Location "C:\Reports" and "Q2" give "C:\Reports\Q2.Cydalio".
                MyNewFile = Me.Location & "\" & MyNewName & ".Cydalio"

                ' An existing target is refused here with an error, so another solution file
                ' is never overwritten by the move.
                MyFileExists = System.IO.File.Exists(MyNewFile)
                If MyFileExists Then
                    MyErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.UI, ErrorInfo.ErrorSeverityEnum.Error, 1000, "File name already exists.", GetType(SolutionFile).ToString, "")
                    RenameFile = False
                Else
                    ' The file is moved before any state changes. If Move throws, the
                    ' Catch leaves Name and FullName untouched, returns False and sets
                    ' MyErrorInfo with the reason.
                    File.Move(Me.FullName, MyNewFile)

                    MyFileInfo = New FileInfo(MyNewFile)
                    Me.InitialiseRepository(MyFileInfo)
                    RenameFile = True
                End If
            Catch ex As Exception
                MyErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.UI, ErrorInfo.ErrorSeverityEnum.Error, 1000, ex.Message, GetType(SolutionFile).ToString, "")
                RenameFile = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Panels are matched by data source ID, so MyDataSource must not be Nothing whenever any
    ''' panel has a data source.
    ''' </summary>
    Public Sub ChangeDataSource(ByVal MyDataSource As DataSource)

        Dim MyChanged As Boolean
        Dim MyReportSheetTypes As ReportSheetTypes
        Dim MyReportSheetType As ReportSheetType
        Dim MyReportGroupType As ReportGroupType
        Dim MyReportPanel As ReportPanel
        Dim MyReportPanelType As ReportPanelType
        Dim MyReportSheets As ReportSheets

        Try

            MyChanged = False
            MyReportSheetTypes = Me.ReportSheetTypes
            For Each MyReportSheetType In MyReportSheetTypes
                For Each MyReportGroupType In MyReportSheetType.ReportGroupTypes
                    If Not MyReportGroupType.ReportPanelTypes Is Nothing AndAlso MyReportGroupType.ReportPanelTypes.Count > 0 Then
                        For Each MyReportPanelType In MyReportGroupType.ReportPanelTypes
                            If Not MyReportPanelType.Tag Is Nothing Then
                                ' This is an exact type test, so panels of a type derived from
                                ' ReportPanel are skipped and keep their old data source.
                                If Not MyReportPanelType.Tag Is Nothing AndAlso MyReportPanelType.Tag.GetType Is GetType(ReportPanel) Then
                                    MyReportPanel = CType(MyReportPanelType.Tag, ReportPanel)
                                    If MyReportPanel.DataSource IsNot Nothing Then
                                        ' Compare the DataSource ID
                                        If String.Equals(MyReportPanel.DataSource.DataSourceID, MyDataSource.DataSourceID) Then
                                            ' Found it.
                                            MyReportPanelType.DataSource = MyDataSource
                                            MyChanged = True
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Next

            ' Sheets are revalidated only when at least one panel was repointed.
            If MyChanged = True Then
                ' If no sheets are loaded, nothing is revalidated and the current validity
                ' stays as it was.
                If Not mvarReportSheets Is Nothing AndAlso mvarReportSheets.Count > 0 Then
                    ' The file is written again with the new data source and its sheets read back.
                    ReCreateDocument(MyReportSheetTypes, Me.LinkedParameters, Me.Comments, Me.AllowCascading)
                    mvarReportSheets.Clear()
                    ' Validity is cleared after validation and restored only if ReportSheets
                    ' still returns at least one sheet. A file whose sheets all drop out is
                    ' left invalid.
                    mvarIsValid = False

                    MyReportSheets = Me.ReportSheets
                    If Not MyReportSheets Is Nothing AndAlso MyReportSheets.Count > 0 Then
                        mvarIsValid = True
                    End If

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region


#Region "private interface"

    ' Private functions and methods to manage this object.

    Private Sub CreateDocument(ByVal MyFileName As String)

        ' This will create a new document. This is used to make new applications.
        Dim MyXmlDeclaration As System.Xml.XmlDeclaration
        Dim MyXmlRootElement As System.Xml.XmlElement
        Dim MySolutionFileElement As System.Xml.XmlElement
        Dim MyReportSheetsElement As System.Xml.XmlElement
        Dim MyReportSheetElement As System.Xml.XmlElement
        Dim MyReportGroupsElement As System.Xml.XmlElement
        Dim MyReportGroupElement As System.Xml.XmlElement
        Dim MyReportPanelsElement As System.Xml.XmlElement
        Dim MyReportPanelElement As System.Xml.XmlElement
        Dim OutFile As StreamWriter
        Dim MyFileInfo As FileInfo

        Try
            ' Each call replaces any document already held.
            mvarDocument = New XmlDocument

            ' Make the XML declaration for this DOM object.
            MyXmlDeclaration = mvarDocument.CreateXmlDeclaration("1.0", "UTF-16", "")

            ' ****************************************************
            ' CreateElement creates elements

            MyXmlRootElement = mvarDocument.CreateElement("Root")
            mvarDocument.AppendChild(MyXmlRootElement)
            ' add the root to the document.
            mvarDocument.InsertBefore(MyXmlDeclaration, MyXmlRootElement)

            ' Name, Description and Comments start empty and are filled in later.
            PrepareDocElement(MyXmlRootElement, Nothing, "Name", vbNullString, vbNullString, System.String.Empty)
            PrepareDocElement(MyXmlRootElement, Nothing, "Description", vbNullString, vbNullString, System.String.Empty)
            PrepareDocElement(MyXmlRootElement, Nothing, "Comments", vbNullString, vbNullString, System.String.Empty)

            MyReportSheetsElement = GetDocElement(MyXmlRootElement, "ReportSheets")
            MyReportSheetElement = GetDocElement(MyReportSheetsElement, "ReportSheet")
            PrepareDocElement(MyReportSheetElement, Nothing, "Name", vbNullString, vbNullString, "Sheet 1")
            ' Sheet, panel and PanelID each get a fresh ID on every call, so two new files
            ' never share IDs.
            PrepareDocElement(MyReportSheetElement, Nothing, "ID", vbNullString, vbNullString, Strings.GuidHelper.GetGUID(False, True))
            PrepareDocElement(MyReportSheetElement, Nothing, "Type", vbNullString, vbNullString, Cydalio.Solutions.ReportSheetTypeEnum.SingleReport.ToString)
            PrepareDocElement(MyReportSheetElement, Nothing, "Direction", vbNullString, vbNullString, Cydalio.Solutions.PanelDirection.Vertical.ToString)
            MyReportGroupsElement = GetDocElement(MyReportSheetElement, "ReportGroups")
            MyReportGroupElement = GetDocElement(MyReportGroupsElement, "ReportGroup")
            PrepareDocElement(MyReportGroupElement, Nothing, "Name", vbNullString, vbNullString, "Group 1")
            PrepareDocElement(MyReportGroupElement, Nothing, "Lag", vbNullString, vbNullString, "0")
            MyReportPanelsElement = GetDocElement(MyReportGroupElement, "ReportPanels")
            MyReportPanelElement = GetDocElement(MyReportPanelsElement, "ReportPanel")
            PrepareDocElement(MyReportPanelElement, Nothing, "Name", vbNullString, vbNullString, "Panel 1")
            PrepareDocElement(MyReportPanelElement, Nothing, "ID", vbNullString, vbNullString, Strings.GuidHelper.GetGUID(False, True))
            PrepareDocElement(MyReportPanelElement, Nothing, "PanelID", vbNullString, vbNullString, Strings.GuidHelper.GetGUID(False, True))
            PrepareDocElement(MyReportPanelElement, Nothing, "Type", vbNullString, vbNullString, DeclaredName(Cydalio.Solutions.QueryTypeEnum.MDXQuery))
            PrepareDocElement(MyReportPanelElement, Nothing, "Usage", vbNullString, vbNullString, DeclaredName(Cydalio.Solutions.QueryUsageMode.Pivot))

            PrepareDocElement(MyReportPanelElement, Nothing, "Lag", vbNullString, vbNullString, "0")

            ' Write the xmlstructure to a file.
            OutFile = New StreamWriter(MyFileName, False, System.Text.UTF8Encoding.UTF8)
            ' The writer was opened with append False, so any existing file is replaced. Close
            ' runs in Finally so the handle is released even if Save throws, before the file
            ' is opened again below.
            Try
                mvarDocument.Save(OutFile)
            Finally
                If Not OutFile Is Nothing Then
                    OutFile.Close()
                End If
            End Try

            ' *****************************************************
            ' Create a new FileInfo instance & update the FileInfo.
            MyFileInfo = New FileInfo(MyFileName)
            ' let the ParentChanged do it's thing.
            Me.InitialiseRepository(MyFileInfo)

            If Me.IsValid Then
                MySolutionFileElement = Me.RootNode
                If Not MySolutionFileElement Is Nothing Then
                    ' need to change the name in the file contents.
                    ' because I'm making this name the same as the file about to be saved.
                    MySolutionFileElement.SetAttribute("Name", Me.Name)
                    ' This second save rewrites the file so the stored Name matches the name
                    ' taken from the file on disk.
                    mvarDocument.Save(MyFileName)
                End If
                ' The file is read again only when valid, even when there was no
                ' Root node to update.
                Me.InitialiseDocument()
            End If
            ' tell the property end of the document and it can serialise the rest of the document.

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
