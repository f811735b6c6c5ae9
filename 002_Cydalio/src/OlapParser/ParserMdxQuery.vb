' Casting helpers for the MDX parser. Each one takes its arguments as Object, converts them to a
' concrete parser, hierarchy, collection, array or string type, and forwards the call to one
' member or library routine. The result comes back as Object, Boolean, Integer or an enum. The
' helpers hold no state and are all Shared, so a caller that needs Parser members passes the
' parser instance itself as the first argument. Except in ObjectToString, DirectCast never
' converts, so a wrong runtime type throws InvalidCastException. The enumerator helpers must be
' called in the usual MoveNext-then-Current order.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings
Imports System.Runtime.CompilerServices

Namespace OlapParser
 Partial Public Class Parser

#Region "Helpers"

  ''' <summary>
  ''' NoInlining on this helper and every helper below stops the JIT from folding the call into its
  ''' caller, so each helper keeps its own frame in stack traces. The cast throws
  ''' InvalidCastException when c is not a NamedSet.
  ''' </summary>
  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetNamedSetScope(c As Object) As NamedSetScopeType
   ' SetScope is an enum value, so passing Nothing for c raises NullReferenceException instead of
   ' returning a default scope.
   Return DirectCast(c, NamedSet).SetScope
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetNamedSetWithSetExpression(c As Object) As Object
   Return DirectCast(c, NamedSet).WithSetExpression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserObjectId(c As Object) As Object
   ' The cast targets ParserObject, so any instance whose runtime type is ParserObject or derives
   ' from it is accepted.
   Return DirectCast(c, ParserObject).ID
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub SetParserMemberId(c As Object, d As Object)
   ' d must be a String or Nothing at runtime. DirectCast will not turn an Integer 5 into "5" but
   ' throws instead, while Nothing simply sets ID to Nothing.
   DirectCast(c, ParserMember).ID = DirectCast(d, String)
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub SetParserMemberInclude(c As Object, value As Boolean)
   ' value is already Boolean, so only c is cast and the flag is written straight to the member.
   DirectCast(c, ParserMember).Include = value
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub SetParserMemberWithMemberExpression(c As Object, d As Object)
   ' As with the ID setter, d must already be a String or Nothing, and the member's
   ' WithMemberExpression is overwritten rather than appended to.
   DirectCast(c, ParserMember).WithMemberExpression = DirectCast(d, String)
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyParserMembers(c As Object) As Object
   Return DirectCast(c, ParserHierarchy).ParserMembers
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub AddParserMember(c As Object, d As Object)
   ' The add goes through the ParserMembers collection type, so d must be a ParserMember. Whatever
   ' checks Add applies belong to that collection.
   DirectCast(c, ParserMembers).Add(DirectCast(d, ParserMember))
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub CallExtractCalculatedMembers(c As Object)
   ' A Shared helper has no Me, so the Parser passed as c is the instance whose
   ' ExtractCalculatedMembers runs.
   DirectCast(c, Parser).ExtractCalculatedMembers()
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CloneParserObjectsByStrings(c As Object, d As Object) As Object
   ' The Clone overload is fixed at compile time by the cast of d. Passing a ParserObject here
   ' throws InvalidCastException rather than reaching the ParserObject overload, which is why
   ' there are separate ByObject, ByName and ByObjects helpers below.
   Return DirectCast(c, ParserObjects).Clone(DirectCast(d, CVStrings))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub ClearHierarchyList(c As Object)
   ' Clear empties the list in place, so every reference that shares this list object sees it
   ' empty afterwards.
   DirectCast(c, List(Of ParserHierarchy)).Clear()
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub CallUpdateDisplayMode(c As Object, d As Object)
   ' d must be a ParserHierarchies collection. The update runs on the Parser passed as c.
   DirectCast(c, Parser).UpdateDisplayMode(DirectCast(d, ParserHierarchies))
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyParserFunctions(c As Object) As Object
   Return DirectCast(c, ParserHierarchy).ParserFunctions
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CloneParserFunction(c As Object) As Object
   ' The copy returned by Clone is handed back boxed as Object, and callers cast it again where
   ' they need the ParserFunction.
   Return DirectCast(c, ParserFunction).Clone()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function IsMeasureHierarchy(c As Object) As Boolean
   ' This cast is to Hierarchy, not ParserHierarchy as in most helpers here, so c must be a
   ' Hierarchy or a subtype of it.
   Return DirectCast(c, Hierarchy).IsMeasureHierarchy
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function ConcatThree(c As Object, d As Object, e As Object) As Object
   ' String.Concat treats Nothing as empty, so "[A]", Nothing, "[B]" yields "[A][B]". A non-string
   ' argument still fails in DirectCast before concatenation.
   Return String.Concat(DirectCast(c, String), DirectCast(d, String), DirectCast(e, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function ConcatFour(c As Object, d As Object, e As Object, f As Object) As Object
   Return String.Concat(DirectCast(c, String), DirectCast(d, String), DirectCast(e, String), DirectCast(f, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyTotalSetName(c As Object) As Object
   Return DirectCast(c, ParserHierarchy).TotalSetName
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetCalculatedSet(c As Object, d As Object) As Object
   ' The lookup uses the CalculatedSets default indexer keyed by the name string in d. What
   ' happens on a missing name is up to that indexer.
   Return DirectCast(c, CalculatedSets)(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyItem(c As Object, d As Object) As Object
   ' Indexes the ParserHierarchy itself by the string key in d, through its default property.
   Return DirectCast(c, ParserHierarchy)(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberCount(c As Object) As Integer
   ' c must be a List(Of ParserMember) or a type deriving from it. Count is the number of items
   ' currently held.
   Return DirectCast(c, List(Of ParserMember)).Count
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberId(c As Object) As Object
   Return DirectCast(c, ParserMember).ID
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyCommandWithFunctionOf(c As Object) As Object
   ' The method name GetHeirarchyCommandWithFunction is spelled as the member declares it.
   Return DirectCast(c, ParserHierarchy).GetHeirarchyCommandWithFunction()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyCommandOf(c As Object) As Object
   Return DirectCast(c, ParserHierarchy).GetHeirarchyCommand()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetGenerateCommandWithoutSetOf(c As Object) As Object
   ' This helper and the next two reach the three GetGenerateCommandWithoutSet overloads: no
   ' argument here, a String name in the next helper, and a CPStrings list in the last.
   Return DirectCast(c, ParserHierarchy).GetGenerateCommandWithoutSet()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetGenerateCommandWithoutSetByName(c As Object, d As Object) As Object
   Return DirectCast(c, ParserHierarchy).GetGenerateCommandWithoutSet(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function AddCPString(c As Object, d As Object) As Integer
   ' Returns the Integer that CPStrings.Add gives back unchanged.
   Return DirectCast(c, CPStrings).Add(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetGenerateCommandWithoutSetByStrings(c As Object, d As Object) As Object
   Return DirectCast(c, ParserHierarchy).GetGenerateCommandWithoutSet(DirectCast(d, CPStrings))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserFunctionsOf(c As Object) As Object
   Return DirectCast(c, Parser).ParserFunctions
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetFunctionMdxOf(c As Object, d As Object) As Object
   ' d is passed as the single String argument of GetFunctionMdx on the ParserFunction in c.
   Return DirectCast(c, ParserFunction).GetFunctionMdx(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetUseCrossProductOf(c As Object) As Boolean
   Return DirectCast(c, Parser).UseCrossProduct
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetInsertPropertiesOf(c As Object) As Object
   Return DirectCast(c, Parser).InsertProperties
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetPivotPropertyCount(c As Object) As Integer
   Return DirectCast(c, List(Of PivotProperty)).Count
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetPivotPropertyName(c As Object) As Object
   Return DirectCast(c, PivotProperty).Name
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CompareStrings(c As Object, d As Object, e As Boolean) As Integer
   ' e picks the compare mode. With e True, StrComp("abc", "ABC", Text) returns 0. With e False,
   ' Binary compares the codes, and since 97 > 65 it returns 1. StrComp treats Nothing as an empty
   ' string and returns only -1, 0 or 1.
   Return StrComp(DirectCast(c, String), DirectCast(d, String), If(e, CompareMethod.Text, CompareMethod.Binary))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CallGetSumTopBottomMdx(c As Object) As Object
   Return DirectCast(c, Parser).GetSumTopBottomMdx()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function ConcatArray(c As Object) As Object
   ' Nothing elements count as empty, so {"a", Nothing, "b"} gives "ab". A Nothing array makes
   ' String.Concat throw ArgumentNullException.
   Return String.Concat(DirectCast(c, String()))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetWithSetUniqueNameOf(c As Object) As Object
   Return DirectCast(c, Parser).WithSetUniqueName
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CallGetAverageTopBottomMdx(c As Object) As Object
   Return DirectCast(c, Parser).GetAverageTopBottomMdx()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub CallExtractParserMemberProperties(c As Object)
   DirectCast(c, Parser).ExtractParserMemberProperties()
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function OptimizeMdx(c As Object) As Object
   ' The string in c is handed to CommonRoutines.OptimizeMdxCommand, and its result is returned as
   ' Object.
   Return CommonRoutines.OptimizeMdxCommand(DirectCast(c, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetBaseObjectName(c As Object) As Object
   Return DirectCast(c, BaseObject).Name
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyDisplayMode(c As Object) As PivotDisplayMode
   ' This getter and SetHierarchyDisplayMode below read and write the same DisplayMode property,
   ' so a value set there is what this one returns.
   Return DirectCast(c, ParserHierarchy).DisplayMode
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub SetHierarchyDisplayMode(c As Object, value As PivotDisplayMode)
   DirectCast(c, ParserHierarchy).DisplayMode = value
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyVisualTotals(c As Object) As Boolean
   Return DirectCast(c, ParserHierarchy).VisualTotals
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub SetHierarchyVisualTotals(c As Object, value As Boolean)
   ' value is a Boolean and needs no cast. Only the ParserHierarchy in c is converted.
   DirectCast(c, ParserHierarchy).VisualTotals = value
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyMemberProperties(c As Object) As Object
   Return DirectCast(c, ParserHierarchy).ParserMemberProperties
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetMemberPropertyCount(c As Object) As Integer
   Return DirectCast(c, List(Of ParserMemberProperty)).Count
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CloneMemberProperty(c As Object) As Object
   Return DirectCast(c, ParserMemberProperty).Clone()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function AddMemberProperty(c As Object, d As Object) As Integer
   ' The clone made by CloneMemberProperty is typically what goes in here. The Integer from
   ' ParserMemberProperties.Add is returned unchanged.
   Return DirectCast(c, ParserMemberProperties).Add(DirectCast(d, ParserMemberProperty))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function IsolateParserObjects(c As Object, d As Object) As Object
   ' Isolate receives the String in d. Unlike the Clone helpers, there is only this one overload.
   Return DirectCast(c, ParserObjects).Isolate(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CloneParserObjectsByObject(c As Object, d As Object) As Object
   Return DirectCast(c, ParserObjects).Clone(DirectCast(d, ParserObject))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CloneParserObjectsByName(c As Object, d As Object) As Object
   Return DirectCast(c, ParserObjects).Clone(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CloneParserObjectsByObjects(c As Object, d As Object) As Object
   Return DirectCast(c, ParserObjects).Clone(DirectCast(d, ParserObjects))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub CallAddHierarchy(c As Object, d As Object)
   ' AddHierarchy runs on the Parser passed as c, taking the ParserHierarchy in d.
   DirectCast(c, Parser).AddHierarchy(DirectCast(d, ParserHierarchy))
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetCalculatedMemberHierarchy(c As Object) As Object
   Return DirectCast(c, CalculatedMember).Hierarchy
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetCalculatedSetHierarchy(c As Object) As Object
   ' CalculatedSet spells its property Heirarchy, while CalculatedMember above uses Hierarchy.
   ' Each is used as it stands.
   Return DirectCast(c, CalculatedSet).Heirarchy
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetArrayUpperBound(c As Object, d As Integer) As Integer
   ' d is a zero-based dimension index. For a one-dimensional array of 4 elements starting at 0,
   ' GetUpperBound(0) is 3. A d at or beyond the rank throws IndexOutOfRangeException.
   Return DirectCast(c, Array).GetUpperBound(d)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function CopyArrayContents(c As Object, d As Object) As Object
   Dim source As Array = DirectCast(c, Array)
   Dim target As Array = DirectCast(d, Array)
   ' A Nothing source or target skips the copy instead of throwing, and either way the target is
   ' returned as it is.
   If source IsNot Nothing AndAlso target IsNot Nothing Then
    ' Copying only the shorter length keeps Array.Copy in range. A 5-element source into a
    ' 3-element target copies elements 0 to 2, and a 2-element source fills only the first 2 slots
    ' and leaves the rest. Element types must be compatible, or Array.Copy throws.
    Array.Copy(source, target, Math.Min(source.Length, target.Length))
   End If
   ' Returns the same target object that was passed in, not a new array, and Nothing when d was
   ' Nothing.
   Return target
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberMdxCommand(c As Object) As Object
   Return DirectCast(c, ParserMember).GetMdxCommand()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberCaption(c As Object) As Object
   Return DirectCast(c, ParserMember).Caption
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub AddFilterMember(c As Object, d As Object)
   DirectCast(c, ParserFilterMembers).Add(DirectCast(d, ParserFilterMember))
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function ReplaceText(c As Object, d As Object, e As Object, f As Integer, g As Integer, h As CompareMethod) As Object
   ' Visual Basic Replace returns the text starting at position f (1-based), with at most g
   ' replacements, where -1 means all. For example, "a.b.c" with ".", "-", f=3, g=-1 gives "b-c",
   ' because the part before position 3 is dropped.
   Return Replace(DirectCast(c, String), DirectCast(d, String), DirectCast(e, String), f, g, h)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetArrayLowerBound(c As Object, d As Integer) As Integer
   ' Together with GetArrayUpperBound, this gives a dimension's index range. For a 0-based array
   ' of 4 elements, d=0 yields 0.
   Return DirectCast(c, Array).GetLowerBound(d)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetWithMdxOf(c As Object) As Object
   Return DirectCast(c, Parser).WithMdx
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserFilterMembersOf(c As Object) As Object
   Return DirectCast(c, Parser).ParserFilterMembers
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetFilterMemberCount(c As Object) As Integer
   ' c must be a List(Of ParserFilterMember) or a subtype, such as the collection returned by
   ' GetParserFilterMembersOf when that collection derives from it.
   Return DirectCast(c, List(Of ParserFilterMember)).Count
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function IsMultiMemberFilter(c As Object) As Boolean
   Return DirectCast(c, ParserFilterMember).IsMultiMember
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetFilterMemberExpression(c As Object) As Object
   Return DirectCast(c, ParserFilterMember).Expression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberWithExpression(c As Object) As Object
   Return DirectCast(c, ParserMember).WithExpression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserFunctionWithExpression(c As Object) As Object
   Return DirectCast(c, ParserFunction).WithExpression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberWithMemberExpression(c As Object) As Object
   Return DirectCast(c, ParserMember).WithMemberExpression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetParserMemberWithSetExpression(c As Object) As Object
   Return DirectCast(c, ParserMember).WithSetExpression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyLevels(c As Object) As Object
   Return DirectCast(c, Hierarchy).Levels
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetLevelProperties(c As Object) As Object
   Return DirectCast(c, Level).LevelProperties
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetLevelPropertyCount(c As Object) As Integer
   Return DirectCast(c, List(Of LevelProperty)).Count
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetPropertyUniqueName(c As Object) As Object
   Return DirectCast(c, ParserMemberProperty).PropertyUniqueName
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetLevelPropertyByUniqueName(c As Object, d As Object) As Object
   ' Looks up a level property by its unique name. The string in d typically comes from
   ' GetPropertyUniqueName on a ParserMemberProperty.
   Return DirectCast(c, LevelProperties).ItemByUniqueName(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetCollectionCount(c As Object) As Integer
   ' Works for any collection deriving from CollectionBase, where Count reflects the items in its
   ' inner list.
   Return DirectCast(c, CollectionBase).Count
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetCollectionEnumerator(c As Object) As Object
   ' The enumerator starts before the first item, so MoveEnumeratorNext must return True before
   ' GetEnumeratorCurrent is read.
   Return DirectCast(c, CollectionBase).GetEnumerator()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetEnumeratorCurrent(c As Object) As Object
   ' Under the IEnumerator contract, Current is only valid after MoveNext has returned True and
   ' before it returns False.
   Return DirectCast(c, IEnumerator).Current
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function ObjectToString(c As Object) As Object
   ' Unlike the DirectCast helpers, CStr converts non-string values such as numbers to their text
   ' rather than throwing.
   Return CStr(c)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function MoveEnumeratorNext(c As Object) As Boolean
   ' Returns False once the enumerator moves past the last item, which ends a loop built on these
   ' helpers.
   Return DirectCast(c, IEnumerator).MoveNext()
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Sub DisposeObject(c As Object)
   ' c must implement IDisposable, or the cast throws InvalidCastException.
   DirectCast(c, IDisposable).Dispose()
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function StringContains(c As Object, d As Object) As Boolean
   ' String.Contains compares ordinally and is case-sensitive, so "Sales" does not contain
   ' "sales". An empty d always returns True, and a Nothing d throws ArgumentNullException.
   Return DirectCast(c, String).Contains(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetSetExpressionOf(c As Object) As Object
   Return DirectCast(c, Parser).SetExpression
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetWithSetTotalOf(c As Object) As Object
   Return DirectCast(c, Parser).WithSetTotal
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function AddCVString(c As Object, d As Object) As Integer
   ' CVStrings.Add receives d as a String, and the Integer it returns is passed back unchanged.
   Return DirectCast(c, CVStrings).Add(DirectCast(d, String))
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyCaption(c As Object) As Object
   Return DirectCast(c, ParserHierarchy).Caption
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetHierarchyServer(c As Object) As Object
   ' Returns the Server of a Hierarchy, which GetServerType can then read to branch on the server
   ' kind.
   Return DirectCast(c, Hierarchy).Server
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetServerType(c As Object) As OlapServerType
   Return DirectCast(c, Server).ServerType
  End Function

  <MethodImpl(MethodImplOptions.NoInlining)>
  Friend Shared Function GetStringListCount(c As Object) As Integer
   ' c must be a List(Of String) or a subtype. Count is zero for an empty list, and a Nothing c
   ' throws NullReferenceException.
   Return DirectCast(c, List(Of String)).Count
  End Function

#End Region

 End Class
End Namespace
