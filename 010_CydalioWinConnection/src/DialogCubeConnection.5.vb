' Fills the database and cube drop-downs of the OLAP connection dialog and reacts when the user
' picks an entry. InitialiseDatabases lists each database of a connected server and selects the
' first one by calling OnDatabaseCubeChanged. That handler then calls InitialiseCube to refill the
' cube list for the chosen database. InitialiseCube picks AddCubes90 or AddCubes by server type,
' and both tag each option with its Cube and wire it to the same handler. The handler tells a
' database pick from a cube pick by the type of the option's Tag, keeps the chosen cube in
' mvarCube, and refreshes the group headers and button status.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Enums

Imports C1.Win.C1InputPanel

Partial Public Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    'Olap


    Private Sub OnDatabaseCubeChanged(MySender As Object, e As EventArgs)
        Dim MyDatabase As Cydalio.Connectors.Olap.Database
        Dim Myoption As C1.Win.C1InputPanel.InputOption
        Dim MyCube As Cydalio.Connectors.Olap.Cube

        If MySender Is Nothing Then Exit Sub

        Myoption = TryCast(MySender, C1.Win.C1InputPanel.InputOption)
        If Myoption Is Nothing Then Exit Sub
        If Myoption.Tag Is Nothing Then Exit Sub

        ' Clearing mvarCube first means a database pick leaves no cube selected until the user
        ' picks one from the refilled list, and a Tag of neither type also ends with no cube.
        Me.mvarCube = Nothing

        MyDatabase = TryCast(Myoption.Tag, Cydalio.Connectors.Olap.Database)

        If MyDatabase IsNot Nothing Then
            ' The combo shows the option's text while the name box gets the database's Name, so
            ' the two can differ when ToString and Name differ.
            Me.cboDatabases.Text = Myoption.Text
            Me.txtDatabaseName.Text = MyDatabase.Name
            InitialiseCube(MyDatabase)
        End If

        ' The cube branch runs only when the Tag was not a Database, so one option is never
        ' treated as both.
        If MyDatabase Is Nothing Then
            MyCube = TryCast(Myoption.Tag, Cydalio.Connectors.Olap.Cube)

            If MyCube IsNot Nothing Then
                Me.mvarCube = MyCube
                Me.cboCubes.Text = Myoption.Text
                Me.txtCubeName.Text = MyCube.Name
            End If
        End If

        ' After a database pick mvarCube is Nothing, so the headers keep their earlier text; only
        ' a cube pick updates them.
        If Me.mvarCube IsNot Nothing Then
            Me.GHDatabase.Text = mvarCube.Database.ToString
            Me.GHCube.Text = mvarCube.ToString
        End If

        ' Runs for every option that passes the Tag checks, including database picks that just
        ' cleared the cube.
        UpdateButtonStatus()
    End Sub

    'Create an option for each database
    Private Sub InitialiseDatabases(MyServer As Server)
        Dim MyDatabase As Cydalio.Connectors.Olap.Database

        ' Both lists are emptied before any check, so a missing, disconnected or empty server
        ' leaves the dialog with no entries.
        Me.cboDatabases.Items.Clear()
        Me.cboCubes.Items.Clear()
        Me.cboDatabases.Text = String.Empty
        Me.cboCubes.Text = String.Empty

        Try

            If MyServer Is Nothing Then Exit Sub


            If Not MyServer.IsConnected Then Exit Sub


            If MyServer.Databases.Count <= 0 Then Exit Sub

            For Each MyDatabase In MyServer.Databases

                Dim myOption As New InputOption

                myOption.Text = MyDatabase.ToString
                myOption.Tag = MyDatabase
                AddHandler myOption.CheckedChanged, AddressOf OnDatabaseCubeChanged

                Me.cboDatabases.Items.Add(myOption)

                ' Only the first database added is selected, and calling the handler directly
                ' fills the cube list for it straight away.
                If Me.cboDatabases.Items.Count = 1 Then
                    Me.cboDatabases.SelectedIndex = 0
                    OnDatabaseCubeChanged(myOption, EventArgs.Empty)
                End If

            Next

        Catch ex As Exception
            ' An error from the server or from filling the cube list stops the loop, so databases
            ' after the failing one are not listed.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub InitialiseCube(MyDatabase As Cydalio.Connectors.Olap.Database)
        Me.cboCubes.Items.Clear()
        Me.cboCubes.Text = String.Empty

        Try
            ' Server types are compared by enum order: MSOLAPServer_2005 uses the single Cubes
            ' collection, any later value uses the three grouped collections, and any earlier
            ' value leaves the cube list empty.
            Dim myServerType As OlapServerType = MyDatabase.Server.ServerType

            If myServerType = OlapServerType.MSOLAPServer_2005 Then
                AddCubes90(MyDatabase)
            ElseIf myServerType > OlapServerType.MSOLAPServer_2005 Then
                AddCubes(MyDatabase)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub AddCubes(MyDatabase As Database)

        Dim CubeGroupHeader As InputGroupHeader
        Dim StandardCube As Cube
        Dim CubeOption As InputOption
        Dim VirtualCubeGroupHeader As InputGroupHeader
        Dim VirtualCube As Cube
        Dim VirtualCubeOption As InputOption
        Dim MemoryCubeGroupHeader As InputGroupHeader
        Dim MemoryCube As Cube
        Dim MemoryCubeoption As InputOption

        Me.cboCubes.Items.Clear()

        ' Each non-empty group adds a header item followed by its options, and an empty group adds
        ' no header. For example, 2 standard cubes and 1 memory cube give five items: header, two
        ' options, header, one option.
        If MyDatabase.StandardCubes.Count > 0 Then
            '# 1.Standard Cubes
            CubeGroupHeader = New InputGroupHeader
            CubeGroupHeader.Text = "Standard Cubes"
            Me.cboCubes.Items.Add(CubeGroupHeader)
            For Each StandardCube In MyDatabase.StandardCubes
                CubeOption = New InputOption
                CubeOption.Text = StandardCube.ToString
                CubeOption.Tag = StandardCube
                AddHandler CubeOption.CheckedChanged, AddressOf OnDatabaseCubeChanged
                Me.cboCubes.Items.Add(CubeOption)
            Next
        End If
        '# 2.Virtual Cubes
        If MyDatabase.VirtualCubes.Count > 0 Then
            'ADD a virtual cube header
            VirtualCubeGroupHeader = New InputGroupHeader
            VirtualCubeGroupHeader.Text = "Virtual Cubes"
            Me.cboCubes.Items.Add(VirtualCubeGroupHeader)
            For Each VirtualCube In MyDatabase.VirtualCubes
                VirtualCubeOption = New InputOption
                VirtualCubeOption.Text = VirtualCube.ToString
                VirtualCubeOption.Tag = VirtualCube
                AddHandler VirtualCubeOption.CheckedChanged, AddressOf OnDatabaseCubeChanged
                Me.cboCubes.Items.Add(VirtualCubeOption)
            Next
        End If
        '# 3.Memorycubes
        If MyDatabase.MemoryCubes.Count > 0 Then
            '# ADD a memorycubeGroup
            MemoryCubeGroupHeader = New InputGroupHeader
            MemoryCubeGroupHeader.Text = "Memory Cubes"
            Me.cboCubes.Items.Add(MemoryCubeGroupHeader)
            '# ADD MEMORY CUBES
            For Each MemoryCube In MyDatabase.MemoryCubes
                MemoryCubeoption = New InputOption
                MemoryCubeoption.Text = MemoryCube.ToString
                MemoryCubeoption.Tag = MemoryCube
                AddHandler MemoryCubeoption.CheckedChanged, AddressOf OnDatabaseCubeChanged
                Me.cboCubes.Items.Add(MemoryCubeoption)
            Next
        End If

    End Sub

    Private Sub AddCubes90(ByVal myDatabase As Database)

        Dim CubeGroupHeader As InputGroupHeader

        Dim MyCube As Cube
        Dim MyPerspectiveOption As InputOption
        Dim MySimpleOption As InputOption

        Me.cboCubes.Items.Clear()

        ' A database without cubes does not even get the header.
        If Not myDatabase.Cubes.Count > 0 Then Exit Sub

        CubeGroupHeader = New InputGroupHeader
        CubeGroupHeader.Text = "Cubes"
        Me.cboCubes.Items.Add(CubeGroupHeader)

        For Each MyCube In myDatabase.Cubes
            ' Cube (002) carries no visibility flag yet, so every cube of the database is listed.
            If MyCube IsNot Nothing Then
                ' Perspectives are told apart only by the " (Perspective)" suffix, which the
                ' handler copies into the combo text, while the Tag and txtCubeName still use the
                ' Cube itself.
                If MyCube.IsPerspective Then
                    MyPerspectiveOption = New InputOption
                    MyPerspectiveOption.Text = MyCube.ToString & " (Perspective)"
                    MyPerspectiveOption.Tag = MyCube
                    AddHandler MyPerspectiveOption.CheckedChanged, AddressOf OnDatabaseCubeChanged
                    Me.cboCubes.Items.Add(MyPerspectiveOption)
                Else
                    MySimpleOption = New InputOption
                    MySimpleOption.Text = MyCube.ToString
                    MySimpleOption.Tag = MyCube
                    AddHandler MySimpleOption.CheckedChanged, AddressOf OnDatabaseCubeChanged
                    Me.cboCubes.Items.Add(MySimpleOption)
                End If
            End If
        Next

    End Sub

End Class
