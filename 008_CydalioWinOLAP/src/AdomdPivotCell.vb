' Wraps one data cell of a pivot table built from ADOMD query results, and collects the dimension
' members that locate it so they can drive filtering. A cell can only come from the shared
' factory, which runs Initialise once. Initialise reads the owner table's user data at the cell's
' position and along the fixed header rows and columns. It fills the column and row member lists,
' then joins them into the combined member list. That combined list feeds the hierarchy lookup and
' the building of a parser function, whose numeric text comes from the culture-neutral formatter
' at the end.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

''' <summary>
''' A class that represents a pivot cell in a pivot table. The class 
''' stores the cell and their members to allow using the cell data to perform operation such as
''' filtering data
''' </summary>
Public Class AdomdPivotCell
    ''' <summary>
    ''' Holds the query cell only when the owner's user data at this position is exactly an ADOMD
    ''' Cell; otherwise it stays Nothing and so does the Cell property.
    ''' </summary>
    Dim mvarCell As Microsoft.AnalysisServices.AdomdClient.Cell
    Dim mvarPivotMeasure As Cydalio.Olap.Data.PivotMeasure

    ''' <summary>
    ''' The member lists are created lazily by their properties. Initialise adds to the combined
    ''' list only when at least one member was found, so code that reads mvarCellMembers directly
    ''' must allow for Nothing.
    ''' </summary>
    Dim mvarCellMembers As AdomdMembers
    Dim mvarRowMembers As AdomdMembers
    Dim mvarColMembers As AdomdMembers

    'Segmentation related
    Dim mvarSegmentationCell As Cydalio.Olap.Data.ISegmentationCell

    ''' <summary>
    ''' creates a new instance of a pivot cell for the given row and column
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyOwner As AdomdPivotTable,
                                           ByVal MyRow As Integer,
                                           ByVal MyColumn As Integer) As AdomdPivotCell
        ' The constructor is private, so this factory is the only way to get a cell, and it makes
        ' sure Initialise has run before any property is read.
        Dim MyPivotCell As AdomdPivotCell = New AdomdPivotCell
        MyPivotCell.Initialise(MyOwner, MyRow, MyColumn)
        Return MyPivotCell
    End Function

    Private Sub New()

    End Sub

    ''' <summary>
    ''' MyRow and MyColumn index the owner's whole grid, including the fixed header band, and the
    ''' owner's fixed row and column counts mark where the headers end.
    ''' </summary>
    Private Sub Initialise(ByVal Owner As AdomdPivotTable,
                           ByVal MyRow As Integer,
                           ByVal MyColumn As Integer)
        Dim R As Object
        Dim ColCount As Integer
        Dim RowCount As Integer
        Dim Mb As Microsoft.AnalysisServices.AdomdClient.Member
        Dim RowLevel As Integer
        Dim RowMember As Cydalio.Olap.Data.PivotMember
        Dim ColLevel As Integer
        Dim ColMember As Cydalio.Olap.Data.PivotMember
        Dim Sg As Cydalio.Olap.Data.Segmentation
        Dim Found As Boolean
        Dim Result As Boolean

        'Cell band rows
        RowCount = Owner.Rows.Fixed

        'cell band cols
        ColCount = Owner.Cols.Fixed

        'The measure of the cell
        mvarPivotMeasure = Owner.GetPivotMeasure(MyRow, MyColumn)

        'The underlying cell
        R = Owner.GetUserData(MyRow, MyColumn)
        ' The type test is exact (GetType Is), so a subclass of Cell or any other object leaves
        ' mvarCell unset.
        Found = R IsNot Nothing AndAlso R.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
        If Found Then
            mvarCell = CType(R, Microsoft.AnalysisServices.AdomdClient.Cell)
        End If

        ' With no fixed rows and no fixed columns there are no headers to read, so all member
        ' lists stay empty.
        Found = RowCount > 0 OrElse ColCount > 0
        If Found Then
            'Looking at the cell band rows of the selected column
            For RowLevel = 0 To RowCount - 1
                ' Each fixed header row in this cell's column holds either a raw ADOMD Member or a
                ' PivotMember wrapping one in its Tag; members found here describe the column and
                ' go to ColMembers.
                Result = Owner.GetUserData(RowLevel, MyColumn) IsNot Nothing AndAlso Owner.GetUserData(RowLevel, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                If Result Then
                    Mb = CType(Owner.GetUserData(RowLevel, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                    'Not adding the measure level
                    Result = Not Mb.LevelName.Equals("[Measures].[MeasuresLevel]")
                    If Result Then
                        ColMembers.Add(Mb)
                    End If
                Else
                    Result = Owner.GetUserData(RowLevel, MyColumn) IsNot Nothing AndAlso Owner.GetUserData(RowLevel, MyColumn).GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                    If Result Then
                        RowMember = CType(Owner.GetUserData(RowLevel, MyColumn), Cydalio.Olap.Data.PivotMember)
                        ' A PivotMember counts only when its Tag is exactly an ADOMD Member whose
                        ' unique name equals the PivotMember's own unique name; any other header
                        ' is skipped.
                        Result = RowMember.Tag IsNot Nothing AndAlso RowMember.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                        If Result Then
                            Mb = CType(RowMember.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                            Result = Not Mb.LevelName.Equals("[Measures].[MeasuresLevel]") AndAlso Mb.UniqueName.Equals(RowMember.UniqueName)
                            If Result Then
                                ColMembers.Add(Mb)
                            End If
                        End If
                    End If
                End If
            Next

            ' The outer check also lets this block run when only fixed rows exist, so the
            ' row-header scan is guarded separately by the fixed column count.
            Result = ColCount > 0
            If Result Then
                'Now start looking at the cell band cols of the selected row
                For ColLevel = 0 To ColCount - 1
                    ' Fixed columns in this cell's row are the row headers; the same rules apply
                    ' as for the column scan (raw Member or tagged PivotMember, measures level
                    ' excluded), and matches go to RowMembers.
                    Found = Owner.GetUserData(MyRow, ColLevel) IsNot Nothing AndAlso Owner.GetUserData(MyRow, ColLevel).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                    If Found Then
                        Mb = CType(Owner.GetUserData(MyRow, ColLevel), Microsoft.AnalysisServices.AdomdClient.Member)
                        'Not adding the measure level
                        Result = Not Mb.LevelName.Equals("[Measures].[MeasuresLevel]")
                        If Result Then
                            RowMembers.Add(Mb)
                        End If
                    Else
                        Result = Owner.GetUserData(MyRow, ColLevel) IsNot Nothing AndAlso Owner.GetUserData(MyRow, ColLevel).GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                        If Result Then
                            'getting the colmember
                            ColMember = CType(Owner.GetUserData(MyRow, ColLevel), Cydalio.Olap.Data.PivotMember)
                            Result = ColMember.Tag IsNot Nothing AndAlso ColMember.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                            If Result Then
                                Mb = CType(ColMember.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                                Result = Not Mb.LevelName.Equals("[Measures].[MeasuresLevel]") AndAlso Mb.UniqueName.Equals(ColMember.UniqueName)
                                If Result Then
                                    RowMembers.Add(Mb)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If

        'If there is no segmentation defined then nothing to do at all
        Result = PivotMeasure IsNot Nothing AndAlso PivotMeasure.IsSegmentationDefined
        ' Segmentation is picked up only when the measure reports it is defined and its
        ' segmentation holds at least one cell; otherwise SegmentationCell stays Nothing.
        If Result Then
            Sg = PivotMeasure.Segmentation
            Result = Sg IsNot Nothing AndAlso Sg.SegmentationCells.Count > 0
            ' The segmentation cells are indexed with the same row and column as the pivot grid.
            If Result Then
                'The segmentation cell
                mvarSegmentationCell = CType(Sg.SegmentationCells(MyRow, MyColumn), Cydalio.Olap.Data.ISegmentationCell)
            End If
        End If

        'Cell members are the column members followed by the row members
        Result = ColMembers.Count > 0
        ' Column members come first, then row members; for example, two column headers A and B and
        ' one row header C give CellMembers A, B, C.
        If Result Then
            For Each Mb In ColMembers
                CellMembers.Add(Mb)
            Next
        End If

        Result = RowMembers.Count > 0
        If Result Then
            For Each Mb In RowMembers
                CellMembers.Add(Mb)
            Next
        End If

    End Sub

    Public ReadOnly Property PivotMeasure() As Cydalio.Olap.Data.PivotMeasure
        Get
            Return mvarPivotMeasure
        End Get
    End Property

    ''' <summary>
    ''' returns the members from both rows and cols that can be used as filter
    ''' </summary>
    Public ReadOnly Property CellMembers() As AdomdMembers
        Get
            ' Creating the list on first read means callers of the property never see Nothing,
            ' unlike the field itself.
            If mvarCellMembers Is Nothing Then
                mvarCellMembers = New AdomdMembers
            End If
            Return mvarCellMembers
        End Get
    End Property

    Public ReadOnly Property RowMembers() As AdomdMembers
        Get
            If mvarRowMembers Is Nothing Then
                mvarRowMembers = New AdomdMembers
            End If
            Return mvarRowMembers
        End Get
    End Property

    Public ReadOnly Property ColMembers() As AdomdMembers
        Get
            If mvarColMembers Is Nothing Then
                mvarColMembers = New AdomdMembers
            End If
            Return mvarColMembers
        End Get
    End Property

    ''' <summary>
    ''' returns the underlying cell
    ''' </summary>
    Public ReadOnly Property Cell() As Microsoft.AnalysisServices.AdomdClient.Cell
        Get
            Return mvarCell
        End Get
    End Property

    ''' <summary>
    ''' The hierarchies contained in the cell
    ''' </summary>
    Default Public ReadOnly Property Hierarchies(ByVal MyCube As Cydalio.Connectors.Olap.Cube) As Cydalio.Connectors.Olap.Hierarchies
        Get
            Dim MyHierarchies As Cydalio.Connectors.Olap.Hierarchies
            Dim Mb As Microsoft.AnalysisServices.AdomdClient.Member
            Dim Result As Boolean

            'returning a new collection just in case this
            'gets modified
            MyHierarchies = New Cydalio.Connectors.Olap.Hierarchies

            ' Reads the field directly, because it is Nothing when Initialise found no members; in
            ' that case an empty collection is returned. Otherwise there is one Add call per cell
            ' member, in CellMembers order.
            Result = mvarCellMembers IsNot Nothing AndAlso mvarCellMembers.Count > 0
            If Result Then
                For Each Mb In mvarCellMembers
                    MyHierarchies.Add(AdomdHelper.GetParentHeirarchy(MyCube, Mb))
                Next
            End If

            Return MyHierarchies
        End Get
    End Property

    ''' <summary>
    ''' Builds a parser function with a single parameter that compares the measure against one or
    ''' two values, in the context of the cell's members. The name defaults to "Filter" and is used
    ''' as both function name and item name.
    ''' </summary>
    Public Function GetParserFuntion(ByVal MyCube As Cydalio.Connectors.Olap.Cube,
                              Optional ByVal MyfuntionName As String = "Filter",
                              Optional ByVal MyOperator As Cydalio.Connectors.Olap.CVFunctionOperator = 0,
                              Optional ByVal MyValue As Object = Nothing, Optional ByVal MyValue2 As Object = Nothing) As Cydalio.OlapParser.ParserFunction
        Dim MyParserFunction As Cydalio.OlapParser.ParserFunction
        Dim nParameter As Cydalio.OlapParser.ParserFunctionParameter
        Dim MemberList As String
        Dim Mb As Microsoft.AnalysisServices.AdomdClient.Member
        Dim eParameter As Cydalio.OlapParser.ParserFunctionParameter
        Dim ColMemberList As String
        Dim ColMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim Condition As Boolean
        Dim Result As Boolean

        MyParserFunction = New Cydalio.OlapParser.ParserFunction
        MyParserFunction.FunctionName = MyfuntionName
        MyParserFunction.FunctionItemName = MyfuntionName
        MyParserFunction.FunctionIsLocal = False

        'Operators that need two values
        Condition = MyOperator = Cydalio.Connectors.Olap.CVFunctionOperator.Between OrElse MyOperator = Cydalio.Connectors.Olap.CVFunctionOperator.NotBetween

        ' Between and NotBetween need both bounds. If either value is missing, no function is
        ' built and Nothing is returned, so callers must check for Nothing.
        If Condition Then
            Result = MyValue Is Nothing
            If Result Then
                Return Nothing
            End If

            Result = MyValue2 Is Nothing
            If Result Then
                Return Nothing
            End If

            ' PivotMeasure must be set, since its name becomes the parameter's expression. Both
            ' values pass through CDbl, so each must convert to Double, and they are written with
            ' a point as the decimal separator.
            nParameter = New Cydalio.OlapParser.ParserFunctionParameter

            'Pivot field (measure)
            nParameter.Expression = PivotMeasure.Name
            'operator
            nParameter.Operator = MyOperator

            ' Each cell member adds its parent hierarchy's unique name followed by .CurrentMember,
            ' with commas between entries. Members of hierarchies H1 and H2 give
            ' "H1.CurrentMember,H2.CurrentMember", and with no members the text stays empty.
            MemberList = String.Empty
            Result = mvarCellMembers IsNot Nothing AndAlso mvarCellMembers.Count > 0
            If Result Then
                For Each Mb In mvarCellMembers
                    ' A comma is added only once the list already holds an entry, so there is no
                    ' leading or trailing comma.
                    Condition = Not String.IsNullOrEmpty(MemberList)
                    If Condition Then
                        MemberList = MemberList & ","
                    End If
                    MemberList = MemberList & AdomdHelper.GetParentHeirarchy(MyCube, Mb).UniqueName & ".CurrentMember"
                Next
            End If

            'Building the parameters
            nParameter.MembersExpression = MemberList

            'value
            nParameter.ValueExpression = Me.GetStringFromDouble(CDbl(MyValue))

            'value 2
            nParameter.ValueExpression2 = Me.GetStringFromDouble(CDbl(MyValue2))

            'Adding the parameter
            MyParserFunction.FunctionParameters.Add(nParameter)

        Else
            ' Single-value operators build the same kind of parameter as above, but here the value
            ' is optional.
            eParameter = New Cydalio.OlapParser.ParserFunctionParameter

            'Pivot field (measure)
            eParameter.Expression = PivotMeasure.Name
            'operator
            eParameter.Operator = MyOperator

            ' The member list is built exactly as in the two-value branch.
            ColMemberList = String.Empty
            Result = mvarCellMembers IsNot Nothing AndAlso mvarCellMembers.Count > 0
            If Result Then
                For Each ColMember In mvarCellMembers
                    Condition = Not String.IsNullOrEmpty(ColMemberList)
                    If Condition Then
                        ColMemberList = ColMemberList & ","
                    End If
                    ColMemberList = ColMemberList & AdomdHelper.GetParentHeirarchy(MyCube, ColMember).UniqueName & ".CurrentMember"
                Next
            End If

            'Building the parameters
            eParameter.MembersExpression = ColMemberList

            'value, the value of the cell when none is given
            Result = MyValue Is Nothing
            ' With no value given, the cell's own value is used for the comparison; this needs
            ' Cell to be set and its value to convert to Double.
            If Result Then
                eParameter.ValueExpression = Me.GetStringFromDouble(CDbl(Me.Cell.Value))
            Else
                eParameter.ValueExpression = Me.GetStringFromDouble(CDbl(MyValue))
            End If

            'Adding the parameter
            MyParserFunction.FunctionParameters.Add(eParameter)
        End If

        Return MyParserFunction

    End Function

    ''' <summary>
    ''' returns the segmentation cell
    ''' </summary>
    Public ReadOnly Property SegmentationCell() As Cydalio.Olap.Data.ISegmentationCell
        Get
            ' Nothing unless the measure had segmentation with cells when the pivot cell was
            ' created.
            Return mvarSegmentationCell
        End Get
    End Property

    'turns the value into a string without group separators and with a point as decimal separator
    Friend Function GetStringFromDouble(ByVal MyValue As Double) As String
        Dim mValue As String
        Dim FirstPart As String
        Dim SecondPart As String
        Dim DecimalSeparatorPosition As Integer
        Dim HasDecimal As Boolean

        mValue = ""
        FirstPart = ""
        SecondPart = ""
        DecimalSeparatorPosition = 0

        ' Any exception is swallowed, and the text processed up to that point is returned.
        Try
            ' Double.ToString uses the current culture's general format, which includes no group
            ' separators.
            mValue = MyValue.ToString

            'Extracting the first segment
            DecimalSeparatorPosition = InStr(mValue, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

            ' InStr is 1-based and returns 0 when the separator is absent. In a culture with a
            ' comma as decimal separator, 1234.5 gives "1234,5" and position 5, so FirstPart is
            ' "1234", SecondPart is ",5" and then ".5", and the result is "1234.5".
            HasDecimal = DecimalSeparatorPosition > 0
            If HasDecimal Then
                ' Left takes the characters before the separator and Mid takes everything from the
                ' separator onward, so the separator lands in SecondPart, where it is replaced.
                FirstPart = Left(mValue, DecimalSeparatorPosition - 1)
                SecondPart = Mid(mValue, DecimalSeparatorPosition)

                'Taking out the group separator from the first part
                FirstPart = Replace(FirstPart, System.Windows.Forms.Application.CurrentCulture.NumberFormat.NumberGroupSeparator, "")

                'Changing the decimal separator
                SecondPart = Replace(SecondPart, System.Windows.Forms.Application.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")

                'Rebuilding the value
                mValue = FirstPart & SecondPart
            Else
                'Taking out the separator from the string
                mValue = Replace(mValue, System.Windows.Forms.Application.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
            End If

        Catch ex As Exception

        End Try

        ' A whole number such as 1234 comes back as "1234", with only group separators removed.
        Return mValue
    End Function

End Class
