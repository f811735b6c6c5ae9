' Represents one measure group tied to a level, and reaches the server, database, cube and
' hierarchy through that level. Measures, display folders and dimensions are each created on first
' access and then cached. Adding, removing and reloading measures are handed to the server's
' OnSolutionObjects with an action code, and AddMeasureToMeasureGroup is the method that copies a
' measure into the cached list. GetMeasureMdx and Mdx join the unique names of the cached measures
' into comma-separated MDX set text.
Imports System.Data.OleDb
Namespace Connectors.Olap
Public Class MeasureGroup
    Inherits BaseObject
    Implements IMeasureGroup
    ' local collection
    Private mvarLevel As Level
    ''' <summary>
    ''' Created on the first read of Measures and shared by AddMeasureToMeasureGroup,
    ''' MeasuresNoDisplayFolder and both MDX builders.
    ''' </summary>
    Private mvarMeasures As Measures
    Private mvarMeasureGroupType As MeasureGroupEnum

    Private mvarMeasureDisplayFolders As MeasureDisplayFolders
    Dim mvarDimensions As Dimensions

    ''' <summary>
    ''' Only stores the level and group type; no measures are loaded here, so the first Measures
    ''' read gives an empty collection until a refresh or an add fills it.
    ''' </summary>
    Public Sub New(ByRef MyLevel As Level, ByVal MyMeasureGroupType As MeasureGroupEnum)
        mvarLevel = MyLevel
        mvarMeasureGroupType = MyMeasureGroupType
    End Sub
    ' allows access to server of current member
    Public ReadOnly Property Server() As Server
        Get
            ' A group built without a level has no server, so Nothing is returned instead of
            ' dereferencing the level.
            If mvarLevel Is Nothing Then
                Return Nothing
            Else
                Return CType(mvarLevel.Server, Server)
            End If
        End Get
    End Property
    ' returns the database of the current level
    Public ReadOnly Property Database() As Database
        Get
            ' if this item is top level, then we cannot return a database
            If mvarLevel Is Nothing Then
                Return Nothing
            Else
                Return CType(mvarLevel.Database, Database)
            End If
        End Get
    End Property
    ' returns the cube of the current level
    Public ReadOnly Property Cube() As Cube
        Get
            If mvarLevel Is Nothing Then
                Return Nothing
            Else
                Return CType(mvarLevel.Cube, Cube)
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.MeasureGroup
        End Get
    End Property
