' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Win.OLAP.PivotTablePanel
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.QueryHandling
Imports Cydalio.Olap.Data
Imports Cydalio.ReportingServices
Imports Cydalio.OlapParser
Imports Cydalio.Win.SuperToolTip
Imports Cydalio.Grid
Imports Cydalio.Common
Imports Cydalio.Olap.Script
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports C1.C1Report

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

#Region " Report Helpers "

    Friend Shared Function GetReportSheetTypes(ByVal MyCVDashboardLayoutEnum As Cydalio.Win.OLAP.Source.CVDashboardLayoutEnum, ByVal c As Object) As Object
        Return PPCommonRoutines.GetReportSheetTypes(MyCVDashboardLayoutEnum, c)
    End Function

    ''' <summary>
    ''' The wrappers in these regions take Object and cast it with DirectCast, so an argument of the
    ''' wrong runtime type throws InvalidCastException and is not converted. Here c must be a
    ''' List(Of ReportSheetType), and Nothing passes the cast but then fails on Count with
    ''' NullReferenceException.
    ''' </summary>
    Friend Shared Function GetReportSheetTypeCount(ByVal c As Object) As Integer
        Return DirectCast(c, List(Of Cydalio.Solutions.ReportSheetType)).Count
    End Function

    Friend Shared Function GetSolutionFileName(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Solutions.SolutionFile).Name
    End Function

    ''' <summary>
    ''' d must be a String or Nothing, because DirectCast never calls ToString; an Integer passed
    ''' here throws InvalidCastException instead of becoming text.
    ''' </summary>
    Friend Shared Sub SetReportSheetTypeText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, Cydalio.Solutions.ReportSheetType).Text = DirectCast(d, String)
    End Sub

    Friend Shared Function GetReportGroupTypeCount(ByVal c As Object) As Integer
        Return DirectCast(c, List(Of Cydalio.Solutions.ReportGroupType)).Count
    End Function

    Friend Shared Function GetReportPanelTypeCount(ByVal c As Object) As Integer
        Return DirectCast(c, List(Of Cydalio.Solutions.ReportPanelType)).Count
    End Function

    Friend Shared Sub SetReportPanelTypeText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, Cydalio.Solutions.ReportPanelType).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Together with SetReportPanelTypeType, this lets a caller copy a PivotTable's query type onto
    ''' a ReportPanelType while handling both only as Object.
    ''' </summary>
    Friend Shared Function GetPivotQueryType(ByVal c As Object) As Cydalio.Solutions.QueryTypeEnum
        Return DirectCast(c, Cydalio.Win.OLAP.PivotTable).QueryType
    End Function

    Friend Shared Sub SetReportPanelTypeType(ByVal c As Object, ByVal d As Cydalio.Solutions.QueryTypeEnum)
        DirectCast(c, Cydalio.Solutions.ReportPanelType).Type = d
    End Sub

    ''' <summary>
    ''' This pairs with SetReportPanelTypeQueryUsageMode in the same way: the mode is read here from
    ''' the PivotTable and written there onto the panel type.
    ''' </summary>
    Friend Shared Function GetPivotQueryUsageMode(ByVal c As Object) As Cydalio.Solutions.QueryUsageMode
        Return DirectCast(c, Cydalio.Win.OLAP.PivotTable).QueryUsageMode
    End Function

    Friend Shared Sub SetReportPanelTypeQueryUsageMode(ByVal c As Object, ByVal d As Cydalio.Solutions.QueryUsageMode)
        DirectCast(c, Cydalio.Solutions.ReportPanelType).QueryUsageMode = d
    End Sub

    ''' <summary>
    ''' The data source comes back as Object with its runtime type unchanged, so
    ''' SetReportPanelTypeTag can store it on a panel type as it is.
    ''' </summary>
    Friend Shared Function GetPivotQueryDataSource(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Win.OLAP.PivotTable).QueryDataSource
    End Function

    Friend Shared Sub SetReportPanelTypeTag(ByVal c As Object, ByVal d As Object)
        DirectCast(c, Cydalio.Solutions.ReportPanelType).Tag = d
    End Sub

    ''' <summary>
    ''' Each argument is cast to its exact parameter type before ReCreateDocument runs, so a
    ''' mismatched argument throws before the document is touched. f must be a String or Nothing,
    ''' and g is passed through as it is.
    ''' </summary>
    Friend Shared Sub ReCreateSolutionDocument(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object, ByVal g As Boolean)
        DirectCast(c, Cydalio.Solutions.SolutionFile).ReCreateDocument(DirectCast(d, Cydalio.Solutions.ReportSheetTypes), DirectCast(e, Cydalio.Solutions.LinkedParameters), DirectCast(f, String), g)
    End Sub

    ''' <summary>
    ''' The getters below walk from a solution file to its sheets, from a sheet to its groups and
    ''' from a group to its panels. GetReportPanelTag then reads the value a single panel carries.
    ''' </summary>
    Friend Shared Function GetSolutionReportSheets(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Solutions.SolutionFile).ReportSheets
    End Function

    Friend Shared Function GetReportSheetGroups(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Solutions.ReportSheet).ReportGroups
    End Function

    Friend Shared Function GetReportGroupPanels(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Solutions.ReportGroup).ReportPanels
    End Function

    Friend Shared Function GetReportPanelTag(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Solutions.ReportPanel).Tag
    End Function

#End Region

#Region " User Helpers "

    ''' <summary>
    ''' c must be a FormSelectADUsers. The flag is returned exactly as that form holds it.
    ''' </summary>
    Friend Shared Function GetSelectADUsersDialogOk(ByVal c As Object) As Boolean
        Return DirectCast(c, Cydalio.Win.Repository.FormSelectADUsers).DialogOk
    End Function

    Friend Shared Function GetSelectADUsersADUser(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Win.Repository.FormSelectADUsers).ADUser
    End Function

    ''' <summary>
    ''' This returns the domain name of the account that runs the current process, boxed as Object.
    ''' </summary>
    Friend Shared Function GetUserDomainName() As Object
        Return Environment.UserDomainName
    End Function

    ''' <summary>
    ''' String.Concat treats a Nothing argument as empty, so ("ab", Nothing, "c") yields "abc". An
    ''' argument that is not a String throws InvalidCastException rather than being converted.
    ''' </summary>
    Friend Shared Function ConcatStrings(ByVal c As Object, ByVal d As Object, ByVal e As Object) As Object
        Return String.Concat(DirectCast(c, String), DirectCast(d, String), DirectCast(e, String))
    End Function

    Friend Shared Sub SetRibbonTextBoxText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonTextBox).Text = DirectCast(d, String)
    End Sub

#End Region

#Region " History Helpers "

    ''' <summary>
    ''' The wrappers in this region cast c to OlapReportBuilder, so passing any other object throws
    ''' InvalidCastException. They read or change the history state of that one instance.
    ''' </summary>
    Friend Shared Function GetCurrentHistoryIndex(ByVal c As Object) As Integer
        Return DirectCast(c, OlapReportBuilder).CurrentHistoryIndex
    End Function

    Friend Shared Function GetPivotHistoryTag(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Olap.Data.PivotHistory).Tag
    End Function

    Friend Shared Function GetPivotHistoryIndex(ByVal c As Object) As Integer
        Return DirectCast(c, Cydalio.Olap.Data.PivotHistory).Index
    End Function

    Friend Shared Sub CallUpdateParserBuilder(ByVal c As Object, ByVal d As Object)
        DirectCast(c, OlapReportBuilder).UpdateParserBuilder(DirectCast(d, Cydalio.OlapParser.ParserBuilder))
    End Sub

    ''' <summary>
    ''' ArrayList.Add returns the zero-based index of the new item, so on a list that holds 3 items
    ''' it returns 3. Duplicates and Nothing are accepted.
    ''' </summary>
    Friend Shared Function AddToArrayList(ByVal c As Object, ByVal d As Object) As Integer
        Return DirectCast(c, ArrayList).Add(d)
    End Function

    Friend Shared Function GetArrayListCount(ByVal c As Object) As Integer
        Return DirectCast(c, ArrayList).Count
    End Function

    ''' <summary>
    ''' Valid indexes run from 0 to Count - 1, and ArrayList throws ArgumentOutOfRangeException
    ''' outside that range. GetArrayListCount gives the bound to check first.
    ''' </summary>
    Friend Shared Function GetArrayListItem(ByVal c As Object, ByVal d As Integer) As Object
        Return DirectCast(c, ArrayList)(d)
    End Function

    ''' <summary>
    ''' The four move wrappers call the instance methods directly and check nothing themselves. A
    ''' caller can use the matching IsMove...Enabled getters below first to see whether a move is
    ''' currently allowed.
    ''' </summary>
    Friend Shared Sub CallMoveFirst(ByVal c As Object)
        DirectCast(c, OlapReportBuilder).MoveFirst()
    End Sub

    Friend Shared Sub CallMovePrevious(ByVal c As Object)
        DirectCast(c, OlapReportBuilder).MovePrevious()
    End Sub

    Friend Shared Sub CallMoveNext(ByVal c As Object)
        DirectCast(c, OlapReportBuilder).MoveNext()
    End Sub

    Friend Shared Sub CallMoveLast(ByVal c As Object)
        DirectCast(c, OlapReportBuilder).MoveLast()
    End Sub

    ''' <summary>
    ''' Each enabled getter returns the builder's own flag unchanged, so these can drive button
    ''' state without the caller holding an OlapReportBuilder reference.
    ''' </summary>
    Friend Shared Function GetIsMoveFirstEnabled(ByVal c As Object) As Boolean
        Return DirectCast(c, OlapReportBuilder).IsMoveFirstEnabled
    End Function

    Friend Shared Function GetIsMovePreviousEnabled(ByVal c As Object) As Boolean
        Return DirectCast(c, OlapReportBuilder).IsMovePreviousEnabled
    End Function

    Friend Shared Function GetIsMoveNextEnabled(ByVal c As Object) As Boolean
        Return DirectCast(c, OlapReportBuilder).IsMoveNextEnabled
    End Function

    Friend Shared Function GetIsMoveLastEnabled(ByVal c As Object) As Boolean
        Return DirectCast(c, OlapReportBuilder).IsMoveLastEnabled
    End Function

#End Region

#Region " Process Helpers "

    ''' <summary>
    ''' Process.Start(String) returns the started Process, or Nothing when no new process is
    ''' started. A path that cannot be started throws, so callers must handle both a missing result
    ''' and an exception.
    ''' </summary>
    Friend Shared Function StartProcess(ByVal c As Object) As Object
        Return Process.Start(DirectCast(c, String))
    End Function

#End Region

End Class
