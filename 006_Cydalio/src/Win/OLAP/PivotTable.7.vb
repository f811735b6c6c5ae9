' Adds query-history navigation to the pivot grid, plus two checks on how its measures are
' formatted. Each history entry holds a ParserBuilder in its Tag and may hold a data source.
' MoveFirst and MovePrevious select an entry and set it as current. They swap in its data source,
' rebuild PivotData, replace the builder and run the builder's DefaultMdx through ExecuteQuery.
' They snapshot the index, data source, pivot data and builder beforehand and restore all four if
' anything throws.
Option Strict Off
Option Explicit On

Imports Cydalio.Excel
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data

Imports C1.Win.C1FlexGrid.PortableImages
Imports C1.Win.C1FlexGrid
Imports Cydalio.DBServer
Imports C1.Win.C1Input
Imports System.Runtime.InteropServices
Imports Cydalio.Win.Controls

Imports C1.Win.C1SuperTooltip
Imports System.Drawing
Imports System.ComponentModel
Imports System.Net.Mime.MediaTypeNames

Imports Cydalio.Win.Controls.Editors
Imports C1.C1Excel

Imports C1.Win.C1Command
Imports System.Drawing.Printing


Namespace Win.OLAP
Partial   Public MustInherit Class PivotTable

    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    Implements Cydalio.Olap.Data.IPivotStyle
    Implements Cydalio.Olap.Data.IPivotProperty
    Implements Cydalio.Olap.Data.IOlapInfo
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Solutions.IQueryPivot

    Implements IPivotTableStyle
    Implements ISparklineInfo

    Implements Cydalio.Common.ILicense
    Implements INewWindow


    Implements Cydalio.Common.ISuperToolTip
    Implements IPivotTable
    Implements Cydalio.Common.IImageList


    Implements IQueryStatistics
    Implements ILocalization
    Implements IColorSchema

#Region "Members"



#Region "History Members"


#End Region


#End Region

#Region "Properties"

#Region "Histories"

    Public ReadOnly Property CurrentHistoryIndex() As Integer Implements Cydalio.Solutions.IQueryHistory.CurrentHistoryIndex
        Get
            Return mvarCurrentHistoryIndex

        End Get
    End Property


    Public ReadOnly Property PivotHistories() As PivotHistories Implements Cydalio.Solutions.IQueryHistory.PivotHistories
        Get

            ' The collection is created on first read, so callers never get Nothing and the Count
            ' checks in the move methods work before any query has been recorded.
            Dim MyValue As PivotHistories