#Region "MEASURE"
    Public Function Add(ByRef MyMember As Measure) As Measure Implements IMeasureGroup.Add
        ' Add does not insert into the list itself; the server receives the measure with the add
        ' action. Me.Level is used without a null check, so this needs a group built with a level.
        CType(Me.Level.Server, Server).OnSolutionObjects(SolutionObjectsEnum.AddMeasureToMeasureGroup, MyMember)
        Return MyMember
    End Function
    Public Function Create(ByVal MyName As String, ByVal MyCommand As String, Optional ByVal MyFormatString As String = "", Optional ByVal MySolveOrder As String = "") As Measure Implements IMeasureGroup.Create
        Return Nothing
    End Function
    Public Function Edit(ByRef MyMember As Measure, ByVal MyName As String, ByVal MyCommand As String, Optional ByVal MyFormatString As String = "", Optional ByVal MySolveOrder As String = "") As Boolean Implements IMeasureGroup.Edit
    End Function
    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            Return CType(mvarLevel.Hierarchy, Hierarchy)
        End Get
    End Property
    Public ReadOnly Property Level() As Level
        Get
            Return mvarLevel
        End Get
    End Property
    Public ReadOnly Property Dimensions() As Dimensions
        Get
            ' Built once and then reused, so callers share and change the same Dimensions
            ' instance.
            If mvarDimensions Is Nothing Then
                mvarDimensions = New Dimensions
            End If
            Return mvarDimensions
        End Get

    End Property
    Public ReadOnly Property MeasureDisplayFolders() As MeasureDisplayFolders
        Get
            ' Passing Me lets the folders reach this group's measures; the instance is cached
            ' after the first read.
            If mvarMeasureDisplayFolders Is Nothing Then
                ' create the display folders for this measure group
                mvarMeasureDisplayFolders = New MeasureDisplayFolders(Me)
            End If
            Return mvarMeasureDisplayFolders
        End Get
    End Property
    Public ReadOnly Property MeasureGroupType() As MeasureGroupEnum
        Get
            Return mvarMeasureGroupType
        End Get
    End Property
    ''' <summary>
    ''' With MyRefresh False the cached list is returned without loading. With True, a Cube group
    ''' clears the list and asks the server to reload it. A Custom group keeps its current contents,
    ''' because its measures are only added by hand.
    ''' </summary>
    Public ReadOnly Property Measures(Optional ByVal MyRefresh As Boolean = False) As Measures
        Get
            If mvarMeasures Is Nothing Then
                ' create the measures for this measure group
                mvarMeasures = New Measures(Me)
            End If
            If MyRefresh Then
                Select Case Me.MeasureGroupType
                    Case MeasureGroupEnum.Custom
                    Case MeasureGroupEnum.Cube
                        mvarMeasures.Clear()
                        CType(Me.Level.Server, Server).OnSolutionObjects(SolutionObjectsEnum.LoadMeasuresForMeasureGroup, Me)
                End Select
            End If
            Return mvarMeasures
        End Get
    End Property
    Public ReadOnly Property MeasuresNoDisplayFolder() As Measures
        Get
            Dim MyMeasuresReturn As Measures
            Dim MyMember As Measure
            MyMeasuresReturn = New Measures(Me)
            ' With no measures, an empty collection is returned at once and the loop is skipped.
            If Me.Measures.Count <= 0 Then
                Return MyMeasuresReturn
            End If
            For Each MyMember In Me.Measures
                ' Only measures whose DisplayFolder is exactly the empty string are copied. Each
                ' call builds a new collection, but it holds the same Measure objects as the
                ' cached list.
                If MyMember.DisplayFolder.Equals(String.Empty) Then
                    ' add this member
                    MyMeasuresReturn.Add(MyMember)
                End If
            Next
            Return MyMeasuresReturn
        End Get
    End Property
    Public Function Remove(ByRef MyMember As Measure) As Boolean Implements IMeasureGroup.Remove
        ' Removal goes through the server with the remove action, the same way Add does.
        CType(Me.Level.Server, Server).OnSolutionObjects(SolutionObjectsEnum.RemoveMeasureFromMeasureGroup, MyMember)
    End Function
    Public Sub AddMeasureToMeasureGroup(ByRef MyItem As Measure)
        Try
            Dim MyItemNew As Measure = Nothing
            ' A measure with no name is rejected, because the name is the key for the duplicate
            ' check below.
            If MyItem Is Nothing Then
                Exit Sub
            End If
            If MyItem.Name Is Nothing Then
                Exit Sub
            End If
            If MyItem.Name.Equals(String.Empty) Then
                Exit Sub
            End If
            ' Determine if this item has already been added
            If Me.Measures.Count > 0 Then
                ' mvarMeasures is already created by the Me.Measures call above. The match ignores
                ' case, so if "Sales" is in the list, a new "SALES" is dropped.
                For Each MyMeasure As Measure In mvarMeasures
                    If MyMeasure.Name.ToUpper.Equals(MyItem.Name.ToUpper) Then
                        Exit Sub
                    End If
                Next
            End If


            ' A new Measure is built with this group as its parent instead of storing the caller's
            ' object. Its property values are copied through OlapProperties.
            MyItemNew = New Measure(Me, MyItem.Scope)
            MyItemNew.Name = MyItem.Name
            MyItemNew.UniqueName = MyItem.UniqueName
            MyItemNew.Caption = MyItem.Caption
            MyItemNew.OlapProperties.SetProperty("IsDefaultMember", GetType(Boolean), CType(MyItem, Measure).IsDefaultMember)
            MyItemNew.OlapProperties.SetProperty("Expression", GetType(String), CType(MyItem, Measure).Expression)
            MyItemNew.OlapProperties.SetProperty("DisplayFolder", GetType(String), CType(MyItem, Measure).DisplayFolder)
            MyItemNew.OlapProperties.SetProperty("FormatString", GetType(String), CType(MyItem, Measure).FormatString)
            ' Reading Measures without a refresh keeps the cached list, so the new measure is not
            ' lost to a reload.
            Me.Measures.Add(MyItemNew)
        Catch ex As Exception

        End Try
    End Sub
    Friend Function GetMeasureMdx() As String
        Dim MyMdx As String
        Dim MyMember As Measure
        Dim MyHasMeasures As Boolean
        MyMdx = String.Empty
        MyHasMeasures = Me.Measures IsNot Nothing AndAlso Me.Measures.Count > 0
        If MyHasMeasures Then
            For Each MyMember In Me.Measures
                ' A separator goes before every name except the first. For example, [A] and [B]
                ' give "[A]," then a line break, then "[B]". An empty group gives an empty string.
                If MyMdx <> "" Then
                    MyMdx &= "," & vbCrLf
                End If
                MyMdx &= CType(MyMember, Measure).UniqueName
            Next
        End If
        Return MyMdx
    End Function
    Public Overrides Property Caption() As String
        Get
            ' When the caption is Nothing or empty, the name is shown instead.
            If Not String.IsNullOrEmpty(MyBase.Caption) Then
                Return MyBase.Caption
            Else
                Return MyBase.Name
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Caption = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the same list as GetMeasureMdx, but with a plain comma and no line break. For
    ''' example, [A] and [B] give "[A],[B]".
    ''' </summary>
    Public ReadOnly Property Mdx() As String
        Get
            Dim MyMdx As String
            Dim MyMember As Measure
            MyMdx = String.Empty
            If Me.Measures.Count <= 0 Then
                Return MyMdx
            End If
            For Each MyMember In Me.Measures
                If Not String.IsNullOrEmpty(MyMdx) Then
                    MyMdx &= ","
                End If
                MyMdx &= CType(MyMember, Measure).UniqueName
            Next
            Return MyMdx
        End Get
    End Property
#End Region
End Class
End Namespace
