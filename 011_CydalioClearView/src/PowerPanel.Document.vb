' Backs the ribbon's list of recently opened documents, along with a small holder for ten ribbon
' gradient colours. RecentDocumentList writes a header and a separator into the right pane it is
' given, then records where its entries begin. It then appends one RecentDocumentItem per stored
' file name, each wired to the same load delegate. Item and Update address entries relative to
' that starting position, so the header rows above it stay in place. Update moves a reopened file
' to the top of the list unless its existing entry is pinned.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.DBServer
Imports Cydalio.Solutions

Imports Microsoft.Win32

Imports Cydalio.Win.Connection.DataConnection
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.OlapServer
Imports Cydalio.ClearView.Providers

Imports Cydalio.DBServer.Common

Imports System.IO

Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Analysis
Imports C1.C1Excel
Imports Cydalio.Win.OLAP.Source.Designer
Imports Cydalio.Win
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Recent Document List "
	''' <summary>
	''' Groups ten colour values as inside, fill and border pairs. The default constructor leaves
	''' every one as Color.Empty, and the other constructor sets all ten at once.
	''' </summary>
	Private Class RibbonGradientColors
		Implements IDisposable

		Public Sub New()
			mvarInsideTop1 = Color.Empty
			mvarInsideTop2 = Color.Empty
			mvarInsideBottom1 = Color.Empty
			mvarInsideBottom2 = Color.Empty
			mvarFillTop1 = Color.Empty
			mvarFillTop2 = Color.Empty
			mvarFillBottom1 = Color.Empty
			mvarFillBottom2 = Color.Empty
			mvarBorder1 = Color.Empty
			mvarBorder2 = Color.Empty
		End Sub

		Public Sub New(ByVal MyInsideTop1 As Color, ByVal MyInsideTop2 As Color, ByVal MyInsideBottom1 As Color, ByVal MyInsideBottom2 As Color, ByVal MyFillTop1 As Color, ByVal MyFillTop2 As Color, ByVal MyFillBottom1 As Color, ByVal MyFillBottom2 As Color, ByVal MyBorder1 As Color, ByVal MyBorder2 As Color)
			MyBase.New()
			mvarInsideTop1 = MyInsideTop1
			mvarInsideTop2 = MyInsideTop2
			mvarInsideBottom1 = MyInsideBottom1
			mvarInsideBottom2 = MyInsideBottom2
			mvarFillTop1 = MyFillTop1
			mvarFillTop2 = MyFillTop2
			mvarFillBottom1 = MyFillBottom1
			mvarFillBottom2 = MyFillBottom2
			mvarBorder1 = MyBorder1
			mvarBorder2 = MyBorder2
		End Sub

		Private mvarInsideTop1 As Color

		Public Property InsideTop1() As Color
			Get
				InsideTop1 = mvarInsideTop1
			End Get
			Set(ByVal Value As Color)
				mvarInsideTop1 = Value
			End Set
		End Property

		Private mvarInsideTop2 As Color

		Public Property InsideTop2() As Color
			Get
				InsideTop2 = mvarInsideTop2
			End Get
			Set(ByVal Value As Color)
				mvarInsideTop2 = Value
			End Set
		End Property

		Private mvarInsideBottom1 As Color

		Public Property InsideBottom1() As Color
			Get
				InsideBottom1 = mvarInsideBottom1
			End Get
			Set(ByVal Value As Color)
				mvarInsideBottom1 = Value
			End Set
		End Property

		Private mvarInsideBottom2 As Color

		Public Property InsideBottom2() As Color
			Get
				InsideBottom2 = mvarInsideBottom2
			End Get
			Set(ByVal Value As Color)
				mvarInsideBottom2 = Value
			End Set
		End Property

		Private mvarFillTop1 As Color

		Public Property FillTop1() As Color
			Get
				FillTop1 = mvarFillTop1
			End Get
			Set(ByVal Value As Color)
				mvarFillTop1 = Value
			End Set
		End Property

		Private mvarFillTop2 As Color

		Public Property FillTop2() As Color
			Get
				FillTop2 = mvarFillTop2
			End Get
			Set(ByVal Value As Color)
				mvarFillTop2 = Value
			End Set
		End Property

		Private mvarFillBottom1 As Color

		Public Property FillBottom1() As Color
			Get
				FillBottom1 = mvarFillBottom1
			End Get
			Set(ByVal Value As Color)
				mvarFillBottom1 = Value
			End Set
		End Property

		Private mvarFillBottom2 As Color

		Public Property FillBottom2() As Color
			Get
				FillBottom2 = mvarFillBottom2
			End Get
			Set(ByVal Value As Color)
				mvarFillBottom2 = Value
			End Set
		End Property

		Private mvarBorder1 As Color

		Public Property Border1() As Color
			Get
				Border1 = mvarBorder1
			End Get
			Set(ByVal Value As Color)
				mvarBorder1 = Value
			End Set
		End Property

		Private mvarBorder2 As Color

		Public Property Border2() As Color
			Get
				Border2 = mvarBorder2
			End Get
			Set(ByVal Value As Color)
				mvarBorder2 = Value
			End Set
		End Property

		''' <summary>
		''' Once true, later Dispose calls skip the reset. It is also set when Dispose runs with
		''' disposing False, and in that case the colours keep their values.
		''' </summary>
		Private disposedValue As Boolean = False ' To detect redundant calls

		' IDisposable
		Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
					Try
						Me.mvarInsideTop1 = Color.Empty
						Me.mvarInsideTop2 = Color.Empty
						Me.mvarInsideBottom1 = Color.Empty
						Me.mvarInsideBottom2 = Color.Empty
						Me.mvarFillTop1 = Color.Empty
						Me.mvarFillTop2 = Color.Empty
						Me.mvarFillBottom1 = Color.Empty
						Me.mvarFillBottom2 = Color.Empty
						Me.mvarBorder1 = Color.Empty
						Me.mvarBorder2 = Color.Empty
					Catch ex As Exception
					End Try
				End If
			End If
			Me.disposedValue = True
		End Sub

