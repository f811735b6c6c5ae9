' Runs a regular-expression search over TextToParse on a separate thread and reports each match
' through events. Every public parse method resets the count, picks a pattern and the highest
' group index to copy, clears Abort, then starts a new thread on DoParse. DoParse raises
' ParseStarted, walks the case-insensitive matches raising MatchFound for each, then raises
' ParseFinshed. All events run on the worker thread, and the text is cleared afterwards unless it
' was replaced meanwhile.
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace Strings
Public Class HtmlParser

    Private Const HTML_EXPRESSION As String = "<[^>]*>"
    ''' <summary>
    ''' Group 1 captures the href value without quotes or spaces, and group 2 captures the link
    ''' text; the closing &lt;/A&gt; also matches &lt;/a&gt; because matching ignores case.
    ''' </summary>
    Private Const HTML_LINKS_EXPRESSION As String = "<a[^>]*?href\s*=\s*[""' ]?([^'"">]+?)[ '""]?>([^>]*)</A>"
    Private Const HTML_MAIL_EXPRESSION As String = "<a[^>]*?href\s*=\s*[""' ]?(mailto:[^'"">]+?)[ '""]?>([^>]*)</A>"
    Private Const HTML_IMAGE_EXPRESSION As String = "<img[^>]*?src\s*=\s*[""' ]?([^'"">]+?)[ '""]?>"

#Region " Member Variables "

    Private mvarNumberFound As Integer
    Private mvarTextToParse As String
    Private mvarCurrentExpression As String
    ''' <summary>
    ''' This is the highest group index copied for each match, not a count, so each item array has
    ''' this value plus one entries.
    ''' </summary>
    Private mvarNumberOfGroups As Integer
    Private mvarAbort As Boolean
    Private mvarClientThread As System.Threading.Thread
    Private mvarThreadName As String

#End Region

#Region " Public Events "

    Public Event ParseStarted()
    Public Event ParseFinshed()
    Public Event MatchFound(ByVal Items() As String)

#End Region

#Region " Public Properties "

    <System.ComponentModel.DefaultValue(GetType(String), "ParseThread")> _
    Public Property ThreadName() As String
        Get
            Return mvarThreadName
        End Get
        Set(ByVal Value As String)
            mvarThreadName = Value
        End Set
    End Property
    'Property ThreadName

    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property TextToParse() As String
        Get
            Return mvarTextToParse
        End Get
        Set(ByVal Value As String)
            mvarTextToParse = Value
        End Set
    End Property
    'Property TextToParse

    <System.ComponentModel.DefaultValue(GetType(Integer), "0")> _
    Public ReadOnly Property NumberFound() As Integer
        Get
            Return mvarNumberFound
        End Get
    End Property
    'Property NumberFound

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Property Abort() As Boolean
        Get
            Return mvarAbort
        End Get
        Set(ByVal Value As Boolean)
            mvarAbort = Value
        End Set
    End Property
    'Property Abort

#End Region

#Region " Public Methods "

    Public Sub ParseHTML()
        mvarNumberFound = 0

        mvarCurrentExpression = HTML_EXPRESSION
        mvarNumberOfGroups = 1
        mvarAbort = False

        Call StartThread()

    End Sub
    'Sub ParseHTML

    Public Sub ParseLinks()
        mvarNumberFound = 0

        mvarCurrentExpression = HTML_LINKS_EXPRESSION
        mvarNumberOfGroups = 2
        mvarAbort = False

        Call StartThread()

    End Sub
    'Sub ParseLinks

    Public Sub ParseEmails()
        mvarNumberFound = 0

        mvarCurrentExpression = HTML_MAIL_EXPRESSION
        mvarNumberOfGroups = 2
        mvarAbort = False

        Call StartThread()

    End Sub
    'Sub ParseEmails

    Public Sub ParseImages()
        mvarNumberFound = 0

        mvarCurrentExpression = HTML_IMAGE_EXPRESSION
        mvarNumberOfGroups = 1
        mvarAbort = False

        Call StartThread()

    End Sub
    'Sub ParseImages

    Public Sub Parse(ByVal Expression As String, ByVal NumOfGroups As Integer)
        mvarNumberFound = 0

        mvarCurrentExpression = Expression
        ' NumOfGroups counts group 0 as well; for a pattern with two capture groups, passing 3
        ' gives bound 2, so each item array holds the whole match and both captures.
        mvarNumberOfGroups = NumOfGroups - 1
        mvarAbort = False

        Call StartThread()

    End Sub
    'Sub Parse

#End Region

#Region " Private Methods "

    Private Sub StartThread()
        ' The worker reads the fields the caller just set, so they are assigned before Start; the
        ' caller returns at once and gets its results only through events.
        mvarClientThread = New Thread(AddressOf DoParse)
        mvarClientThread.Name = mvarThreadName
        mvarClientThread.Start()

    End Sub
    'Sub StartThread

    Private Sub DoParse()
        Dim currentItems() As String
        Dim objMatch As Match
        Dim reNext As Regex

        Dim counter As Integer
        Dim upperBound As Integer

        RaiseEvent ParseStarted()

        ' One array is refilled and passed for every match, so a handler that keeps Items will see
        ' it overwritten by the next match.
        currentItems = New String(mvarNumberOfGroups) {}

        reNext = New Regex(mvarCurrentExpression, RegexOptions.IgnoreCase)

        ' The text is held in a local so the clearing step can tell whether TextToParse was
        ' reassigned during the parse.
        Dim parsedText As String = mvarTextToParse
        objMatch = reNext.Match(parsedText)

        Do While objMatch.Success

            ' Abort is checked before counting, so after it is set NumberFound holds only the
            ' matches already reported.
            If mvarAbort Then Exit Do

            mvarNumberFound = mvarNumberFound + 1

            upperBound = mvarNumberOfGroups

            For counter = 0 To upperBound
                currentItems(counter) = CStr(objMatch.Groups.Item(counter).ToString)
            Next

            RaiseEvent MatchFound(currentItems)

            objMatch = objMatch.NextMatch()

        Loop

        ' This is raised whether the matches ran out or the loop was aborted; the clearing step
        ' that follows compares references, so a newly assigned string with equal text is kept.
        RaiseEvent ParseFinshed()

        ' A later parse needs the text set again; text assigned since this parse began is kept.
        Interlocked.CompareExchange(mvarTextToParse, "", parsedText)

    End Sub
    'Sub DoParse

#End Region

End Class
'Class HtmlParser
End Namespace
