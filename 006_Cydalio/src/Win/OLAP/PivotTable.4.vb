' Adds Boolean query-shape options to the pivot grid, each stored by name in PivotProperties. Most
' setters also push the option onto the row or column axis parser of ParserBuilder, build MDX text
' from the builder and rerun it through ExecuteQuery. Getters read only the stored property and
' never consult the parser, so the two can differ until a setter runs. Setters that use a parser
' return without storing anything when ParserBuilder or that axis parser is missing.
' ShowDistinctMembersInRowsColumns only stores its value, and UseCrossProductInColumns works on
' the stored property directly and can reset UseGenerateInRows.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IPivotStyle,
      IPivotProperty,
      IOlapInfo,
      ILocalization,
      IQueryHistory,
      IQuery,
      IColorSchema,
      IQueryPivot,
      IPivotTableStyle,
      ISparklineInfo,
      ILicense,
      INewWindow,
      ISuperToolTip,
      IPivotTable,
      IImageList,
      IQueryStatistics

#Region "          Fields "


#End Region

#Region "          Properties "

#Region "          Pivot Properties"

#Region "          Show Distinct Members"
#Region "          Show Distinct Members in Rows"
#Region "                  Properties"


    ''' <summary>
    ''' Whether the row axis parser emits distinct members; setting it reruns the query from the
    ''' rebuilt MDX.
    ''' </summary>
    Public Property ShowDistinctMembersInRows() As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowDistinctMembersInRows

        Get
            Dim Prop As PivotProperty

            With Me

                ' The lookup is by exact property name, so the string here must match the one
                ' passed to SetProperty in the setter.
                Prop = .PivotProperties("ShowDistinctMembersInRows")

                ' A missing property and a property with a Nothing value both fall through to the
                ' default below.
                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            ' False is the default for an option that was never stored.
            Return False
        End Get

        Set(ByVal value As Boolean)

            Dim MyMDX As String

            Dim blnContinue As Boolean

            With Me

                ' Both the builder and the row parser must exist, because the flag lives on the
                ' parser and the stored copy is taken from it.
                blnContinue = .ParserBuilder IsNot Nothing AndAlso .ParserBuilder.RowParser IsNot Nothing

                If blnContinue = False Then
                    Exit Property
                End If

                ' The new state is read from the axis flag after the change, so the saved setting
                ' always matches what the parser will use.
                .ParserBuilder.RowParser.EnableDistinctMembers = value

                .PivotProperties.SetProperty("ShowDistinctMembersInRows", GetType(Boolean), .ParserBuilder.RowParser.EnableDistinctMembers)

                ' The query text comes from converting the whole builder with CStr, so it reflects
                ' every axis and not only the one just changed.
                MyMDX = CStr(.mvarParserBuilder)

                ' An empty or Nothing result means there is no query to run; the flag and stored
                ' property keep their new values anyway.
                blnContinue = Not String.IsNullOrEmpty(MyMDX)

                If blnContinue = False Then
                    Exit Property
                End If

                ' The query is run only after the flag and stored property are both updated.
                .ExecuteQuery(MyMDX, False)

            End With

        End Set

    End Property

#End Region
#End Region
#Region "          Show Distinct Members in Columns"
#Region "                  Properties"

    ''' <summary>
    ''' Column-axis counterpart of ShowDistinctMembersInRows, using ColumnParser instead of
    ''' RowParser.
    ''' </summary>
    Public Property ShowDistinctMembersInColumns() As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowDistinctMembersInColumns

        Get
            Dim Prop As PivotProperty

            With Me

                Prop = .PivotProperties("ShowDistinctMembersInColumns")

                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            Return False
        End Get

        Set(ByVal value As Boolean)

            Dim MyMDX As String

            Dim blnContinue As Boolean

            With Me

                blnContinue = .ParserBuilder IsNot Nothing AndAlso .ParserBuilder.ColumnParser IsNot Nothing

                If blnContinue = False Then
                    Exit Property
                End If

                .ParserBuilder.ColumnParser.EnableDistinctMembers = value

                ' As for rows, the stored value is read back from the column parser rather than
                ' taken from the argument.
                .PivotProperties.SetProperty("ShowDistinctMembersInColumns", GetType(Boolean), .ParserBuilder.ColumnParser.EnableDistinctMembers)

                MyMDX = CStr(.mvarParserBuilder)

                blnContinue = Not String.IsNullOrEmpty(MyMDX)

                If blnContinue = False Then
                    Exit Property
                End If

                ' Runs the rebuilt query in the same way as the row setter.
                .ExecuteQuery(MyMDX, False)

            End With

        End Set

    End Property

