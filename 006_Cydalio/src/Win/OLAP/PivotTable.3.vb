' Exposes the pivot grid's display settings, most of them kept as named entries in a property bag
' that is created on first use. Getters read an entry's stored text and turn it back into an enum,
' a Boolean or a list, with a fixed default when the entry is missing. Setters write the entry
' first and then, when the change alters what is shown, either redraw the current results or
' re-run the MDX text taken from the parser builder.
#If Not NoWindowsDlls Then
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Xml.XPath


Imports C1.C1Excel
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon

Imports Cydalio.Common.Collections
Imports Cydalio.Common
Imports Cydalio.Common.Utils
Imports Cydalio.DBServer
Imports Cydalio.OlapServer.AdoMdServer
Imports Cydalio.OlapServer
Imports System.Runtime.InteropServices

Imports Cydalio.Common.Strings
Imports Cydalio.OlapServer.Array
Imports Cydalio.Common.Drawing
Imports Cydalio.Common.Win.Drawing


Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle
        Implements Cydalio.Olap.Data.IPivotProperty
        Implements Cydalio.Olap.Data.IOlapInfo
        Implements Common.ILocalization
        Implements Solutions.IQueryHistory
        Implements Solutions.IQuery
        Implements Common.IColorSchema
        Implements Solutions.IQueryPivot
        Implements IPivotTableStyle
        Implements ISparklineInfo
        Implements Common.ILicense
        Implements INewWindow
        Implements Common.ISuperToolTip
        Implements IPivotTable
        Implements Common.IImageList
        Implements Solutions.IQueryStatistics

#Region "dsfsd"
#Region "Enumerations"

#End Region

#Region "declarations"

        'Pivot Grids
#End Region
#End Region

#Region "Properties"

#Region "Pivot"
        ''' <summary>
        ''' Created on first read, so every setting below can look up entries without checking for
        ''' Nothing; the same instance is then returned on each call.
        ''' </summary>
        Public ReadOnly Property PivotProperties As Cydalio.Olap.Data.PivotProperties Implements Cydalio.Olap.Data.IPivotProperty.PivotProperties
            Get
                If Me.mvarPivotProperties Is Nothing Then
                    Me.mvarPivotProperties = New Cydalio.Olap.Data.PivotProperties
                End If
                Return Me.mvarPivotProperties
            End Get
        End Property

        ''' <summary>
        ''' Unlike PivotProperties, nothing is created here, so callers get whatever the field
        ''' holds.
        ''' </summary>
        Public ReadOnly Property PivotData As Cydalio.Olap.Data.PivotData Implements Cydalio.Solutions.IQueryPivot.PivotData
            Get
                Return Me.mvarPivotData
            End Get
        End Property

        Public Property DisplayMode As Cydalio.Olap.Data.PivotDisplayMode Implements Solutions.IQueryPivot.DisplayMode
            Get
                Return Me.mvarDisplayMode
            End Get
            Set(ByVal MyMode As Cydalio.Olap.Data.PivotDisplayMode)
                ' The field is assigned before both calls, so any read of DisplayMode inside them
                ' already sees the new mode.
                If Not MyMode = Me.mvarDisplayMode Then
                    Me.mvarDisplayMode = MyMode
                    Me.UpdateDisplayModeCommands(MyMode)

                    Me.DisplayResults(False)
                Else
                    ' Setting the same mode again refreshes the commands but skips the redraw.
                    Me.UpdateDisplayModeCommands(MyMode)
                End If
            End Set
        End Property

        Public Property FiltersDisplayMode As Connectors.Olap.FiltersDisplayModeEnum
            Get
                Dim MyProperty As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("FiltersDisplayMode")

                Dim MyFound As Boolean = (MyProperty?.Value IsNot Nothing)

                ' Nothing converts to the enum's zero value, which is what callers get when no
                ' mode was ever stored.
                If Not MyFound Then Return Nothing
                ' The stored text is parsed back by member name; [Enum].Parse throws if the text
                ' is not a member name.
                Return CType([Enum].Parse(GetType(Connectors.Olap.FiltersDisplayModeEnum), CStr(MyProperty.Value)), Connectors.Olap.FiltersDisplayModeEnum)
            End Get
            Set(value As Connectors.Olap.FiltersDisplayModeEnum)
                ' Stored as the member's name, which is the form the getter parses back.
                Me.PivotProperties.SetProperty("FiltersDisplayMode", GetType(String), value.ToString)
            End Set
        End Property

        Public Property PredefinedFilters As CVStrings
            Get
                Dim MyProperty As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("PredefinedFilters")
                Dim MyValue As New CVStrings
                Dim MyPString As String
                Dim MyPArray() As String
                Dim MyEl As String
                Dim MyI As Integer
                Dim MyArray() As String

                If MyProperty?.Value IsNot Nothing Then
                    MyPString = CStr(MyProperty.Value)
                    ' Empty text, or a missing property, returns an empty
                    ' CVStrings rather than Nothing.
                    If Not String.IsNullOrEmpty(MyPString) Then
                        ' String.Split keeps empty pieces, so the text "A||B" yields three
                        ' entries, the middle one empty, while "A|B" yields two.
                        MyPArray = MyPString.Split("|"c)
                    End If
                End If

                ' MyPArray stays Nothing when the property is missing or its text is empty, which
                ' leaves MyValue empty.
                Dim MyFound As Boolean = (MyPArray IsNot Nothing)
                If MyFound Then
                    MyFound = MyPArray.Length > 0
                    If MyFound Then
                        MyI = 0
                        MyArray = MyPArray
                        Do While MyI < MyArray.Length
                            MyEl = MyArray(MyI)
                            MyValue.Add(MyEl)
                            MyI = MyI + 1
                        Loop
                    End If
                End If

                Return MyValue
            End Get
            Set(value As CVStrings)
                ' The setter stores value.ToString, while the getter reads the text back as
                ' pipe-separated entries.
                Me.PivotProperties.SetProperty("PredefinedFilters", GetType(String), value.ToString)
            End Set
        End Property

