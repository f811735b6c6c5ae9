Imports System.ComponentModel

Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotAxis Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotAxis

        ''' <summary>
        ''' Gets/sets PivotAxis MDX statement 
        ''' </summary>
        ''' <remarks></remarks>
        Property MDX() As String

        ''' <summary>
        ''' Returns dimension properties clause
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property DimensionPropertiesClause() As String

        ''' <summary>
        ''' Get/sets PivotAxis number
        ''' </summary>
        ''' <remarks></remarks>
        Property Number() As Integer

        ''' <summary>
        ''' Test to see if measure is embeded in PivotAxis
        ''' </summary>
        ''' <remarks></remarks>
        Property IsMeasuresDefined() As Boolean

        ''' <summary>
        ''' Returns true if PivotAxis contains properties
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsPropertiesDefined() As Boolean

        ''' <summary>
        ''' Collection of dimension properties
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property DimensionProperties() As CPStrings

        ''' <summary>
        ''' Contains string witch is no PivotAxis property 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property NoDimensionPropertiesString() As String

        ''' <summary>
        ''' Retursn PivotAxisIndex
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotAxisIndex() As PivotAxisIndex

        ''' <summary>
        ''' There are two overloads. One takes the hierarchy as text and the other takes a Hierarchy
        ''' object.
        ''' </summary>
        Function GetExtractString(ByVal MyHeirarchy As String) As String
        Function GetExtractString(ByVal MyHeirarchy As Hierarchy) As String
        ''' <summary>
        ''' These builders take hierarchy, level and member names as strings and return a String.
        ''' </summary>
        Function GetDrillUpMemberString(ByVal MyHeirarchy As String, ByVal MyUniqueName As String) As String
        ''' <summary>
        ''' MyFilterMember defaults to True in all three descendant builders. A caller that wants
        ''' the other form must pass False explicitly.
        ''' </summary>
        Function GetDescendantMemberString(ByVal MyHeirarchy As String, ByVal MyLevel As String, ByVal MyUniqueName As String, Optional ByVal MyFilterMember As Boolean = True) As String
        Function GetDescendantSetString(ByVal MyHeirarchy As String, ByVal MyLevel As String, ByVal MyUniqueName As String, Optional ByVal MyFilterMember As Boolean = True) As String
        Function GetDescendantLevelString(ByVal MyHeirarchy As String, ByVal MyLevel As String, ByVal MyUniqueName As String, Optional ByVal MyFilterMember As Boolean = True) As String
        Function GetDescendantLevelExtendedString(ByVal MyHeirarchy As String, ByVal MyLevel As String, ByVal MyUniqueName As String) As String

        ''' <summary>
        ''' The Best and Worst builders take a count (MyHowmuch or MyCount) and a criterion or
        ''' member. The member-based overloads pass MyTableCell ByRef, so an implementation may
        ''' replace the caller's cell reference.
        ''' </summary>
        Function GetDescendantLevelBestString(ByVal MyHeirarchy As String, ByVal MyLevel As String, ByVal MyHowmuch As Integer, ByVal MyCriteria As String) As String
        Function GetDescendantLevelWorstString(ByVal MyHeirarchy As String, ByVal MyLevel As String, ByVal MyHowmuch As Integer, ByVal MyCriteria As String) As String
        Function GetDescendantMemberBestString(ByVal MyCellMember As IPivotMember, ByVal MyLevel As String, ByVal MyCount As Integer, ByRef MyTableCell As IPivotCell) As String
        Function GetDescendantMemberWorstString(ByVal MyCellMember As IPivotMember, ByVal MyLevel As String, ByVal MyCount As Integer, ByRef MyTableCell As IPivotCell) As String
        ReadOnly Property PivotHierarchies As PivotHierarchies
    End Interface


#End Region
End Namespace

Namespace Olap.Data
    ''' <summary>
    ''' BuildString and ParseString work on the same text. A format change in one must be matched in
    ''' the other, or text built earlier can no longer be read back.
    ''' </summary>
    Public Interface IStaticMember
        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