#End Region
#End Region
#Region "          Show Distinct Member in RowsColumns"
#Region "                   Properties"

    ''' <summary>
    ''' Only a stored setting: nothing on the parsers reads it here, and changing it runs no query.
    ''' </summary>
    Public Property ShowDistinctMembersInRowsColumns() As Boolean Implements Cydalio.Solutions.IQueryPivot.ShowDistinctMembersInRowsColumns

        Get
            Dim Prop As PivotProperty

            With Me

                Prop = .PivotProperties("ShowDistinctMembersInRowsColumns")

                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            Return False
        End Get

        Set(ByVal value As Boolean)

            ' Unlike the other setters, this one needs no ParserBuilder and stores the argument as
            ' given.
            Me.PivotProperties.SetProperty("ShowDistinctMembersInRowsColumns", GetType(Boolean), value)

        End Set

    End Property
#End Region
#End Region
#End Region

#Region "          Use Generate"
    ''' <summary>
    ''' Row-axis option for the generate function; the setter updates the row parser, prepares the
    ''' row axis and reruns the query.
    ''' </summary>
    Public Property UseGenerateInRows() As Boolean Implements Cydalio.Solutions.IQueryPivot.UseGenerateInRows

        Get
            Dim Prop As PivotProperty

            With Me

                Prop = .PivotProperties("UseGenerateInRows")

                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            Return False
        End Get

        Set(ByVal value As Boolean)
            Dim MyMDX As String

            Dim blnContinue As Boolean

            With Me

                ' Returns early without storing, so the getter keeps reporting the previous stored
                ' value.
                blnContinue = .ParserBuilder IsNot Nothing AndAlso .ParserBuilder.RowParser IsNot Nothing

                If blnContinue = False Then
                    Exit Property
                End If

                .ParserBuilder.RowParser.UseGenerateFunction = Not .ParserBuilder.RowParser.UseGenerateFunction

                ' The saved property is taken from the parser after the assignment above, keeping
                ' both in step.
                .PivotProperties.SetProperty("UseGenerateInRows", GetType(Boolean), .ParserBuilder.RowParser.UseGenerateFunction)

                ' The axis is prepared again after the flag changes and before the query text is read, so the row
                ' axis is rebuilt in the new mode before the MDX is built.
                .ParserBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows, False)

                MyMDX = CStr(.mvarParserBuilder)

                blnContinue = Not String.IsNullOrEmpty(MyMDX)

                If blnContinue = False Then
                    Exit Property
                End If

                .ExecuteQuery(MyMDX, False)

            End With
        End Set

    End Property


    ''' <summary>
    ''' Column-axis counterpart of UseGenerateInRows, with the same order of steps on ColumnParser.
    ''' </summary>
    Public Property UseGenerateInColumns() As Boolean Implements Cydalio.Solutions.IQueryPivot.UseGenerateInColumns

        Get

            Dim Prop As PivotProperty

            With Me

                Prop = .PivotProperties("UseGenerateInColumns")

                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            Return False

        End Get

        Set(ByVal value As Boolean)

            Dim MyMDX As String

            Dim blnContinue As Boolean

            With Me

                blnContinue = .ParserBuilder IsNot Nothing AndAlso .ParserBuilder.ColumnParser IsNot Nothing

                If blnContinue = False Then
                    Exit Property
                End If

                .ParserBuilder.ColumnParser.UseGenerateFunction = Not .ParserBuilder.ColumnParser.UseGenerateFunction

                .PivotProperties.SetProperty("UseGenerateInColumns", GetType(Boolean), .ParserBuilder.ColumnParser.UseGenerateFunction)

                ' Prepares the column axis before the builder is converted to text, so the new
                ' mode is part of the MDX.
                .ParserBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns, False)

                MyMDX = CStr(.mvarParserBuilder)

                blnContinue = Not String.IsNullOrEmpty(MyMDX)

                If blnContinue = False Then
                    Exit Property
                End If

                .ExecuteQuery(MyMDX, False)
            End With

        End Set
    End Property

