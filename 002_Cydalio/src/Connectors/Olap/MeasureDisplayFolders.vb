' Holds the display folders of one measure group as a list with lookup by name. Adding and
' indexing both compare names case-insensitively by upper-casing the stored name and the key, so
' "Sales" and "SALES" count as the same folder. The one-argument Add always checks for an existing
' name first and returns that folder's position instead of inserting it again, while the
' two-argument Add can skip the check. Each collection gets its own object ID when it is
' constructed.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Collections

Namespace Connectors.Olap
Public Class MeasureDisplayFolders
    Inherits System.Collections.Generic.List(Of MeasureDisplayFolder)
    Implements IBaseCollection


    Protected mvarObjectID As String

    Protected mvarShortTooltip As String

    Private mvarMeasureGroup As MeasureGroup

    Public Sub New(ByRef MyMeasureGroup As MeasureGroup)
        ' Generates the identifier that ObjectID returns; it stays fixed for the lifetime of the
        ' collection.
        mvarObjectID = CStr(Cydalio.Common.Strings.GuidHelper.GetGUID(False, True))
        mvarShortTooltip = String.Empty
        mvarMeasureGroup = MyMeasureGroup
    End Sub

#Region "Property"
    Public ReadOnly Property MeasureGroup As MeasureGroup
        Get
            Return mvarMeasureGroup
        End Get
    End Property


    Public ReadOnly Property ObjectID As String Implements IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property

    Public ReadOnly Property ObjectType As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property

    Public ReadOnly Property LongTooltip As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

#End Region

#Region "Function"


#End Region

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

    End Sub

#Region "Sub"
    Public Shadows Function Add(ByVal MyCategory As MeasureDisplayFolder) As Integer
        ' On a match, returns the index of the first folder with that name and leaves the list
        ' unchanged; with [Sales, Costs], adding "costs" returns 1 and the count stays 2.
        If Me.CheckingExistingItem(MyCategory.Name) = True Then
            Return Me.IndexOf(Me.Item(MyCategory.Name))
        End If
        ' Inserting at Count appends, so the new folder's index is Count - 1 afterwards; with two
        ' folders it goes in at index 2 and 2 is returned.
        Me.Insert(Me.Count, MyCategory)
        Add = Me.Count - 1
    End Function

    Public Shadows Function Add(ByVal MyCategory As MeasureDisplayFolder, ByVal MyCheck As Boolean) As Integer
        ' Passing False skips the name check, so duplicate names can be appended, and lookups by
        ' name then find only the earliest of them.
        If MyCheck = True Then
            If Me.CheckingExistingItem(MyCategory.Name) = True Then
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        End If
        Me.Insert(Me.Count, MyCategory)
        Add = Me.Count - 1
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim tmpMeasureDisplayFolder As MeasureDisplayFolder
        Dim MeasureDisplayFoldersEnum As List(Of MeasureDisplayFolder).Enumerator
        Dim findFlg As Boolean

        ' An empty list cannot contain the key, so the function returns False without creating an
        ' enumerator.
        If Me.Count <= 0 Then
            CheckingExistingItem = False
            Exit Function
        End If

        Try
            MeasureDisplayFoldersEnum = Me.GetEnumerator
            While MeasureDisplayFoldersEnum.MoveNext = True
                tmpMeasureDisplayFolder = MeasureDisplayFoldersEnum.Current
                findFlg = (CStr(tmpMeasureDisplayFolder.Name).ToUpper.Equals(Key.ToUpper))
                If findFlg Then
                    CheckingExistingItem = True
                    Exit Function
                End If
            End While
        Finally
            ' Runs even when Exit Function leaves the loop on a match, so the enumerator is
            ' released on every path.
            MeasureDisplayFoldersEnum.Dispose()
        End Try
        CheckingExistingItem = False
    End Function

    ''' <summary>
    ''' Declared Overloads so the list's integer indexer stays available beside this lookup by name.
    ''' Returns the first folder whose upper-cased name equals the upper-cased key, or Nothing when
    ''' the list is empty or no name matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As IMeasureDisplayFolder
        Get
            Dim iReturn As IMeasureDisplayFolder
            Dim tmpMeasureDisplayFolder As IMeasureDisplayFolder
            Dim MeasureDisplayFoldersEnum As List(Of MeasureDisplayFolder).Enumerator
            Dim findFlg As Boolean
            If Me.Count <= 0 Then
                iReturn = Nothing
                Return iReturn
            End If

            Try
                MeasureDisplayFoldersEnum = Me.GetEnumerator
                While MeasureDisplayFoldersEnum.MoveNext = True
                    tmpMeasureDisplayFolder = MeasureDisplayFoldersEnum.Current
                    findFlg = (CStr(tmpMeasureDisplayFolder.Name).ToUpper.Equals(Mykey.ToUpper))
                    If findFlg Then
                        iReturn = tmpMeasureDisplayFolder
                        Return iReturn
                    End If
                End While
            Finally
                MeasureDisplayFoldersEnum.Dispose()
            End Try
            iReturn = Nothing
            Return iReturn
        End Get
    End Property

#End Region

End Class
End Namespace
