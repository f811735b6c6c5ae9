' Lets the control step back and forth through a list of saved PivotHistory entries and trim that
' list. MoveLast, MoveNext and MovePrevious each pick one entry. When the entry's Tag is an
' SAData, they load its data source and a clone of its SAData into the control's fields and then
' call ExecuteHistory. During that work mvarHistoryOn is switched off and mvarCheckSnapshot is
' switched on. UpdateHistory cuts off the entries from the current index to the end. The property
' getters create their collections the first time they are read.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports System.Text
Imports System.Xml

Namespace BIAnalysis.Segmentation

  Partial Public MustInherit Class SegmentationControl
    Inherits SAScrollableControl
    Implements ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, INewWindow, ILicense, IQueryHistory, IImageList

#Region " Declarations "

#Region " Variables "

#End Region

#Region " Constants "
#End Region


#Region " Enumerations "
#End Region

#Region " Structures "
#End Region

#Region " Windows Controls "
#End Region

#End Region

#Region " Methods and Properties "

    ''' <summary>
    ''' Always reads the last list position, Count - 1, whatever the current index is.
    ''' </summary>
    Public Sub MoveLast() Implements IQueryHistory.MoveLast
      Dim mySAData As SAData
      ' With fewer than two entries there is nothing to move between, so the method returns before
      ' touching any flag.
      If Me.PivotHistories.Count <= 1 Then Return
      ' mvarHistoryOn is set back to True on every path that does not reach ExecuteHistory.
      mvarHistoryOn = False
      Try
        Dim obj As Cydalio.Olap.Data.PivotHistory = Me.PivotHistories(Me.PivotHistories.Count - 1)
        If obj Is Nothing Then
          mvarHistoryOn = True
          Return
        End If
        If obj.Tag Is Nothing Then
          mvarHistoryOn = True
          Return
        End If
        ' The current index is taken from the entry's own Index, not from its list position. The
        ' next move reads its position from this value.
        mvarCurrentHistoryIndex = obj.Index
        mvarCheckSnapshot = True
        Select Case True
          ' The check is an exact type comparison, so a Tag whose type derives from SAData falls
          ' through to Case Else.
          Case obj.Tag.GetType() Is GetType(SAData)
            ' An entry with no data source leaves the current mvarDataSource in place.
            If Not obj.DataSource Is Nothing Then
              mvarDataSource = CType(obj.DataSource, Cydalio.Solutions.DataSource)
            End If
            mySAData = CType(obj.Tag, SAData)
            ' mvarSAData is given the result of Clone(True), not the Tag object itself.
            mvarSAData = mySAData.Clone(True)
            ExecuteHistory()
          Case Else
            mvarHistoryOn = True
            mvarCheckSnapshot = False
        End Select
      Catch ex As Exception
        mvarHistoryOn = True
        mvarCheckSnapshot = False
      End Try
    End Sub


    ''' <summary>
    ''' Reads position mvarCurrentHistoryIndex as it stands, with no increment first.
    ''' </summary>
    Public Sub MoveNext() Implements IQueryHistory.MoveNext
      Dim mySAData As SAData
      If Me.PivotHistories.Count <= 1 Then Return
      mvarHistoryOn = False
      Try
        Dim obj As Cydalio.Olap.Data.PivotHistory = Me.PivotHistories(mvarCurrentHistoryIndex)
        If obj Is Nothing Then
          mvarHistoryOn = True
          Return
        End If
        If obj.Tag Is Nothing Then
          mvarHistoryOn = True
          Return
        End If
        mvarCurrentHistoryIndex = obj.Index
        mvarCheckSnapshot = True
        Select Case True
          Case obj.Tag.GetType() Is GetType(SAData)
            If Not obj.DataSource Is Nothing Then
              mvarDataSource = CType(obj.DataSource, Cydalio.Solutions.DataSource)
            End If
            mySAData = CType(obj.Tag, SAData)
            mvarSAData = mySAData.Clone(True)
            ExecuteHistory()
          Case Else
            mvarHistoryOn = True
            mvarCheckSnapshot = False
        End Select
      Catch ex As Exception
        mvarHistoryOn = True
        mvarCheckSnapshot = False
      End Try
    End Sub


    Public Sub MovePrevious() Implements IQueryHistory.MovePrevious
      Dim mySAData As SAData
      If Me.PivotHistories.Count <= 1 Then Return
      mvarHistoryOn = False
      Try
        ' The previous entry is read at mvarCurrentHistoryIndex - 2 and the next one at
        ' mvarCurrentHistoryIndex. This only matches if each entry's Index is its list
        ' position plus one. For example, with current index 3, MovePrevious reads position 1 and
        ' MoveNext reads position 3.
        Dim obj As Cydalio.Olap.Data.PivotHistory = Me.PivotHistories(mvarCurrentHistoryIndex - 2)
        If obj Is Nothing Then
          mvarHistoryOn = True
          Return
        End If
        If obj.Tag Is Nothing Then
          mvarHistoryOn = True
          Return
        End If
        mvarCurrentHistoryIndex = obj.Index
        mvarCheckSnapshot = True
        Select Case True
          Case obj.Tag.GetType() Is GetType(SAData)
            If Not obj.DataSource Is Nothing Then
              mvarDataSource = CType(obj.DataSource, Cydalio.Solutions.DataSource)
            End If
            mySAData = CType(obj.Tag, SAData)
            mvarSAData = mySAData.Clone(True)
            ExecuteHistory()
          Case Else
            mvarHistoryOn = True
            mvarCheckSnapshot = False
        End Select
      Catch ex As Exception
        mvarHistoryOn = True
        mvarCheckSnapshot = False
      End Try
    End Sub

    ''' <summary>
    ''' Created on first access, so this property never returns Nothing.
    ''' </summary>
    Public ReadOnly Property PivotHistories() As Cydalio.Olap.Data.PivotHistories Implements IQueryHistory.PivotHistories
      Get
        If mvarPivotHistories Is Nothing Then mvarPivotHistories = New Cydalio.Olap.Data.PivotHistories
        Return mvarPivotHistories
      End Get
    End Property


    ''' <summary>
    ''' Removes every entry from list position mvarCurrentHistoryIndex to the end. It runs only when
    ''' that index is below Count and Count is above one. For example, with Count 5 and index 3,
    ''' positions 3 and 4 are removed and three entries remain.
    ''' </summary>
    Private Sub UpdateHistory()
      Dim i As Integer
      Dim ObsoleteHistories As ArrayList
      If Not (mvarCurrentHistoryIndex < Me.PivotHistories.Count AndAlso Me.PivotHistories.Count > 1) Then Exit Sub

      ' The entries are gathered first so that removing them does not shift the positions the loop
      ' is walking.
      ObsoleteHistories = New ArrayList
      For i = mvarCurrentHistoryIndex To Me.PivotHistories.Count - 1
        ObsoleteHistories.Add(Me.PivotHistories(i))
      Next

      If ObsoleteHistories.Count > 0 Then
        ' A failed Remove ends the loop without raising an error, which can leave later obsolete
        ' entries in the list.
        Try
          For i = 0 To ObsoleteHistories.Count - 1
            Me.PivotHistories.Remove(CType(ObsoleteHistories(i), Cydalio.Olap.Data.PivotHistory))
          Next
        Catch ex As Exception
        End Try
      End If

    End Sub


#Region "Pivot Graph control"

    ''' <summary>
    ''' Created on first access, so callers always get a collection.
    ''' </summary>
    Public ReadOnly Property PivotGraphQueries() As PivotGraphQueries
      Get

        If mvarPivotGraphQueries Is Nothing Then
          mvarPivotGraphQueries = New PivotGraphQueries
        End If

        Return mvarPivotGraphQueries
      End Get
    End Property

    ''' <summary>
    ''' Created on first access, so callers always get a collection.
    ''' </summary>
    Public ReadOnly Property PivotGraphs() As PivotGraphs
      Get
        If mvarPivotGraphs Is Nothing Then
          mvarPivotGraphs = New PivotGraphs
        End If

        Return mvarPivotGraphs
      End Get
    End Property


#End Region

#End Region

  End Class

End Namespace
