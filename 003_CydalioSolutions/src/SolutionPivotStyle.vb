' Builds a named pivot style from an XML element. The public constructor stores the element and
' parses it, reading the Name and Description child elements and then a PivotStyles child whose
' PivotStyle entries each carry a Name and a Value. Each pair becomes a string property in the
' PivotStyles collection. IsValid records whether both a name and at least one property were
' found.
Imports System.Xml
Imports Cydalio.Olap.Data


Public Class SolutionPivotStyle

  Private mvarName As String
  Private mvarDescription As String
  Private mvarPivotStyles As PivotStyles
  Private mvarParent As SolutionClient
  Private mvarRootNode As XmlNode
  ''' <summary>
  ''' Set only at the end of InitialiseDocument, and stays False unless a parse has produced both a
  ''' name and a style property.
  ''' </summary>
  Private mvarIsValid As Boolean

  ''' <summary>
  ''' Private, so only code inside this class can create an instance.
  ''' </summary>
  ''' <summary>
  ''' The pivot style kept in Solutions.Cydalio, read from its element of the file.
  ''' </summary>
  Public Sub New(ByVal MyParent As SolutionClient, ByVal MyRootNode As XmlNode)
    Me.New(MyParent)
    mvarRootNode = MyRootNode
    ' Parses now that the root element is assigned, and the outcome of this call is what Name,
    ' Description, PivotStyles and IsValid report.
    InitialiseDocument()
  End Sub

  Private Sub New(ByVal MyParent As SolutionClient)
    mvarParent = MyParent
    mvarName = String.Empty
    mvarDescription = String.Empty
    mvarPivotStyles = New PivotStyles
    Call Me.InitialiseDocument()
  End Sub

  Private Sub InitialiseDocument()
    mvarIsValid = False
    Try
      If mvarRootNode.ChildNodes Is Nothing Then
        Exit Try
      End If
      If mvarRootNode.ChildNodes.Count <= 0 Then
        Exit Try
      End If
      Dim MyProperty As XmlElement
      MyProperty = mvarRootNode.Item("Name")
      If Not (MyProperty Is Nothing) AndAlso Not String.IsNullOrEmpty(MyProperty.InnerText) Then
        mvarName = MyProperty.InnerText
      End If
      MyProperty = mvarRootNode.Item("Description")
      If Not (MyProperty Is Nothing) AndAlso Not String.IsNullOrEmpty(MyProperty.InnerText) Then
        mvarDescription = MyProperty.InnerText
      End If

      ' GetType(...).Name yields the bare class name, and SelectSingleNode with a plain name
      ' matches direct children only, so the list must be a child element named PivotStyles.
      Dim myPivotStyleListNode As XmlNode = mvarRootNode.SelectSingleNode(GetType(Cydalio.Olap.Data.PivotStyles).Name)
      If myPivotStyleListNode Is Nothing Then
        Exit Try
      End If
      If myPivotStyleListNode.ChildNodes Is Nothing Then
        Exit Try
      End If
      If myPivotStyleListNode.ChildNodes.Count = 0 Then
        Exit Try
      End If


      For Each myStylePropertyNode As XmlNode In myPivotStyleListNode.ChildNodes
        Dim NamePropertyNode As XmlElement
        Dim ValuePropertyNode As XmlElement
        ' Only PivotStyle elements that have content are read, and an entry missing Name or Value,
        ' or with empty text in either, is skipped without stopping the loop.
        If myStylePropertyNode.Name.Equals(GetType(PivotStyle).Name) AndAlso Not (myStylePropertyNode.ChildNodes Is Nothing) AndAlso myStylePropertyNode.ChildNodes.Count > 0 Then
          'Name and value
          NamePropertyNode = myStylePropertyNode.Item("Name")
          If Not (NamePropertyNode Is Nothing) AndAlso Not String.IsNullOrEmpty(NamePropertyNode.InnerText) Then
            ValuePropertyNode = myStylePropertyNode.Item("Value")
            If Not (ValuePropertyNode Is Nothing) AndAlso Not String.IsNullOrEmpty(ValuePropertyNode.InnerText) Then
              Me.PivotStyles.SetProperty(NamePropertyNode.InnerText, GetType(String), ValuePropertyNode.InnerText)
            End If
          End If
        End If
      Next
    Catch ex As Exception

    End Try
    ' Any exception above is swallowed, so validity is judged from whatever was read before it;
    ' for example, a name with an empty PivotStyles list gives False.
    mvarIsValid = Not String.IsNullOrEmpty(mvarName)
    mvarIsValid = mvarIsValid AndAlso Me.PivotStyles.Count > 0
  End Sub

  Public ReadOnly Property Name As String
    Get
      If String.IsNullOrEmpty(mvarName) Then
        mvarName = String.Empty
      End If
      Return mvarName
    End Get
  End Property

  Public ReadOnly Property Description As String
    Get
      If String.IsNullOrEmpty(mvarDescription) Then
        mvarDescription = String.Empty
      End If
      Return mvarDescription
    End Get
  End Property

  Public ReadOnly Property PivotStyles As PivotStyles
    Get
      If mvarPivotStyles Is Nothing Then
        mvarPivotStyles = New PivotStyles
      End If
      Return mvarPivotStyles
    End Get
  End Property

  Public ReadOnly Property IsValid As Boolean
    Get
      Return mvarIsValid
    End Get
  End Property

End Class
