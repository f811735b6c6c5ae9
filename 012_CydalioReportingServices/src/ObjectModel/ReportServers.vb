#Region " Imports "

Imports Cydalio.ReportingServices.Common

#End Region

Namespace ObjectModel

    ''' <summary>
    ''' Represent a collection of Report Server.
    ''' </summary>
    ''' <remarks>This class implement the Collection design pattern</remarks>
    Public Class ReportServers
        Inherits BaseCollectionObject

#Region " Constructor "

        ''' <summary>
        ''' Initialize a new instance of ReportServers.
        ''' </summary>
        Public Sub New()

            ' Do nothing.

        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Add a new Report Server.
        ''' </summary>
        ''' <param name="MyCategory">Report Server to add.</param>
        ''' <returns>Index of the Report Server in the collection.</returns>
        Public Function Add(ByVal MyCategory As ReportServer) As Integer

            ' Variable to return execution result.
            Dim lInt_Return As Integer

            ' Check if the Report Server already exists.
            If Not Me.CheckingExistingItem(MyCategory.Name) Then

                ' Add new element.
                Me.Insert(Me.List.Count, MyCategory)

                ' Set return value.
                lInt_Return = Me.List.Count - 1

            Else

                ' Set return value to the existing index.
                lInt_Return = Me.IndexOf(Me.Item(MyCategory.Name))

            End If

            ' Return execution status.
            Return lInt_Return

        End Function

        ''' <summary>
        ''' Insert a Report Server into specific index collection.
        ''' </summary>
        ''' <param name="MyIndex">Index to insert.</param>
        ''' <param name="MyCategory">Report Server to insert.</param>
        Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportServer)

            ' Implement insertion of item in the derived list.
            ' (Required by an abstract class in the base class).
            Me.List.Insert(MyIndex, MyCategory)

        End Sub

        ''' <summary>
        ''' Used to remove a Report Server.
        ''' </summary>
        ''' <param name="MyCategory">Report Server to remove.</param>
        Public Sub Remove(ByVal MyCategory As ReportServer)

            ' Implement removing of item in the derived list.
            ' (Required by an abstract class in the base class).
            Me.List.Remove(MyCategory)

        End Sub

        ''' <summary>
        ''' Check if this object contains specific Report Server.
        ''' </summary>
        ''' <param name="MyCategory">Report Server to check.</param>
        ''' <returns>True if Report Server exist.</returns>
        ''' <remarks>Boolean</remarks>
        Public Function Contains(ByVal MyCategory As ReportServer) As Boolean

            ' Implement the finding the specific item.
            ' (Required by an abstract class in the base class).
            Return Me.List.Contains(MyCategory)

        End Function

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Get all Report Servers attached to the object model.
        ''' </summary>
        ''' <param name="MyIndex">Report Servers index to retrieve.</param>
        ''' <value>Read only collection of available Report Server for the object model.</value>
        ''' <returns>Collection of Report Server.</returns>
        Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportServer

            Get

                ' Return proper index.
                Return CType( _
                            MyBase.List.Item(MyIndex), ReportServer _
                       )

            End Get

        End Property

        ''' <summary>
        ''' Get all Report Servers attached to the object model.
        ''' </summary>
        ''' <param name="MyItemName">Report Server name to retrieve.</param>
        ''' <value>Read only collection of available Report Server for the object model.</value>
        ''' <returns>Collection of Report Server.</returns>
        Default Public ReadOnly Property Item(ByVal MyItemName As String) As ReportServer

            Get

                ' Variable to enumerator this objects.
                Dim lobj_Current As ReportServer

                ' Will loop until all object retrieved.
                For Each lobj_Current In MyBase.List

                    ' Check for Name.
                    If lobj_Current.Name = MyItemName Then

                        ' Return Item (item found).
                        Return lobj_Current

                    End If

                Next

                ' Return Nothing, not found.
                Return Nothing

            End Get

        End Property

#End Region

#Region " Public Overrides Properties "

        ''' <summary>
        ''' Get name of this module.
        ''' </summary>
        ''' <value>Module name.</value>
        Public Overrides ReadOnly Property ModuleName() As String

            Get

                ' Return proper module name.
                Return Me.GetType.FullName

            End Get

        End Property

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Check if specific element exist in the collection.
        ''' </summary>
        ''' <param name="Key">Element to check</param>
        ''' <returns>True if the element already exist.</returns>
        ''' <remarks>Boolean</remarks>
        Public Function CheckingExistingItem(ByVal Key As String) As Boolean

            ' Variable to check.
            Dim lobj_Current As ReportServer

            ' Check if we have collection to check.
            If Me.Count <= 0 Then

                ' Return False.
                Return False

            End If

            ' Will loop until all object retrieved.
            For Each lobj_Current In Me

                ' Check for Key.
                If lobj_Current.Name.Equals(Key) Then

                    ' Return true (item found).
                    Return True

                End If

            Next

            ' Return False, not found.
            Return False

        End Function

#End Region

    End Class

End Namespace
