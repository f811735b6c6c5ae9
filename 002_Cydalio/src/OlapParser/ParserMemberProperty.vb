' Wraps one OLAP property source, either a level property or a member property, and answers name,
' unique-name and level queries by checking the source's exact runtime type on every read. The
' wrapper also turns its filter conditions into a readable condition text, and caches an HTML
' tooltip built on first read. It builds a pipe-delimited calculated-member definition and a
' user-defined Measure whose IIf expression returns the property value only at the property's own
' level. Factory methods, Clone and GetXMLString create copies or a serialized form, and each copy
' shares the same source object.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings
Imports Cydalio.OlapParser
Imports System.Text

Namespace OlapParser
Public Class ParserMemberProperty

  ''' <summary>
  ''' Starts as AxisIndexUndefined in both constructors and changes only through the AxisIndex
  ''' setter.
  ''' </summary>
  Private mvarAxisIndex As PivotAxisIndex
  ''' <summary>
  ''' Holds a MemberProperty or a LevelProperty. Every reader compares GetType() with Is, so an
  ''' instance of a subclass of either type takes the fallback branch.
  ''' </summary>
  Private mvarSource As Object '[Connectors.Olap.MemberProperty|Connectors.Olap.LevelProperty]
  ''' <summary>
  ''' Both constructors create this, and the FilterConditions getter creates it again if it is
  ''' Nothing, so readers should go through the property.
  ''' </summary>
  Private mvarFilterConditions As ParserFilterConditions
  ''' <summary>
  ''' An empty string means the tooltip has not been built yet; ShortToolTip fills it on first read
  ''' and returns the stored text afterwards.
  ''' </summary>
  Private mvarShortToolTip As String
  Private mvarDisplayMode As ParserMemberPropertyDisplayEnum

  ''' <summary>
  ''' The source is only stored, never reassigned, so ByRef has no effect on the caller's variable.
  ''' The display mode defaults to None.
  ''' </summary>
  Public Sub New(ByRef MyMemberProperty As Connectors.Olap.MemberProperty, Optional ByVal MyDisplayMode As ParserMemberPropertyDisplayEnum = ParserMemberPropertyDisplayEnum.None)

    Me.mvarSource = MyMemberProperty
    Me.mvarFilterConditions = New ParserFilterConditions
    Me.mvarAxisIndex = PivotAxisIndex.AxisIndexUndefined
    Me.mvarShortToolTip = ""
    Me.mvarDisplayMode = MyDisplayMode

  End Sub

  ''' <summary>
  ''' Same setup as the member-property constructor, with a level property as the source.
  ''' </summary>
  Public Sub New(ByRef MyLevelProperty As Connectors.Olap.LevelProperty, Optional ByVal MyDisplayMode As ParserMemberPropertyDisplayEnum = ParserMemberPropertyDisplayEnum.None)

    Me.mvarSource = MyLevelProperty
    Me.mvarFilterConditions = New ParserFilterConditions
    Me.mvarAxisIndex = PivotAxisIndex.AxisIndexUndefined
    Me.mvarShortToolTip = ""
    Me.mvarDisplayMode = MyDisplayMode

  End Sub

  ''' <summary>
  ''' Callers set this; nothing else in the class reads it, and Clone does not copy it.
  ''' </summary>
  Public Property AxisIndex() As PivotAxisIndex
    Get
      Return Me.mvarAxisIndex
    End Get
    Set(ByVal Value As PivotAxisIndex)
      Me.mvarAxisIndex = Value
    End Set
  End Property

  Public ReadOnly Property DisplayName() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      ' A Nothing source gives an empty name instead of an exception.
      MyIsTest = (Not Me.mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        ' Select Case on True: the first Case whose test evaluates to True runs, so the branches
        ' act as an If/ElseIf chain on the exact source type.
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).Name
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).Name
          Case Else
            MyString = String.Empty
        End Select
      Else
        MyString = String.Empty
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Returns the same value as DisplayName. The tooltip title, the measure names, the
  ''' Properties("...") lookups and the XML Name element all use it.
  ''' </summary>
  Public ReadOnly Property Name() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).Name
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).Name
          Case Else
            MyString = String.Empty
        End Select
      Else
        MyString = String.Empty
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Returns the stored reference itself; Clone and CreateInstance pass it into new wrappers, so
  ''' the copies share one source object.
  ''' </summary>
  Public ReadOnly Property Source() As Object
    Get

      Return Me.mvarSource

    End Get
  End Property

  ''' <summary>
  ''' A constant tag, whatever the source type.
  ''' </summary>
  Public ReadOnly Property ObjectType() As ParserObjectEnum
    Get

      Return ParserObjectEnum.MemberProperty

    End Get
  End Property

  ''' <summary>
  ''' With no usable source, this creates a new GUID string on each read, so two reads of ObjectID
  ''' on such an instance return different values.
  ''' </summary>
  Public ReadOnly Property ObjectID() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).ObjectID
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).ObjectID
          Case Else
            MyString = GuidHelper.GetGUID(False, True)
        End Select
      Else
        MyString = GuidHelper.GetGUID(False, True)
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' A level property gives its own Level; a member property goes through Member.Level.
  ''' ShortToolTip and GetMeasure test the result for Nothing, but WithMemberExpression uses it
  ''' directly.
  ''' </summary>
  Public ReadOnly Property Level() As Connectors.Olap.Level
    Get

      Dim MyObject As Connectors.Olap.Level
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyObject = CType(Me.mvarSource, Connectors.Olap.LevelProperty).Level
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyObject = CType(Me.mvarSource, Connectors.Olap.MemberProperty).Member.Level
          Case Else
            MyObject = Nothing
        End Select
      Else
        MyObject = Nothing
      End If

      Return MyObject

    End Get
  End Property

  ''' <summary>
  ''' Resolved through the level property's Dimension, or the member's Dimension for a member
  ''' property; empty when no source type matches.
  ''' </summary>
  Public ReadOnly Property DimensionUniqueName() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).Dimension.UniqueName
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).Member.Dimension.UniqueName
          Case Else
            MyString = String.Empty
        End Select
      Else
        MyString = String.Empty
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Used as the prefix of the CurrentMember expressions in WithMemberExpression and GetMeasure.
  ''' </summary>
  Public ReadOnly Property HierarchyUniqueName() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).Hierarchy.UniqueName
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).Member.Hierarchy.UniqueName
          Case Else
            MyString = String.Empty
        End Select
      Else
        MyString = String.Empty
      End If

      Return MyString

    End Get
  End Property

  Public ReadOnly Property LevelUniqueName() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).Level.UniqueName
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).Member.Level.UniqueName
          Case Else
            MyString = String.Empty
        End Select
      Else
        MyString = String.Empty
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Starts each condition in FilterExpression and fills the UniqueName element in GetXMLString.
  ''' </summary>
  Public ReadOnly Property PropertyUniqueName() As String
    Get

      Dim MyString As String
      Dim MyIsTest As Boolean
      Dim MyIsObject As Boolean

      MyIsTest = (Not mvarSource Is Nothing)
      If (MyIsTest = True) Then
        MyIsObject = True
        Select Case MyIsObject
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.LevelProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.LevelProperty).UniqueName
          Case (Me.mvarSource.GetType() Is GetType(Connectors.Olap.MemberProperty))
            MyString = CType(Me.mvarSource, Connectors.Olap.MemberProperty).UniqueName
          Case Else
            MyString = String.Empty
        End Select
      Else
        MyString = String.Empty
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Example with property unique name U and two conditions, Equals "A", then Or with IsGreaterThan
  ''' "B": the result is U = "A", a line break, OR, a line break, then a space and U &gt; "B". The
  ''' connector of the first condition is never read.
  ''' </summary>
  Public ReadOnly Property FilterExpression() As String
    Get

      Dim MyString As String
      Dim MyCounter As Integer

      Dim MyFilterCondition As ParserFilterCondition
      Dim MyIsFirst As Boolean
      Dim MyConnector As Integer

      MyString = ""
      If (Me.FilterConditions Is Nothing) Then
        MyString = ""
      Else
        If (Me.FilterConditions.Count <= 0) Then
          MyString = ""
        Else
          MyString = ""
          MyCounter = 0
          For Each MyFilterCondition In Me.FilterConditions
            ' The first condition replaces the empty start value with the bare unique name; later
            ' conditions add a connector line and a space before it.
            MyIsFirst = (MyCounter = 0)
            If (MyIsFirst = True) Then
              MyString = Me.PropertyUniqueName
            Else
              MyConnector = MyFilterCondition.FilterExpressionConnector
              ' A connector value not listed here adds nothing, so that condition's text follows
              ' the previous value directly.
              Select Case MyConnector
                Case Connectors.Olap.CVFunctionConnector.None
                  MyString += vbCrLf + " " + vbCrLf
                Case Connectors.Olap.CVFunctionConnector.And
                  MyString += vbCrLf + "AND" + vbCrLf
                Case Connectors.Olap.CVFunctionConnector.Or
                  MyString += vbCrLf + "OR" + vbCrLf
                Case Connectors.Olap.CVFunctionConnector.AndNot
                  MyString += vbCrLf + "AND NOT" + vbCrLf
                Case Connectors.Olap.CVFunctionConnector.OrNot
                  MyString += vbCrLf + "OR NOT" + vbCrLf
              End Select
              MyString += " " + Me.PropertyUniqueName
            End If
            ' An operator not listed here adds no operator, leaving the unique name directly
            ' before the quoted value.
            Select Case MyFilterCondition.FilterOperator
              Case Connectors.Olap.CVFunctionOperator.Equals
                MyString += " ="
              Case Connectors.Olap.CVFunctionOperator.IsGreaterThan
                MyString += " >"
              Case Connectors.Olap.CVFunctionOperator.IsGreaterOrEqual
                MyString += " >="
              Case Connectors.Olap.CVFunctionOperator.IsLessThan
                MyString += " <"
              Case Connectors.Olap.CVFunctionOperator.IsLessOrEqual
                MyString += " <="
              Case Connectors.Olap.CVFunctionOperator.IsNotEqual
                MyString += " <>"
            End Select
            ' The condition's value is placed between double quotes exactly as stored.
            MyString += " """ + MyFilterCondition.FilterExpression + """"
            MyCounter += 1
          Next
        End If
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Never returns Nothing, because a missing collection is replaced here before the return.
  ''' </summary>
  Public ReadOnly Property FilterConditions() As ParserFilterConditions
    Get

      If (Me.mvarFilterConditions Is Nothing) Then
        Me.mvarFilterConditions = New ParserFilterConditions
      End If

      Return Me.mvarFilterConditions

    End Get
  End Property

  ''' <summary>
  ''' Built once and cached. Later changes to the source or its level do not refresh the text,
  ''' because the cache is no longer empty.
  ''' </summary>
  Public ReadOnly Property ShortToolTip() As String
    Get

      Dim MyString As String
      Dim MyHTML As String
      Dim MyIsHTML As Boolean

      ' The flag first means the cache is still empty; it is reused below to mean that a level
      ' exists.
      MyIsHTML = String.IsNullOrEmpty(Me.mvarShortToolTip)
      If (MyIsHTML = True) Then
        MyHTML = String.Empty
        ' The header table holds the property icon reference and the title placeholder, which the
        ' property Name replaces.
        MyHTML = "<table>" + _
                   "<tr>" + _
                     "<td>" + _
                       "<parm><img src='res://Properties'></parm>" + _
                     "</td>" + _
                     "<td>" + _
                       "<b><parm>@Title</parm></b>" + _
                     "</td>" + _
                   "</tr>" + _
                 "</table>"
        MyHTML = Replace(MyHTML, "@Title", Me.Name)
        MyHTML += "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
        ' Without a level, the tooltip has only the title and the rule line.
        MyIsHTML = (Not Me.Level Is Nothing)
        If (MyIsHTML = True) Then
          MyString = String.Empty
          MyHTML += "<table>"
          ' Each row uses the same name/value template, filled with Dimension, then Hierarchy,
          ' then the level Caption.
          MyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
          MyString = Replace(MyString, "@PropertyName", "Dimension")
          MyString = Replace(MyString, "@PropertyValue", Me.Level.Dimension.Name)
          MyHTML += MyString
          MyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
          MyString = Replace(MyString, "@PropertyName", "Hierarchy")
          MyString = Replace(MyString, "@PropertyValue", Me.Level.Hierarchy.Name)
          MyHTML += MyString
          MyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
          MyString = Replace(MyString, "@PropertyName", "Level")
          MyString = Replace(MyString, "@PropertyValue", Me.Level.Caption)
          MyHTML += MyString
          MyHTML += "</table>"
        End If
        Me.mvarShortToolTip = MyHTML
      End If

      Return Me.mvarShortToolTip

    End Get
  End Property

  ''' <summary>
  ''' Default indexer: obj("Sales") gives [Measures].[Sales]. A Nothing or empty argument uses the
  ''' property Name, so Name "Color" gives [Measures].[Color]. The text inside the brackets is not
  ''' changed.
  ''' </summary>
  Default Public ReadOnly Property MeasureUniqueName(ByVal MyName As String) As String
    Get

      Dim MyString As String
      Dim MyIsUniqueName As Boolean

      MyIsUniqueName = Not String.IsNullOrEmpty(MyName)
      If (MyIsUniqueName = True) Then
        MyString = "[Measures].[" + MyName + "]"
      Else
        MyString = "[Measures].[" + Me.Name + "]"
      End If

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Example with unique name U, hierarchy H, level name L, property name P and a server other than
  ''' MSOLAPServer_2000:
  ''' MEMBER|U|AS|'|IIf|(|H.CurrentMember.Level.Name="L",|H.CurrentMember.Properties("P"),NULL|)||'|
  ''' </summary>
  Public ReadOnly Property WithMemberExpression(ByVal MyUniqueName As String) As String
    Get

      Dim MyString As String
      Dim MyExpression() As String
      Dim MyIsDB2 As Boolean

      MyString = ""

      MyString += "MEMBER|"
      MyString += MyUniqueName + "|"
      MyString += "AS|"
      MyString += "'|"
      MyString += "IIf|"
      MyString += "(|"

      ReDim MyExpression(4)
      MyExpression(0) = MyString
      MyExpression(1) = Me.HierarchyUniqueName
      MyExpression(2) = ".CurrentMember.Level.Name="""
      ' Outside the Try, so a source with no resolvable Level raises here; a valid Level is a
      ' precondition of this property.
      MyExpression(3) = Me.Level.Name
      MyExpression(4) = """"
      MyString = String.Concat(MyExpression)
      MyString += ",|"

      ReDim MyExpression(4)
      MyExpression(0) = MyString
      MyExpression(1) = Me.HierarchyUniqueName
      MyExpression(2) = ".CurrentMember.Properties("""
      MyExpression(3) = Me.Name
      MyExpression(4) = """)"
      MyString = String.Concat(MyExpression)

      ' The server type is read from the level, which both source types resolve. If that read fails,
      ' the Catch writes the empty-string false branch, the same as for an MSOLAPServer_2000 source.
      Try
        With Me.Level
          MyIsDB2 = (.Server.ServerType = Connectors.Olap.OlapServerType.MSOLAPServer_2000)
        End With
        If (MyIsDB2 = True) Then
          MyString += ",""""|"
        Else
          MyString += ",NULL|"
        End If
      Catch
        MyString += ",""""|"
      End Try
      ' Closes the IIf, then adds an empty token and the closing single quote, each followed by a
      ' pipe.
      MyString += ")|"
      MyString += "|"
      MyString += "'|"

      Return MyString

    End Get
  End Property

  ''' <summary>
  ''' Returns Nothing when there is no Level, the cube has no MeasureLevel, or the measure level's
  ''' ServerMeasureGroups is Nothing or empty. Otherwise it returns a new user-defined measure with
  ''' the same IIf expression that WithMemberExpression builds, without the MEMBER/AS header or the
  ''' quote tokens.
  ''' </summary>
  Public Function GetMeasure() As Connectors.Olap.Measure
    Dim MyLevel As Connectors.Olap.Level
    Dim MyMeasureGroups As Connectors.Olap.MeasureGroups
    Dim MyMeasure As Connectors.Olap.Measure
    Dim MyExpression() As String
    Dim MyIsTest As Boolean
    Dim MyIsDB2 As Boolean
    Dim MyString As String

    MyString = ""
    MyMeasure = Nothing
    MyLevel = Nothing

    MyIsTest = (Me.Level Is Nothing)
    If (MyIsTest = True) Then
      Return MyMeasure
    End If

    MyLevel = Me.Level.Cube.MeasureLevel
    MyIsTest = (MyLevel Is Nothing)
    If (MyIsTest = True) Then
      Return MyMeasure
    End If

    MyIsTest = (MyLevel.ServerMeasureGroups Is Nothing)
    If (MyIsTest = True) Then
      Return MyMeasure
    End If

    MyIsTest = (MyLevel.ServerMeasureGroups.Count <= 0)
    If (MyIsTest = True) Then
      Return MyMeasure
    End If

    MyMeasureGroups = MyLevel.ServerMeasureGroups
    ' The first server measure group becomes the new measure's group, whatever the other groups
    ' hold.
    MyMeasure = New Connectors.Olap.Measure(MyMeasureGroups(0), Connectors.Olap.MeasureScopeEnum.UserDefined)
    ' Name "Color" gives the name and caption "Color (MP)" and the unique name [Measures].[Color
    ' (MP)].
    MyMeasure.Name = Me.Name + " (MP)"
    MyMeasure.UniqueName = "[Measures].[" + Me.Name + " (MP)]"
    MyMeasure.Caption = Me.Name + " (MP)"
    MyMeasure.OlapProperties.SetProperty("IsDefaultMember", GetType(Boolean), False)

    MyString += "IIf|"
    MyString += "(|"

    ReDim MyExpression(4)
    MyExpression(0) = MyString
    MyExpression(1) = Me.HierarchyUniqueName
    MyExpression(2) = ".CurrentMember.Level.Name="""
    MyExpression(3) = Me.Level.Name
    MyExpression(4) = """"
    MyString = String.Concat(MyExpression)
    MyString += ",|"

    ReDim MyExpression(4)
    MyExpression(0) = MyString
    MyExpression(1) = Me.HierarchyUniqueName
    MyExpression(2) = ".CurrentMember.Properties("""
    MyExpression(3) = Me.Name
    MyExpression(4) = """)"
    MyString = String.Concat(MyExpression)

    ' Unlike WithMemberExpression, this server-type read has no Try, so a failure here propagates
    ' to the caller.
    MyIsDB2 = (MyLevel.Server.ServerType = Connectors.Olap.OlapServerType.MSOLAPServer_2000)
    If (MyIsDB2 = True) Then
      MyString += ",""""|"
    Else
      MyString += ",NULL|"
    End If
    MyString += ")|"

    ' The expression ends with ")|" and has no trailing empty or quote token, unlike the WITH
    ' MEMBER text.
    MyMeasure.OlapProperties.SetProperty("Expression", GetType(String), MyString)
    MyMeasure.OlapProperties.SetProperty("MemberKey", GetType(String), String.Empty)
    MyMeasure.OlapProperties.SetProperty("MemberIsPlaceholder", GetType(Boolean), False)
    MyMeasure.OlapProperties.SetProperty("MemberIsData", GetType(Boolean), False)
    ' Marks the measure as built from a member property, alongside the flags set just above.
    MyMeasure.OlapProperties.SetProperty("IsMemberProperty", GetType(Boolean), True)

    Return MyMeasure

  End Function

  ''' <summary>
  ''' The copy shares the same source reference and keeps DisplayMode. AxisIndex, filter conditions
  ''' and the tooltip cache restart at the constructor defaults. It returns Nothing for a missing or
  ''' unmatched source.
  ''' </summary>
  Public Function Clone() As ParserMemberProperty
    Dim MySubject As ParserMemberProperty
    Dim MyMemberProperty As Connectors.Olap.MemberProperty
    Dim MyLevelProperty As Connectors.Olap.LevelProperty
    Dim MyIsTest As Boolean
    Dim MyIsType As Boolean

    MyIsTest = (Me.Source Is Nothing)
    If (MyIsTest = True) Then
      MySubject = Nothing
    Else
      MyIsType = True
      Select Case MyIsType
        Case (Me.Source.GetType() Is GetType(Connectors.Olap.LevelProperty))
          MyLevelProperty = CType(Me.Source, Connectors.Olap.LevelProperty)
          MySubject = New ParserMemberProperty(MyLevelProperty, Me.DisplayMode)
        Case (Me.Source.GetType() Is GetType(Connectors.Olap.MemberProperty))
          MyMemberProperty = CType(Me.Source, Connectors.Olap.MemberProperty)
          MySubject = New ParserMemberProperty(MyMemberProperty, Me.DisplayMode)
        Case Else
          MySubject = Nothing
      End Select
    End If

    Return MySubject

  End Function

  ''' <summary>
  ''' Looks up the level property by the pivot property's UniqueName among the pivot member's level
  ''' properties. It returns Nothing when the lookup finds none. The argument must not be Nothing,
  ''' because the With block reads it directly.
  ''' </summary>
  Public Shared Function CreateInstance(ByVal MyPivotMemberProperty As PivotMemberProperty) As ParserMemberProperty
    Dim MyLevelProperty As Connectors.Olap.LevelProperty

    With MyPivotMemberProperty
      MyLevelProperty = CType(.PivotMember.Level.LevelProperties.ItemByUniqueName(.UniqueName), Connectors.Olap.LevelProperty)
    End With
    If (MyLevelProperty Is Nothing = True) Then
      Return Nothing
    End If
    Return New ParserMemberProperty(MyLevelProperty)

  End Function

  ''' <summary>
  ''' Same source and type test as Clone, but the new wrapper gets the default display mode None
  ''' instead of the argument's DisplayMode. The argument itself must not be Nothing.
  ''' </summary>
  Public Shared Function CreateInstance(ByVal MyParserMemberProperty As ParserMemberProperty) As ParserMemberProperty
    Dim MyMemberProperty As Connectors.Olap.MemberProperty
    Dim MyLevelProperty As Connectors.Olap.LevelProperty

    Dim MyIsTest As Boolean
    Dim MyIsType As Boolean

    MyIsTest = (MyParserMemberProperty.Source Is Nothing)
    If (MyIsTest = True) Then
      Return Nothing
    End If

    MyIsType = True
    Select Case MyIsType
      ' There is no Case Else, so an unmatched source type reaches the final Return Nothing.
      Case (MyParserMemberProperty.Source.GetType() Is GetType(Connectors.Olap.LevelProperty))
        MyLevelProperty = CType(MyParserMemberProperty.Source, Connectors.Olap.LevelProperty)
        Return New ParserMemberProperty(MyLevelProperty)
      Case (MyParserMemberProperty.Source.GetType() Is GetType(Connectors.Olap.MemberProperty))
        MyMemberProperty = CType(MyParserMemberProperty.Source, Connectors.Olap.MemberProperty)
        Return New ParserMemberProperty(MyMemberProperty)
    End Select

    Return Nothing

  End Function

  ''' <summary>
  ''' Returns Nothing for a Nothing argument instead of building a wrapper with no source.
  ''' </summary>
  Public Shared Function CreateInstance(ByVal MyLevelProperty As Connectors.Olap.LevelProperty) As ParserMemberProperty

    If (MyLevelProperty Is Nothing = True) Then
      Return Nothing
    End If

    Return New ParserMemberProperty(MyLevelProperty)

  End Function

  ''' <summary>
  ''' The class only stores this value, copies it in Clone and writes it to XML.
  ''' </summary>
  Public Property DisplayMode() As ParserMemberPropertyDisplayEnum
    Get

      Return Me.mvarDisplayMode

    End Get
    Set(ByVal Value As ParserMemberPropertyDisplayEnum)

      Me.mvarDisplayMode = Value

    End Set
  End Property

  ''' <summary>
  ''' Writes Name, PropertyUniqueName, LevelUniqueName and the DisplayMode enum name inside CDATA
  ''' sections, each substituted for the XXX marker. For example, Name "Color" gives
  ''' &lt;Name&gt;&lt;![CDATA[Color]]&gt;&lt;/Name&gt;. With no source, the three name elements are
  ''' empty. AxisIndex and filter conditions are not written.
  ''' </summary>
  Public Function GetXMLString() As String
    Dim MyString As String
    Dim MyStringBuilder As StringBuilder

    MyStringBuilder = New StringBuilder("<ParserMemberProperty>")
    MyStringBuilder.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.Name))
    MyStringBuilder.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Me.PropertyUniqueName))
    MyStringBuilder.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", Me.LevelUniqueName))
    MyStringBuilder.Append(Replace("<DisplayMode><![CDATA[XXX]]></DisplayMode>", "XXX", Me.DisplayMode.ToString()))
    MyStringBuilder.Append("</ParserMemberProperty>")

    MyString = MyStringBuilder.ToString()

    Return MyString

  End Function

End Class
End Namespace