#End Region


        Public Overridable ReadOnly Property ParserBuilder As Cydalio.OlapParser.ParserBuilder Implements Solutions.IQueryPivot.ParserBuilder
            Get
                Return mvarParserBuilder
            End Get
        End Property

#End Region

#Region "Layouts"
        Public Property ShowEmptyValuesInRows As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowEmptyValuesInRows
            Get
                Dim MyProperty As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowEmptyValuesInRows")

                Dim MyFound As Boolean = (MyProperty?.Value IsNot Nothing)
                ' Nothing converts to False for a Boolean, so a missing entry reads as False.
                If Not MyFound Then Return Nothing

                ' The value is turned to text and then parsed, so both a stored Boolean and the
                ' text "True" or "False" are read.
                Return CBool(CStr(MyProperty.Value))
            End Get
            Set(value As Boolean)
                Me.PivotProperties.SetProperty("ShowEmptyValuesInRows", GetType(Boolean), value)

                ' The query text comes from converting the builder to a string. Nothing runs when the
                ' text is empty.
                Dim MyMdxCommand As String = CStr(Me.ParserBuilder)
                Dim MyFound As Boolean = Not String.IsNullOrEmpty(MyMdxCommand)
                If MyFound Then
                    ' The query is re-run only when the new value agrees with the column axis's
                    ' IsNullableAxis flag. For example, with value True and IsNullableAxis True it
                    ' runs, and with value True and IsNullableAxis False nothing runs.
                    If value Then
                        MyFound = (Me.ParserBuilder.ColumnParser.IsNullableAxis)
                    Else
                        MyFound = (Not Me.ParserBuilder.ColumnParser.IsNullableAxis)
                    End If
                Else
                    MyFound = False
                End If

                If MyFound Then
                    Me.ExecuteQuery(MyMdxCommand)
                End If
            End Set
        End Property


        Public Property ShowIndentInRows As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowIndentInRows
            Get
                Dim MyProperty As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowIndentInRows")

                ' A missing entry defaults to True here, unlike the empty-value settings, which
                ' default to False.
                Dim MyFound As Boolean = (MyProperty Is Nothing) OrElse (MyProperty.Value Is Nothing)

                If MyFound Then Return True Else Return CBool(CStr(MyProperty.Value))
            End Get
            Set(value As Boolean)

                ' The value is stored even outside Grid mode, so it takes effect once the grid is
                ' shown again.
                Me.PivotProperties.SetProperty("ShowIndentInRows", GetType(Boolean), value)

                'This Property has effect only in Grid mode
                If Me.DisplayMode <> Cydalio.Olap.Data.PivotDisplayMode.Grid Then
                    Exit Property
                End If

                ' The results are drawn again with the new indent.
                Me.DisplayResults(False)
            End Set
        End Property


        Public Property ShowEmptyValuesInColumns As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowEmptyValuesInColumns
            Get
                Dim MyProperty As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowEmptyValuesInColumns")

                Dim MyFound As Boolean = (MyProperty?.Value IsNot Nothing)
                ' A missing entry or one with no value reads as False.
                If MyFound Then Return CBool(CStr(MyProperty.Value))
                Return False
            End Get
            Set(value As Boolean)
                Me.PivotProperties.SetProperty("ShowEmptyValuesInColumns", GetType(Boolean), value)

                ' This setter reads the field directly rather than the overridable ParserBuilder
                ' property, and it does not check for empty query text.
                Dim MyMdxCommand As String = CStr(Me.mvarParserBuilder)
                Dim MyMandatory As Boolean = True

                ' MyMandatory starts as True, so this block always runs. The query then runs when
                ' the row axis reports IsNullableAxis or when any sparkline is defined.
                If MyMandatory Then
                    MyMandatory = Me.mvarParserBuilder.RowParser.IsNullableAxis
                    ' Sparklines force a re-run even when the axis is already non-empty.
                    If Me.SparklineInfos.Count > 0 Then
                        MyMandatory = True
                    End If

                    If MyMandatory Then
                        Me.ExecuteQuery(MyMdxCommand)
                    End If
                End If
            End Set
        End Property


        Public Property ShowEmptyValuesInRowsColumns As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowEmptyValuesInRowsColumns
            Get
                Dim MyProperty As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowEmptyValuesInRowsColumns")

                Dim MyFound As Boolean = (MyProperty?.Value IsNot Nothing)
                If Not MyFound Then Return False

                MyFound = CBool(CStr(MyProperty.Value))
                Return MyFound
            End Get
            Set(value As Boolean)
                ' Only the entry is stored. Unlike the other ShowEmptyValues setters, no query is
                ' run and nothing is redrawn.
                Me.PivotProperties.SetProperty("ShowEmptyValuesInRowsColumns", GetType(Boolean), value)
            End Set
        End Property


#End Region
    End Class
End Namespace

#End If