#End Region

#Region "          Use Cross Product"
    ''' <summary>
    ''' Row-axis cross-product option; the setter follows the same steps as UseGenerateInRows, with
    ''' UseCrossProduct as the flag.
    ''' </summary>
    Public Property UseCrossProductInRows() As Boolean Implements Cydalio.Solutions.IQueryPivot.UseCrossProductInRows

        Get
            Dim Prop As PivotProperty

            With Me

                Prop = .PivotProperties("UseCrossProductInRows")

                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            Return False
        End Get

        Set(ByVal value As Boolean)

            Dim MyMDX As String

            Dim blnContinue As Boolean

            With Me

                blnContinue = .ParserBuilder IsNot Nothing AndAlso .ParserBuilder.RowParser IsNot Nothing

                If blnContinue = False Then
                    Exit Property
                End If

                .ParserBuilder.RowParser.UseCrossProduct = Not .ParserBuilder.RowParser.UseCrossProduct

                .PivotProperties.SetProperty("UseCrossProductInRows", GetType(Boolean), .ParserBuilder.RowParser.UseCrossProduct)

                ' Prepares the row axis after the flag changes, so the text read next is built in
                ' the new mode.
                .ParserBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows, False)

                MyMDX = CStr(.mvarParserBuilder)

                blnContinue = Not String.IsNullOrEmpty(MyMDX)

                If blnContinue = False Then
                    Exit Property
                End If

                .ExecuteQuery(MyMDX, False)
            End With

        End Set


    End Property

    ''' <summary>
    ''' Unlike the other setters, this one reads and writes mvarPivotProperties directly and does
    ''' not touch ColumnParser.
    ''' </summary>
    Public Property UseCrossProductInColumns() As Boolean Implements Cydalio.Solutions.IQueryPivot.UseCrossProductInColumns

        Get
            Dim Prop As PivotProperty

            With Me

                Prop = .PivotProperties("UseCrossProductInColumns")

                If (Prop Is Nothing) = False AndAlso (Prop.Value Is Nothing) = False Then
                    Return CBool(Prop.Value)
                End If

            End With

            Return False
        End Get

        Set(ByVal value As Boolean)

            Dim MyMDX As String

            Dim blnUseCrossProductInColumns As Boolean

            With Me

                ' Only the property collection is required here; ParserBuilder is not checked
                ' before being converted below.
                If .mvarPivotProperties Is Nothing Then
                    Exit Property
                End If

                ' The query text is captured here, before the stored value changes, and that same
                ' text is what runs at the end.
                MyMDX = CStr(.mvarParserBuilder)
                blnUseCrossProductInColumns = CBool(.mvarPivotProperties("UseCrossProductInColumns").Value)

                ' Setting the value already stored is a no-op: no write, no cascade and no query.
                If blnUseCrossProductInColumns = value Then
                    Exit Property
                End If

                .mvarPivotProperties("UseCrossProductInColumns").Value = value

                ' Assigning UseGenerateInRows goes through that property's setter, which can
                ' rebuild the row axis and run its own query before the one below.
                If value = False Then
                    .UseGenerateInRows = False
                End If

                ' Called with one argument, unlike the other setters, which pass False as the
                ' second argument.
                .ExecuteQuery(MyMDX)
            End With

        End Set


    End Property
#End Region


#End Region


#End Region


End Class
End Namespace