20:         If IsNothing(mvarPivotHistories) Then mvarPivotHistories = New PivotHistories
            MyValue = mvarPivotHistories

            Return MyValue
        End Get

    End Property

    Public ReadOnly Property IsHistoryOn() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsHistoryOn
        Get
            Return mvarHistoryOn
        End Get
    End Property

    Public ReadOnly Property IsMoveFirstEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveFirstEnabled
        Get

            Dim MyValue As Boolean


            ' CurrentHistoryIndex is 1-based, so with three entries an index of 1 disables First
            ' and Previous, and an index of 3 disables Next and Last. With zero or one entry, all
            ' four stay False.
            If PivotHistories.Count > 1 Then
                MyValue = (CurrentHistoryIndex > 1)
            End If

            Return MyValue

        End Get
    End Property


    ''' <summary>
    ''' Uses the same test as IsMoveFirstEnabled: any position after the first allows stepping back.
    ''' </summary>
    Public ReadOnly Property IsMovePreviousEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMovePreviousEnabled
        Get
            Dim MyValue As Boolean

            If PivotHistories.Count > 1 Then
                MyValue = (CurrentHistoryIndex > 1)
            End If

            Return MyValue

        End Get

    End Property


    ''' <summary>
    ''' Next and Last share one test: enabled while the current 1-based index is below the entry
    ''' count.
    ''' </summary>
    Public ReadOnly Property IsMoveNextEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveNextEnabled
        Get
            Dim MyValue As Boolean

            If PivotHistories.Count > 1 Then
                MyValue = (CurrentHistoryIndex < PivotHistories.Count)
            End If

            Return MyValue
        End Get
    End Property

    Public ReadOnly Property IsMoveLastEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveLastEnabled
        Get
            Dim MyValue As Boolean

            If PivotHistories.Count > 1 Then
                MyValue = (CurrentHistoryIndex < PivotHistories.Count)
            End If

            Return MyValue

        End Get
    End Property

    Public Shadows Sub MoveFirst() Implements Cydalio.Solutions.IQueryHistory.MoveFirst
        ' With one entry or none there is nowhere to move, so the fields are left untouched.
        If PivotHistories.Count <= 1 Then Exit Sub

        ' The history flag is cleared for the duration of the move. Each early exit and the Catch
        ' turn it back on.
        mvarHistoryOn = False
        ' Snapshot of the four fields the move overwrites, kept as Object so the Catch can put
        ' back whatever was there, including Nothing.
        Dim OldIndex As Integer = mvarCurrentHistoryIndex
        Dim OldDataSource As Object = mvarDataSource
        Dim OldPivotData As Object = mvarPivotData
        Dim OldParserBuilder As Object = mvarParserBuilder
        Try

            Dim MyFirstHistory As PivotHistory

            ' Collection positions are 0-based, so position 0 is the entry whose 1-based Index is
            ' the first.
            MyFirstHistory = PivotHistories(0)
            If IsNothing(MyFirstHistory) Then
                mvarHistoryOn = True
                Exit Sub
            End If
            If IsNothing(MyFirstHistory.Tag) Then
                mvarHistoryOn = True
                Exit Sub
            End If
            ' The index moves before the query runs; the Catch below sets it back if ExecuteQuery
            ' throws afterwards.
            mvarCurrentHistoryIndex = MyFirstHistory.Index

            Dim IsPivot As Boolean = True


            ' IsPivot is fixed at True, so this branch runs only when the Tag's runtime type is
            ' exactly ParserBuilder. A derived type fails the Is comparison and falls to the Else.
            If IsPivot = (MyFirstHistory.Tag.GetType Is GetType(ParserBuilder)) Then
                If Not (MyFirstHistory.DataSource Is Nothing) Then

                    mvarDataSource = MyFirstHistory.DataSource
                    ' Called after the data source is replaced and before PivotData is rebuilt
                    ' against Me.Cube.
                    Me.KeepPivotMeasures()
                    If Not IsNothing(mvarPivotData) Then
                        mvarPivotData = New PivotData(Me.Cube, mvarParserBuilder.DefaultMdx, True)
                    Else


                        mvarPivotData = New PivotData(Me.Cube, mvarParserBuilder.DefaultMdx, True)
                    End If
                End If

                Dim MyParserBuilder As ParserBuilder

                MyParserBuilder = MyFirstHistory.Tag


                ' The table keeps the result of Clone(True) rather than the Tag object stored in
                ' the history entry.
                mvarParserBuilder = MyParserBuilder.Clone(True)

                Dim str As String
                str = mvarParserBuilder.DefaultMdx

                ' With an empty or missing MDX string no query runs, but the index and builder
                ' have already moved to the selected entry.
                If Not String.IsNullOrEmpty(str) Then
                    ExecuteQuery(str)
                End If


            Else

                ' A Tag of any other type leaves the move unfinished. The index has already been
                ' set, and only the history flag is restored.
                mvarHistoryOn = True
                Exit Sub
            End If

        Catch ex As Exception

            ' On failure the index, data source, pivot data and builder are set back, so the
            ' table stays on the entry it showed.
            mvarCurrentHistoryIndex = OldIndex
            mvarDataSource = OldDataSource
            mvarPivotData = OldPivotData
            mvarParserBuilder = OldParserBuilder
            mvarHistoryOn = True
        Finally


        End Try
    End Sub

    Public Shadows Sub MovePrevious() Implements Cydalio.Solutions.IQueryHistory.MovePrevious

        If PivotHistories.Count <= 1 Then Exit Sub


        mvarHistoryOn = False
        Dim OldIndex As Integer = mvarCurrentHistoryIndex
        Dim OldDataSource As Object = mvarDataSource
        Dim OldPivotData As Object = mvarPivotData
        Dim OldParserBuilder As Object = mvarParserBuilder


        Try

            Dim MyHistory As PivotHistory
            ' The current 1-based index maps to position index minus 1, so the previous entry sits
            ' at index minus 2. For example, an index of 3 reads position 1, the second entry. If
            ' this lookup throws for an out-of-range position, the Catch restores the snapshot.
            MyHistory = PivotHistories(mvarCurrentHistoryIndex - 2)

            If IsNothing(MyHistory) Then
                mvarHistoryOn = True
                Exit Sub
            End If
            If IsNothing(MyHistory.Tag) Then
                mvarHistoryOn = True
                Exit Sub
            End If
            ' The index is taken from the entry itself rather than computed, so it matches
            ' whatever Index that entry carries.
            mvarCurrentHistoryIndex = MyHistory.Index

            Dim IsPivot As Boolean = True

            ' Same exact-type test as MoveFirst. Only a ParserBuilder Tag lets the move continue.
            If IsPivot = (MyHistory.Tag.GetType Is GetType(ParserBuilder)) Then


                If Not (MyHistory.DataSource Is Nothing) Then


                    mvarDataSource = MyHistory.DataSource
                    Me.KeepPivotMeasures()
                    If Not IsNothing(mvarPivotData) Then
                        mvarPivotData = New PivotData(Me.Cube, mvarParserBuilder.DefaultMdx, True)
                    Else


                        mvarPivotData = New PivotData(Me.Cube, mvarParserBuilder.DefaultMdx, True)
                    End If
                End If


                Dim MyParserBuilder As ParserBuilder
                MyParserBuilder = MyHistory.Tag

                mvarParserBuilder = MyParserBuilder.Clone(True)
                Dim str As String
                str = mvarParserBuilder.DefaultMdx


                If Not String.IsNullOrEmpty(str) Then
                    ExecuteQuery(str)
                End If

            Else
                ' No Exit Sub is needed here because nothing follows the If block.
                mvarHistoryOn = True

            End If


        Catch ex As Exception

            ' Restores all four snapshotted fields and re-enables history, so a failed query
            ' leaves the grid on the entry it showed before.
            mvarCurrentHistoryIndex = OldIndex
            mvarDataSource = OldDataSource
            mvarPivotData = OldPivotData
            mvarParserBuilder = OldParserBuilder
            mvarHistoryOn = True
        End Try
    End Sub

#End Region


#End Region


    ''' <summary>
    ''' True as soon as any measure has a data bar defined. False when PivotMeasures
    ''' is Nothing or empty, since Exit Property returns the default.
    ''' </summary>
    Public ReadOnly Property IsDataBarDefined() As Boolean
        Get
            Dim MyValue As Boolean = False
            Dim MyPivotMeasures As PivotMeasures
            Dim MyPivotMeasure As PivotMeasure
            Dim Found As Boolean

            ' Reads the PivotMeasures property once and works on that local reference for the
            ' whole scan.
            MyPivotMeasures = Me.PivotMeasures
            If IsNothing(MyPivotMeasures) Then Exit Property
            If MyPivotMeasures.Count <= 0 Then Exit Property


            ' Scans measures in collection order and stops at the first one with a data bar. The
            ' result depends only on whether any measure has one, not on which.
            For Each MyPivotMeasure In MyPivotMeasures
                Found = MyPivotMeasure.IsDataBarDefined
                If Found Then
                    MyValue = True
                    Exit For
                End If
            Next
            Return MyValue

        End Get
    End Property

    ''' <summary>
    ''' Same rule as IsDataBarDefined, applied to the icon set formatting.
    ''' </summary>
    Public ReadOnly Property IsIconSetsDefined() As Boolean
        Get
            Dim MyValue As Boolean = False
            Dim MyPivotMeasures As PivotMeasures
            Dim MyPivotMeasure As PivotMeasure
            Dim Found As Boolean

            ' Same single read of PivotMeasures as in IsDataBarDefined.
            MyPivotMeasures = Me.PivotMeasures

            If IsNothing(MyPivotMeasures) Then Exit Property
            If MyPivotMeasures.Count <= 0 Then Exit Property

            ' Stops at the first measure whose icon set formatting is defined. Measures after it
            ' are not inspected.
            For Each MyPivotMeasure In MyPivotMeasures
                Found = MyPivotMeasure.IconSetFormattingDefined
                If Found Then
                    MyValue = True
                    Exit For
                End If
            Next
            Return MyValue

        End Get
    End Property


End Class
End Namespace
