' Lets the user choose an OLAP server or a local .cub file, load that server's databases, and
' enable OK only when the cube, database, server and data-source name fields agree. OnSelectServer
' and OnSelectLocalCube put the chosen name into mvarServerName and the server combo. They then
' call InitialiseServers. The connect handler reads mvarServerName, fetches the server through the
' OLAP client and fills the database list. Both change handlers return early while mvarFirstPass
' is set, and otherwise finish by calling UpdateButtonStatus.
Imports System.IO

Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.DB
Imports System.Runtime.InteropServices

Partial Public Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Private Members"

#End Region


    ''' <summary>
    ''' On OK, a non-empty domain gives a full name such as domain "CORP" and server "OLAP1"
    ''' becoming "CORP\OLAP1", while mvarServerName always keeps the bare server name. On cancel,
    ''' the combo is reset to its first entry only when something is already selected.
    ''' </summary>
    Private Sub OnSelectServer()
        Dim MyDlg As DialogSelectServer
        Dim MyOK As Boolean
        Dim bOK As Boolean
        Dim MyServer As String = String.Empty

        MyDlg = New DialogSelectServer(Me.VisualStyle)
        MyDlg.Owner = Me
        MyOK = MyDlg.Execute()
        If MyOK Then
            bOK = (MyDlg.DomainName <> "")
            If bOK Then
                mvarServerFullName = MyDlg.DomainName & "\" & MyDlg.ServerName
                mvarDomainName = MyDlg.DomainName
                MyServer = MyDlg.DomainName & "\" & MyDlg.ServerName
            Else
                mvarDomainName = ""
                mvarServerFullName = MyDlg.ServerName
                MyServer = MyDlg.ServerName
            End If

            mvarServerName = MyDlg.ServerName
            InitialiseServers(mvarServerName)
            CboServers.Text = MyDlg.ServerName
        Else
            bOK = (CboServers.SelectedIndex >= 0)
            If bOK Then
                CboServers.SelectedIndex = 0
            End If
        End If

        ' The dialog was given this form as owner, so it is detached from it before being
        ' disposed.
        MyDlg.Close()
        Me.RemoveOwnedForm(MyDlg)
        MyDlg.Dispose()
        MyDlg = Nothing

    End Sub

    ''' <summary>
    ''' The chosen .cub path is used as the server name, so later connect calls receive a file path
    ''' instead of a host name.
    ''' </summary>
    Private Sub OnSelectLocalCube()
        Dim myDialog As New OpenFileDialog
        Dim myFile As String = ""

        Try
            Dim MyOK As Boolean

            myDialog.Filter = "Local Cube File (.cub )|*.cub"
            myDialog.Multiselect = False
            MyOK = (myDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK)
            If MyOK Then
                myFile = myDialog.FileName
            End If

            ' A cancelled dialog leaves myFile empty, so the combo is reset to its first entry
            ' instead.
            MyOK = (myFile <> "")
            If MyOK Then
                mvarServerName = myFile
                Call InitialiseServers(mvarServerName)
                CboServers.Text = myFile
            Else
                MyOK = (CboServers.SelectedIndex >= 0)
                If MyOK Then
                    CboServers.SelectedIndex = 0
                End If
            End If
        Finally
            ' Runs even if InitialiseServers throws, so the file dialog is always released.
            If myDialog IsNot Nothing Then
                myDialog.Dispose()
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Besides setting the two buttons, this clears mvarDomainName and copies the combo text into
    ''' mvarServerName. That overwrites any domain-qualified name set earlier. When a cube is loaded
    ''' and the data-source box is blank, it is filled in, for example cube "Sales" in database
    ''' "Retail" on "OLAP1" gives "Sales(Retail.OLAP1)".
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim mvarButtonStatus As Boolean
        Dim MyOK As Boolean

        MyOK = (mvarCube IsNot Nothing) AndAlso String.IsNullOrEmpty(txtDSName.Text)
        If MyOK Then
            txtDSName.Text = mvarCube.Name & "(" & mvarCube.Database.Name & "." & mvarCube.Server.Name & ")"
        End If

        ButtonOK.Enabled = False
        mvarDomainName = ""
        mvarServerName = CboServers.Text

        ' Connect needs only a server name, but OK also needs non-empty cube, database and
        ' data-source names.
        mvarButtonStatus = (CboServers.Text.Length > 0)
        ButtonConnect.Enabled = mvarButtonStatus

        mvarButtonStatus = mvarButtonStatus AndAlso (txtCubeName.Text.Length > 0)
        mvarButtonStatus = mvarButtonStatus AndAlso (txtDatabaseName.Text.Length > 0)
        mvarButtonStatus = mvarButtonStatus AndAlso (txtDSName.Text.Length > 0)

        ' When online is checked, the loaded cube must match the typed names exactly, using
        ' case-sensitive comparisons.
        MyOK = mvarButtonStatus AndAlso checkOnline.Checked
        If MyOK Then
            mvarButtonStatus = mvarButtonStatus AndAlso (mvarCube IsNot Nothing)
            ' If mvarCube is Nothing, the flag is already False, so AndAlso skips these
            ' dereferences.
            mvarButtonStatus = mvarButtonStatus AndAlso String.Equals(mvarCube.Name, txtCubeName.Text)
            mvarButtonStatus = mvarButtonStatus AndAlso String.Equals(mvarCube.Database.Name, txtDatabaseName.Text)
            mvarButtonStatus = mvarButtonStatus AndAlso String.Equals(mvarCube.Server.Name, CboServers.Text)
        End If

        ButtonOK.Enabled = mvarButtonStatus

    End Sub

    Private Function GetUserName() As String
        Dim MyUserName As String
        Dim Myok As Boolean

        MyUserName = String.Empty

        Myok = (System.Environment.UserDomainName IsNot Nothing)
        If Myok Then
            MyUserName = System.Environment.UserDomainName
        End If

        Myok = Not String.Equals(MyUserName, String.Empty)
        If Myok Then
            MyUserName = MyUserName & "\"
        End If

        Myok = (System.Environment.UserName IsNot Nothing)
        If Myok Then
            MyUserName = MyUserName & System.Environment.UserName
        End If

        Return MyUserName

    End Function

    ''' <summary>
    ''' Returns False and warns the user when the trimmed name contains any of the nine listed
    ''' characters; for example, "a/b" fails and "ab" passes.
    ''' </summary>
    Private Function CheckItemName(ByRef MyName As String) As Boolean
        Dim bOK As Boolean

        Dim mylist() As Char = {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}

        bOK = Trim(MyName).IndexOfAny(mylist) = -1
        If bOK Then
            Return True
        Else
            MessageBox.Show("Invalid item name." & Chr(13) & "Since item naming is strictly followed." & _
            "Item cannot contain any of the following character." & Chr(13) & "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", _
                            "Item Name checking", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Return False
        End If

    End Function

#Region "Event Trigger"


    ''' <summary>
    ''' Ignored while the form is still being filled, so the initial values do not trigger button
    ''' updates.
    ''' </summary>
    Private Sub txtDSName_TextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles txtDSName.TextChanged
        If mvarFirstPass Then
            Exit Sub
        End If

        mvarDSName = txtDSName.Text
        UpdateButtonStatus()

    End Sub


    Private Sub OnChkIntegratedSecurity(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ChkIntegratedSecurity.CheckedChanged
        Dim bOK As Boolean

        bOK = mvarFirstPass
        If bOK Then
            Exit Sub
        End If

        ' Unchecking integrated security enables the credential boxes. Checking it disables them
        ' and fills a blank user name with the current Windows account.
        bOK = Not chkIntegratedSecurity.Checked
        If bOK Then
            TextBoxUsername.Enabled = True
            TextBoxPassword.Enabled = True
        Else
            TextBoxUsername.Enabled = False
            TextBoxPassword.Enabled = False
            bOK = (Trim(Me.TextBoxUsername.Text) = "")
            If bOK Then
                TextBoxUsername.Text = GetUserName()
            End If
        End If

        UpdateButtonStatus()

    End Sub

    ''' <summary>
    ''' Does nothing without a server name. Both lists are cleared first, so items from a previous
    ''' server never remain.
    ''' </summary>
    Private Sub OnButtonSelectCube(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonConnect.Click
        Dim NewDataSource As Cydalio.Connectors.Olap.Server
        Dim mvarNewServer As Boolean

        mvarNewServer = mvarServerName Is Nothing OrElse mvarServerName.Length <= 0
        If mvarNewServer Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        cboDatabases.Items.Clear()
        cboCubes.Items.Clear()
        cboDatabases.Text = String.Empty
        cboCubes.Text = String.Empty

        Try
            Dim ErrValue As ApplicationError = Nothing

            NewDataSource = mvarDataSourceClient.OlapClient.Server(mvarServerName, ErrValue, True)
            ' InitialiseDatabases is called only when the server returned has at least one
            ' database; otherwise both lists stay empty.
            If (NewDataSource IsNot Nothing) AndAlso (NewDataSource.Databases.Count > 0) Then
                Call InitialiseDatabases(NewDataSource)

            End If

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Exceptions are caught above, so this line also runs after a failure.
        Me.Cursor = Cursors.Default

    End Sub

#End Region


End Class