#Region " IDisposable Support "
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Public Overloads Sub Dispose() Implements IDisposable.Dispose
			' Passing True makes the colours reset to Color.Empty. SuppressFinalize then tells the
			' garbage collector not to finalize this instance.
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub

#End Region

	End Class

	Partial Private Class RecentDocumentList
		''' <summary>
		''' The header, separator and entries are appended after whatever the pane already holds, so
		''' earlier items in the pane are left untouched.
		''' </summary>
		Public Sub New(ByVal MyRightPaneItems As RibbonItemCollection, ByVal MyFiles As Specialized.StringCollection, ByVal MyLoadDocument As LoadDocumentDelegate)

			Dim Header As RibbonListItem
			Dim i As Integer
			Dim filename As String
			Dim recentDocument As RecentDocumentItem

			' -----------------------------------------------------------------------
			'  Setup Initial Recent Documents
			' -----------------------------------------------------------------------
			rightPaneItems = MyRightPaneItems
			files = MyFiles
			loadDocument = MyLoadDocument

			' -----------------------------------------------------------------------
			'  Add Recent Documents Header
			' -----------------------------------------------------------------------
			Header = New RibbonListItem(New RibbonLabel("Recent Documents"))
			' Keeps the header row from being selected like a document entry.
			Header.AllowSelection = False
			MyRightPaneItems.Add(Header)
			MyRightPaneItems.Add(New RibbonListItem(New RibbonSeparator()))

			' Entries start right after the header and separator. With an empty pane this is 2, so
			' Item(0) reads rightPaneItems(2) and Count counts only the rows below the separator.
			listTopIndex = MyRightPaneItems.Count

			' -----------------------------------------------------------------------
			'  Add Recent Documents to List
			' -----------------------------------------------------------------------
			i = 0
			' Caps the initial list at 16 entries. i reaches 16 after the sixteenth add, i > 15
			' then ends the loop, and any further file names are not shown. An empty collection
			' leaves only the header and separator.
			For Each filename In files
				recentDocument = New RecentDocumentItem(filename, False, MyLoadDocument)
				MyRightPaneItems.Add(recentDocument)
				i += 1
				If i > 15 Then Exit For
			Next

		End Sub

		Private ReadOnly loadDocument As LoadDocumentDelegate

		Private ReadOnly Property Count() As Integer
			Get
				' Counts every pane item past listTopIndex, so it assumes nothing else has been
				' appended to the pane after the entries.
				Count = rightPaneItems.Count - listTopIndex
			End Get
		End Property

		Default Public ReadOnly Property Item(ByVal i As Integer) As RecentDocumentItem
			Get
				' The offset maps a zero-based entry index to its pane slot. DirectCast throws
				' InvalidCastException if that slot holds anything other than a
				' RecentDocumentItem.
				Item = DirectCast(rightPaneItems(listTopIndex + i), RecentDocumentItem)
			End Get
		End Property

		Public Sub Update(ByVal filename As String)

			Dim j As Integer
			Dim remove As Boolean
			Dim pinned As Boolean
			Dim item As String

			' Normalizing to the full path lets a relative and an absolute spelling of the same
			' file match a single entry. An empty or malformed path makes the FileInfo constructor
			' throw before the list changes.
			item = (New FileInfo(filename)).FullName

			' -----------------------------------------------------------------------
			'
			' Remove from recent document if already listed
			'
			' -----------------------------------------------------------------------
			j = Me.IndexOf(item)

			' j is negative when the file is not listed yet, so only the insert at the top runs.
			remove = (j >= 0)
			If remove Then
				' j is relative to the first entry, as the Item indexer expects. A pinned entry
				' keeps its position and no duplicate is inserted, so the call ends here without
				' moving it to the top.
				pinned = Me.Item(j).Pinned
				If pinned Then Exit Sub

				' Remove this item from the list.
				Me.RemoveAt(j)
			End If

			' Add item at top of list
			Me.Insert(0, New RecentDocumentItem(item, False, loadDocument))

		End Sub
	End Class

#End Region


End Class
