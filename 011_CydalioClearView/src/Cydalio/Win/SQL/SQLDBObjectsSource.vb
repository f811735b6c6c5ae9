' Setting DBServer rebuilds the whole tree: one root node per database, each with four folder
' nodes (Tables, Views, Procedures, Functions) that AddObjects fills with one child per object.
' Database and object nodes keep their object in Tag; folder nodes have no Tag.
Imports PowerPanels.DBServers

Namespace Global.Cydalio.Win.SQL
    ''' <summary>
    ''' Tree of the objects of a SQL server for the SQL editors: each database with its tables,
    ''' views, procedures and functions. The tree is filled when DBServer is set.
    ''' </summary>
    Public Class SQLDBObjectsSource
        Inherits TreeView
        Private mvarDBServer As DBServer

        Public Property Caller As Object
        Public Property Panel As Object
        Public Property DBConnection As Object
        Public Property SQLTableEvents As Cydalio.Win.OLAP.ISQLTableEvents

        Public Property DBServer() As DBServer
            Get
                Return mvarDBServer
            End Get
            Set(ByVal value As DBServer)
                mvarDBServer = value
                ' Nodes are cleared before the Nothing check, so assigning Nothing leaves an empty
                ' tree.
                Me.Nodes.Clear()
                If value Is Nothing Then Exit Property
                For Each myDatabase As DBDatabase In value.DBDatabases
                    Dim myNode As TreeNode = Me.Nodes.Add(myDatabase.Name)
                    myNode.Tag = myDatabase
                    AddObjects(myNode, "Tables", myDatabase.Tables)
                    AddObjects(myNode, "Views", myDatabase.Views)
                    AddObjects(myNode, "Procedures", myDatabase.Procedures)
                    AddObjects(myNode, "Functions", myDatabase.Functions)
                Next
            End Set
        End Property

        Private Sub AddObjects(ByVal MyParent As TreeNode, ByVal MyText As String, ByVal MyObjects As IEnumerable)
            ' The folder is added even when the collection is empty, so every database shows all
            ' four folders.
            Dim myFolder As TreeNode = MyParent.Nodes.Add(MyText)
            For Each myObject As Object In MyObjects
                ' Name is resolved by late binding, so each object must expose a Name member, or
                ' this fails at run time.
                myFolder.Nodes.Add(myObject.Name).Tag = myObject
            Next
        End Sub
    End Class
End Namespace
