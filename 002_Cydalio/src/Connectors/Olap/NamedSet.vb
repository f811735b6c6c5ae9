' Represents one named set of an OLAP cube. It belongs to a NamedSetGroup, from which it takes its
' Cube, Database and Server. Its dimensions, display folder, expression and scope are kept as
' entries in OlapProperties, written through SetProperty, and read back as empty string or
' Undefined when unset. DimensionNames turns SetDimensions into bracketed unique names, and
' Heirarchies matches those names against the cube's hierarchies. WithSetExpression and SetToolTip
' both build text from the name or caption, the expression and the matched hierarchies.
Imports Cydalio.Connectors.Common

Namespace Connectors.Olap
Public Class NamedSet
    Inherits BaseObject
    Implements INamedSet

    ''' <summary>
    ''' Owning group, set once by the constructor; Cube, Database and Server all dereference it, so
    ''' a Nothing group makes them throw.
    ''' </summary>
    Private mvarNamedSetGroup As NamedSetGroup

    ''' <summary>
    ''' Only stores the group; every other value is read from OlapProperties on demand.
    ''' </summary>
    Public Sub New(ByRef MyNamedSetGroup As NamedSetGroup)
        Me.mvarNamedSetGroup = MyNamedSetGroup
    End Sub

    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.NamedSet
        End Get
    End Property
    Public ReadOnly Property [Cube]() As Cube Implements INamedSet.Cube
        Get
            Return Me.NamedSetGroup.Cube
        End Get
    End Property
    Public ReadOnly Property [Database]() As Database Implements INamedSet.Database
        Get
            Return Me.NamedSetGroup.Database
        End Get
    End Property
    ''' <summary>
    ''' Normalises each comma-separated entry to bracketed, dot-joined form. For example
    ''' "Date.Calendar, [Product].[Category]" gives "[Date].[Calendar]" and "[Product].[Category]".
    ''' Existing brackets are stripped first, so parts are never double-bracketed.
    ''' </summary>
    Public ReadOnly Property DimensionNames() As List(Of String)
        Get
            Dim intDim, intPart As Integer
            Dim arrDims As String()
            Dim lstReturn As New List(Of String)
            Dim strName As String
            Dim arrParts As String()

            ' An unset SetDimensions yields an empty list, which also makes Heirarchies return an
            ' empty collection.
            If String.IsNullOrEmpty(Me.SetDimensions) Then Return lstReturn

            strName = Me.SetDimensions

            arrDims = strName.Split(","c)

            If arrDims Is Nothing Then Return lstReturn

            For intDim = arrDims.GetLowerBound(0) To arrDims.GetUpperBound(0)

                strName = Trim(arrDims(intDim))

                arrParts = strName.Split("."c)

                ' strName is reused here as the accumulator for the rebuilt name.
                strName = ""

                For intPart = arrParts.GetLowerBound(0) To arrParts.GetUpperBound(0)

                    arrParts(intPart) = Replace(arrParts(intPart), "[", "")
                    arrParts(intPart) = Replace(arrParts(intPart), "]", "")

                    ' Every part except the last gets a trailing dot, so "a.b" becomes "[a].[b]"
                    ' and not "[a].[b].".
                    If intPart < arrParts.GetUpperBound(0) Then
                        strName = strName & "[" & arrParts(intPart) & "]."
                    Else
                        strName = strName & "[" & arrParts(intPart) & "]"
                    End If

                Next

                lstReturn.Add(strName)

            Next

            Return lstReturn

        End Get
    End Property
    Public Property DisplayFolder() As String Implements INamedSet.DisplayFolder
        Get
            Dim objProp As OlapProperty

            objProp = Me.OlapProperties("DisplayFolder")

            If Not objProp Is Nothing AndAlso Not objProp.Value Is Nothing Then
                Return objProp.Value
            Else
                Return String.Empty
            End If
        End Get

        Set(ByVal value As String)
            Me.SetProperty("DisplayFolder", GetType(String), value)
        End Set

    End Property
    ''' <summary>
    ''' Builds a new collection on each access by scanning every hierarchy of every cube dimension
    ''' against every parsed name. A hierarchy is added once per matching name, so a name repeated
    ''' in SetDimensions adds it again.
    ''' </summary>
    Public ReadOnly Property [Heirarchies]() As Hierarchies Implements INamedSet.Heirarchies
        Get

            Dim objColl As Hierarchies
            Dim lstStr As List(Of String)

            objColl = New Hierarchies

            lstStr = Me.DimensionNames

            ' Without a cube or dimensions there is nothing to match, so the empty collection is
            ' returned.
            If Me.Cube Is Nothing Then Return objColl

            If Me.Cube.Dimensions Is Nothing Then Return objColl

            If Me.Cube.Dimensions.Count <= 0 Then Return objColl

            If lstStr.Count > 0 Then

                For Each objDimension As Dimension In Me.Cube.Dimensions

                    If Not objDimension.Hierarchies Is Nothing AndAlso objDimension.Hierarchies.Count > 0 Then

                        For Each objHeirarchy As Hierarchy In objDimension.Hierarchies

                            For Each strName As String In lstStr

                                ' The comparison ignores case but needs the exact bracketed form,
                                ' e.g. UniqueName "[Date].[Calendar]" matches "[date].[calendar]".
                                If objHeirarchy.UniqueName.ToUpper.Equals(strName.ToUpper) Then
                                    objColl.Add(objHeirarchy)
                                End If

                            Next
                        Next
                    End If

                Next

            End If

            Return objColl

        End Get
    End Property
    Public ReadOnly Property [NamedSetGroup]() As NamedSetGroup
        Get
            Return mvarNamedSetGroup
        End Get
    End Property
    Public ReadOnly Property [Server]() As Server
        Get
            Return Me.NamedSetGroup.Server
        End Get
    End Property
    Public Property SetDimensions() As String Implements INamedSet.SetDimensions
        Get
            Dim objProp As OlapProperty

            objProp = Me.OlapProperties("SetDimensions")

            If Not objProp Is Nothing AndAlso Not objProp.Value Is Nothing Then
                Return objProp.Value
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            Me.SetProperty("SetDimensions", GetType(String), value)
        End Set
    End Property
    Public Property SetExpression() As String Implements INamedSet.SetExpression
        Get
            Dim objProp As OlapProperty

            objProp = Me.OlapProperties("SetExpression")

            If Not objProp Is Nothing AndAlso Not objProp.Value Is Nothing Then
                Return objProp.Value
            Else
                Return String.Empty
            End If
        End Get

        Set(ByVal value As String)
            Me.SetProperty("SetExpression", GetType(String), value)
        End Set

    End Property
    ''' <summary>
    ''' Unset scope reads as Undefined; a stored value is converted from the property's Value on
    ''' return.
    ''' </summary>
    Public Property SetScope() As NamedSetScopeType Implements INamedSet.SetScope
        Get

            Dim objProp As OlapProperty

            objProp = Me.OlapProperties("SetScope")

            If Not objProp Is Nothing AndAlso Not objProp.Value Is Nothing Then
                Return objProp.Value
            Else
                Return NamedSetScopeType.Undefined
            End If

        End Get
        Set(ByVal value As NamedSetScopeType)
            Me.SetProperty("SetScope", GetType(NamedSetScopeType), value)
        End Set
    End Property
    ''' <summary>
    ''' Returns nothing when there is no cube or no expression. Otherwise it returns pipe-separated
    ''' tokens; for Name "Top10" and expression "X" the result is "SET|[Top10]|AS|'X'||".
    ''' </summary>
    Public ReadOnly Property WithSetExpression() As String Implements INamedSet.WithSetExpression
        Get
            Dim strReturn As String
            Dim bolUseExpression As Boolean

            strReturn = String.Empty

            bolUseExpression = (Me.Cube Is Nothing)

            If bolUseExpression Then Return strReturn

            bolUseExpression = (Me.SetExpression = "")

            If bolUseExpression Then Return strReturn

            strReturn = strReturn & "SET|"

            strReturn = strReturn & "[" & Me.Name & "]|"

            strReturn = strReturn & "AS|"

            strReturn = strReturn & "'" & Me.SetExpression & "'|"

            ' The extra pipe leaves an empty token after the quoted expression.
            strReturn = strReturn & "|"

            Return strReturn

        End Get
    End Property
    ''' <summary>
    ''' Builds the tooltip only while ShortTooltip is empty, so a stored tooltip is kept until that
    ''' property is cleared. Heirarchies is evaluated twice here, and each evaluation rebuilds the
    ''' collection.
    ''' </summary>
    Public Overrides Sub SetToolTip()

        Dim strRow As String
        Dim strToolTip As String
        Dim strExpression As String

        If String.IsNullOrEmpty(Me.ShortTooltip) Then

            strToolTip = String.Empty

            strToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"

            ' Fills the @Title placeholder in the header table with the caption.
            strToolTip = Replace(strToolTip, "@Title", Me.Caption)

            ' The hierarchy section and its separator appear only when at least one hierarchy
            ' matched.
            If Me.Heirarchies.Count > 0 Then

                strToolTip = strToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

                strToolTip = strToolTip & "<li>Heirarchy(s)"

                strToolTip = strToolTip & "<ul>"

                For Each objHeirarchy As Hierarchy In Me.Heirarchies
                    strToolTip = strToolTip & "<li><b>" & objHeirarchy.Caption & "</b></li>"
                Next

                strToolTip = strToolTip & "</ul>"

                strToolTip = strToolTip & "</li>"

            End If

            ' The expression header row is always added, even when the expression itself is empty.
            strToolTip = strToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            strToolTip = strToolTip & "<table>"

            strRow = "<tr><td><parm>Expression</parm></td></tr>"

            strToolTip = strToolTip & strRow

            If Not String.IsNullOrEmpty(Me.SetExpression) Then

                strExpression = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(Me.SetExpression)

                ' CRLF is replaced before lone CR and LF, so one Windows line break becomes one
                ' <br/>, not two.
                strExpression = Replace(strExpression, vbCrLf, "<br/>")
                strExpression = Replace(strExpression, vbCr, "<br/>")
                strExpression = Replace(strExpression, vbLf, "<br/>")
                ' A break after every comma makes long argument lists wrap in the tooltip.
                strExpression = Replace(strExpression, ",", ",<br/>")

                ' Row template whose @Expression placeholder receives the formatted expression.
                strRow = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"

                ' The 100-character cut counts the inserted <br/> tags, ends before a tag it would
                ' split, and is followed by an ellipsis.
                If strExpression.Length > 100 Then
                    strRow = Replace(strRow, "@Expression", strExpression.CutBeforeTag(100) & "...")
                Else
                    strRow = Replace(strRow, "@Expression", strExpression)
                End If

                strToolTip = strToolTip & strRow

            End If

            strToolTip = strToolTip & "</table>"

            ' Storing the result in ShortTooltip makes later calls skip the whole build.
            Me.SetProperty("ShortTooltip", GetType(String), strToolTip)

        End If

    End Sub
End Class
End Namespace
