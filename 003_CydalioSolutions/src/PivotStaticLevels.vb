''' <summary>
''' Keeps an ordered list of PivotStaticLevel items in which Add stores each unique name, compared
''' without regard to case, only once. Add first calls CheckingExistingItem to test for the name. It
''' then either returns the position of the matching entry, found through the string indexer, or
''' appends the new level and returns its index. The string indexer and GetLevelByDepth each scan
''' the list from the start and return the first match or Nothing.
''' </summary>
Public Class PivotStaticLevels
       Inherits Generic.List(Of PivotStaticLevel)

#Region "Methods"


       Public Function Add(ByVal MyCategory As PivotStaticLevel) As Integer
           Dim CatPosition As Integer
           If CheckingExistingItem(MyCategory.UniqueName) = True Then
               ' When the name already exists the new item is not stored and the existing index is
               ' returned, e.g. adding "Year" while "YEAR" sits at index 2 returns 2.
               CatPosition = IndexOf(Item(MyCategory.UniqueName))
           Else
               ' Inserting at Count appends, so after the insert the new level sits at Count - 1,
               ' e.g. index 0 for an empty list.
               Insert(Count, MyCategory)
               CatPosition = Count - 1
           End If
           Return CatPosition
       End Function

#End Region

#Region "Function"

       ''' <summary>
       ''' Both sides go through ToUpper, so "a" matches "A".
       ''' </summary>
       Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
           Dim Exist As Boolean
           Dim Member As PivotStaticLevel


           ' An empty list returns False without reading Key.
           If Count <= 0 Then
               CheckingExistingItem = False
               Exit Function
           Else
               For Each Member In Me
                   Exist = Member.UniqueName.ToUpper.Equals(Key.ToUpper)
                   If Exist = True Then
                       CheckingExistingItem = True
                       Exit Function
                   End If
               Next
           End If
           CheckingExistingItem = False
       End Function
#End Region

#Region "Properties"

#End Region

#Region "Indexer"
       ''' <summary>
       ''' Add needs this to return the list's own element so that IndexOf can locate it.
       ''' </summary>
       Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotStaticLevel
           Get
               Dim aMember As PivotStaticLevel
               Dim Member As PivotStaticLevel
               Dim Exist As Boolean

               If Me.Count <= 0 Then
                   Item = Nothing
                   Exit Property
               Else
                   For Each aMember In Me
                       Exist = aMember.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                       If Exist = True Then
                           Member = aMember
                           Exit For
                       End If
                   Next
               End If

               If Exist = True Then
                   Item = Member
               Else
                   Item = Nothing
               End If
           End Get
       End Property
#End Region
       ''' <summary>
       ''' Duplicate depths are not prevented, so only the first level with a given depth is ever
       ''' returned.
       ''' </summary>
       Friend Function GetLevelByDepth(ByVal MyDepth As Integer) As PivotStaticLevel
           If Me.Count <= 0 Then
               GetLevelByDepth = Nothing
               Exit Function
           Else
               Dim Exist As Boolean
               Dim aLevel, Level As PivotStaticLevel
               Dim Depth As Integer
               For Each aLevel In Me
                   Depth = aLevel.Depth
                   Exist = Depth.Equals(MyDepth)
                   If Exist = True Then
                       Level = aLevel
                       Exit For
                   End If
               Next
               ' Exist keeps the last comparison, so it is True only when the loop left early on a
               ' match.
               If Exist = True Then
                   GetLevelByDepth = Level
               Else
                   GetLevelByDepth = Nothing
               End If
           End If
       End Function

   End Class
