' Shows the result of a SQL statement in a FlexGrid control and lets that grid act as a query
' panel in the PowerPanels host. A constructor or ReCreate stores the data source and SQL and
' resolves a DBDatabase by case-insensitive name. ExecuteQuery runs the SQL through that database,
' and its OnShowResults event clears the grid, rebuilds the named cell styles and copies the
' reader into rows. Cell styles are held twice, as grid Styles and as PivotStyles strings, and
' PrepareTableStyles keeps the two in step, so PivotStyles must be filled before it runs.
' Notifications, tooltips and licence level come from the containing form when it implements the
' matching interface, and SaveQuery writes the SQL, database name and styles back into a
' SqlQuery's solution file.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports PowerPanels
Imports System.Xml
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP
    Partial Public Class SQLTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Olap.Data.IPivotStyle
        Implements Cydalio.Common.ILicense
        Implements INewWindow
        Implements Cydalio.Common.ISuperToolTip

        ''' <summary>
        ''' SQL text that ExecuteQuery runs and SaveQuery stores; starts empty and is replaced by
        ''' ReCreate, the SqlQuery constructor or the two-argument ExecuteQuery.
        ''' </summary>
        Protected mvarSQL As String
        ''' <summary>
        ''' Named style strings that mirror the grid's cell styles; created on first use by the
        ''' PivotStyles property, so read it through that property rather than this field.
        ''' </summary>
        Protected mvarPivotStyles As PivotStyles
        Protected mvarDataSource As Cydalio.Solutions.DataSource
        ''' <summary>
        ''' Database the SQL runs against; WithEvents so its OnShowResults event reaches
        ''' mvarDBDatabase_OnShowResults, which is where the grid is filled after ExecuteAsReader.
        ''' </summary>
        Protected WithEvents mvarDBDatabase As DBServers.DBDatabase
        Protected mvarPivotParameters As PivotParameters
        Protected mvarCanFireEvents As Boolean
        Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

        ''' <summary>
        ''' Sets the grid defaults shared by both constructors. PivotStyles is still empty when
        ''' PrepareTableStyles runs here, so every named style gets its built-in look and that look
        ''' is written back into PivotStyles.
        ''' </summary>
        Protected Sub New()
            MyBase.New()

            Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
            BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
            DrawMode = DrawModeEnum.OwnerDraw
            GridCommon.ClearGrid(Me)

            mvarSQL = String.Empty
            AllowFiltering = True
            AllowSorting = AllowSortingEnum.Free
            AllowAddNew = False
            AllowDelete = False
            AllowDrop = True
            HighLight = HighLightEnum.Always

            Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
            Styles.Highlight.Clear()
            ' Alpha 180 makes the selection colour partly transparent over the cell background.
            Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
            Styles.Highlight.ForeColor = Color.Black
            SelectionMode = SelectionModeEnum.Default

            mvarUsageMode = Cydalio.Solutions.QueryUsageMode.OLAP
            PrepareTableStyles()
            mvarCanFireEvents = True
        End Sub

        ''' <summary>
        ''' Builds the grid from a saved SqlQuery. ParsePivotStyles runs before PrepareTableStyles
        ''' so that saved style strings are applied instead of the defaults; swapping the two calls
        ''' would make the defaults win.
        ''' </summary>
        Protected Sub New(ByVal MySource As SqlQuery)
            MyBase.New()

            Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
            BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
            DrawMode = DrawModeEnum.OwnerDraw
            GridCommon.ClearGrid(Me)

            mvarSQL = String.Empty
            AllowFiltering = True
            AllowSorting = AllowSortingEnum.Free
            AllowAddNew = False
            AllowDelete = False
            AllowDrop = True
            HighLight = HighLightEnum.Always

            Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
            Styles.Highlight.Clear()
            Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
            Styles.Highlight.ForeColor = Color.Black
            SelectionMode = SelectionModeEnum.Default

            mvarUsageMode = Cydalio.Solutions.QueryUsageMode.OLAP
            ParsePivotStyles(MySource)
            PrepareTableStyles()
            mvarCanFireEvents = True
            mvarDataSource = MySource.DataSource
            mvarSQL = MySource.OrginalSql

            Try
                ' An empty DatabaseName leaves mvarDBDatabase as Nothing, so ExecuteQuery later
                ' looks the database up by the data source's own DatabaseName.
                If Not String.IsNullOrEmpty(MySource.DatabaseName) Then
                    Dim DBServer As DBServers.DBServer = DBServers.DBServer.GetServer(MySource.DataSource.ConnectionString, DBServers.ServerEnum.SqlServer)
                    If Not DBServer Is Nothing AndAlso DBServer.DBDatabases.Count > 0 Then
                        For Each DBDatabase As DBServers.DBDatabase In DBServer.DBDatabases
                            ' The match ignores case because both names are upper-cased, and the
                            ' first match wins. Any exception during lookup is swallowed and
                            ' leaves mvarDBDatabase unset.
                            If DBDatabase.Name.ToUpper.Equals(MySource.DatabaseName.ToUpper) Then
                                mvarDBDatabase = DBDatabase
                                Exit For
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Public entry point: Me.New applies the grid defaults and default styles, then ReCreate
        ''' binds the data source, SQL and database.
        ''' </summary>
        Public Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MySQL As String, ByVal MyDatabaseName As String)
            Me.New()
            ReCreate(MyDataSource, MySQL, MyDatabaseName)
        End Sub

        ''' <summary>
        ''' Rebinds the grid to another data source and SQL without rebuilding styles or clearing
        ''' the grid; nothing runs until ExecuteQuery is called.
        ''' </summary>
        Public Sub ReCreate(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MySQL As String, ByVal MyDatabaseName As String)
            mvarDataSource = MyDataSource
            mvarSQL = MySQL
            ' Cleared first so a failed or empty lookup below does not keep the database from an
            ' earlier binding.
            mvarDBDatabase = Nothing

            Try
                If Not String.IsNullOrEmpty(MyDatabaseName) Then
                    Dim DBServer As DBServers.DBServer = DBServers.DBServer.GetServer(MyDataSource.ConnectionString, DBServers.ServerEnum.SqlServer)
                    If Not DBServer Is Nothing AndAlso DBServer.DBDatabases.Count > 0 Then
                        For Each DBDatabase As DBServers.DBDatabase In DBServer.DBDatabases
                            If DBDatabase.Name.ToUpper.Equals(MyDatabaseName.ToUpper) Then
                                mvarDBDatabase = DBDatabase
                                Exit For
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Copies a live table: data source, SQL and resolved database name go through the public
        ''' constructor, then the colour schema and the style list are copied.
        ''' </summary>
        Public Shared Function CreateInstance(ByVal MySource As SQLTable) As SQLTable
            Dim MyNew As SQLTable = New SQLTable(MySource.QueryDataSource, MySource.mvarSQL, MySource.DatabaseName)

            MyNew.ColorSchema = MySource.ColorSchema

            ' The new table already holds default styles from its constructor; they are replaced
            ' only when the source has styles of its own. Each style is cloned, so later changes
            ' to one table's styles do not reach the other.
            If MySource.PivotStyles.Count > 0 Then
                MyNew.PivotStyles.Clear()

                'Clone Pivot Styles
                For Each PivotStyle As PivotStyle In MySource.PivotStyles
                    MyNew.PivotStyles.Add(CType(PivotStyle.Clone(), PivotStyle))
                Next
            End If

            Return MyNew
        End Function

        ''' <summary>
        ''' Wraps the SqlQuery constructor and also carries over the usage mode, which that
        ''' constructor fixes to OLAP.
        ''' </summary>
        Public Shared Function CreateInstance(ByVal MySource As SqlQuery) As SQLTable
            Dim MyNew As SQLTable = New SQLTable(MySource)
            MyNew.QueryUsageMode = MySource.QueryUsageMode
            Return MyNew
        End Function

#Region "Properties"

        ''' <summary>
        ''' Returns the text of the first header of a SmartPanel parent, or "PowerPanels" when there
        ''' is no such parent, no header, or empty header text. The type check is an exact match, so
        ''' a parent derived from SmartPanel also falls back.
        ''' </summary>
        Public ReadOnly Property PanelCaption() As String
            Get
                Dim HeaderControl As Cydalio.Win.Controls.SmartPanel
                Dim FormText As Boolean

                FormText = Not Parent Is Nothing AndAlso Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel)
                If FormText Then
                    HeaderControl = CType(Parent, Cydalio.Win.Controls.SmartPanel)
                    FormText = HeaderControl.CPHeaders.Count > 0
                    If FormText Then
                        FormText = Not String.IsNullOrEmpty(CStr(HeaderControl.CPHeaders(0).Text))
                        If FormText Then
                            Return CStr(HeaderControl.CPHeaders(0).Text)
                        End If
                    End If
                End If
                Return "PowerPanels"
            End Get
        End Property

        ''' <summary>
        ''' Wraps this grid in a one-sheet, one-group, one-panel report structure, with the panel
        ''' typed as a SQL query in OLAP mode.
        ''' </summary>
        Public Overridable Function GetReportSheetTypes( _
                                    ByVal MySolution As Cydalio.Solutions.Solution, _
                                    Optional ByVal myDirection As Cydalio.Solutions.PanelDirection = Cydalio.Solutions.PanelDirection.Vertical) As Cydalio.Solutions.ReportSheetTypes Implements INewWindow.GetReportSheetTypes
            Dim MyPanelType As Cydalio.Solutions.ReportPanelType
            Dim MyGroupType As Cydalio.Solutions.ReportGroupType
            Dim MySheetType As Cydalio.Solutions.ReportSheetType
            Dim MyReportSheetTypes As Cydalio.Solutions.ReportSheetTypes

            MyReportSheetTypes = New Cydalio.Solutions.ReportSheetTypes
            MySheetType = New Cydalio.Solutions.ReportSheetType("Sheet 1", MySolution)
            MyGroupType = New Cydalio.Solutions.ReportGroupType("Group 1")
            MyPanelType = New Cydalio.Solutions.ReportPanelType(QueryType, Me, "PowerPanel 1", Cydalio.Solutions.QueryUsageMode.OLAP)
            MyGroupType.ReportPanelTypes.Add(MyPanelType)
            MySheetType.ReportGroupTypes.Add(MyGroupType)
            MyReportSheetTypes.Add(MySheetType)

            Return MyReportSheetTypes
        End Function

        ''' <summary>
        ''' Takes the ID from a SmartPanel parent; otherwise a value is fetched from GuidHelper on
        ''' each call and nothing is stored, so repeated calls without such a parent need not return
        ''' the same value.
        ''' </summary>
        Public ReadOnly Property PanelID() As String
            Get
                Dim FormText As Boolean

                FormText = Not Parent Is Nothing AndAlso Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel)
                If FormText Then
                    Return CType(Parent, Cydalio.Win.Controls.SmartPanel).PanelID
                End If

                Return Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            End Get
        End Property

        Public ReadOnly Property PanelName() As String
            Get
                Dim FormText As Boolean

                FormText = Not Parent Is Nothing AndAlso Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel)

                If FormText Then
                    Return CType(Parent, Cydalio.Win.Controls.SmartPanel).Name
                Else
                    Return "PowerPanels"
                End If
            End Get
        End Property

        Public ReadOnly Property DBDatabase() As DBServers.DBDatabase
            Get
                Return mvarDBDatabase
            End Get
        End Property

        ''' <summary>
        ''' Empty when no database has been resolved; CreateInstance passes this on, so a copy of an
        ''' unresolved table also gets no database.
        ''' </summary>
        Public ReadOnly Property DatabaseName() As String
            Get
                If Not DBDatabase Is Nothing Then
                    Return DBDatabase.Name
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property PivotStyles() As PivotStyles Implements IPivotStyle.PivotStyles
            Get
                If mvarPivotStyles Is Nothing Then
                    mvarPivotStyles = New PivotStyles()
                End If
                Return mvarPivotStyles
            End Get
        End Property

        ''' <summary>
        ''' Public auto-property, despite the field-style name; QueryUsageMode reads and writes it,
        ''' and both constructors set it to OLAP.
        ''' </summary>
        Public Property mvarUsageMode As Cydalio.Solutions.QueryUsageMode

        Public Property CanFireEvents() As Boolean Implements IQuery.CanFireEvents
            Get
                Return mvarCanFireEvents
            End Get
            Set(ByVal MyValue As Boolean)
                mvarCanFireEvents = MyValue
            End Set
        End Property

        Public ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property QueryDataSource() As Cydalio.Solutions.DataSource Implements IQuery.QueryDataSource
            Get
                Return mvarDataSource
            End Get
        End Property

        Public ReadOnly Property QueryType() As QueryTypeEnum Implements IQuery.QueryType
            Get
                Return QueryTypeEnum.SQL
            End Get
        End Property

        Public Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode Implements IQuery.QueryUsageMode
            Get
                Return mvarUsageMode
            End Get
            Set(ByVal MyMode As Cydalio.Solutions.QueryUsageMode)
                If mvarUsageMode <> MyMode Then
                    mvarUsageMode = MyMode
                End If
            End Set
        End Property

        Public ReadOnly Property CommandText() As String Implements IQuery.CommandText
            Get
                Return mvarSQL
            End Get
        End Property

        Public ReadOnly Property PivotParameters() As PivotParameters Implements IQuery.PivotParameters
            Get
                If mvarPivotParameters Is Nothing Then
                    mvarPivotParameters = New PivotParameters
                End If
                Return mvarPivotParameters
            End Get
        End Property

        ''' <summary>
        ''' Forwards to the containing form when that form implements ISuperToolTip, looked up by
        ''' interface name; returns Nothing when there is no form or no such interface.
        ''' </summary>
        Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
            Get
                Dim MyForm As System.Windows.Forms.Form
                Dim ToolTipInterface As Type
                Dim bHasForm As Boolean

                MyForm = FindForm()
                bHasForm = Not MyForm Is Nothing
                If bHasForm Then
                    ToolTipInterface = MyForm.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).Name)
                    bHasForm = Not ToolTipInterface Is Nothing AndAlso ToolTipInterface.IsInterface
                    If bHasForm Then
                        Return CType(MyForm, Cydalio.Common.ISuperToolTip).C1SuperTooltip
                    End If
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Read from the containing form in the same way as C1SuperTooltip, defaulting to False;
        ''' the setter stores nothing.
        ''' </summary>
        Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
            Get
                Dim MyForm As System.Windows.Forms.Form
                Dim ToolTipInterface As Type
                Dim bHasForm As Boolean

                MyForm = FindForm()
                bHasForm = Not MyForm Is Nothing
                If bHasForm Then
                    ToolTipInterface = MyForm.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).Name)
                    bHasForm = Not ToolTipInterface Is Nothing AndAlso ToolTipInterface.IsInterface
                    If bHasForm Then
                        Return CType(MyForm, Cydalio.Common.ISuperToolTip).ShowToolTips
                    End If
                End If
                Return False
            End Get
            Set(ByVal MyValue As Boolean)
            End Set
        End Property

        ''' <summary>
        ''' Licence level of the containing form when it implements ILicense; a grid with no form,
        ''' or a form without the interface, reports Standard.
        ''' </summary>
        Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements ILicense.License
            Get
                Dim MyForm As System.Windows.Forms.Form
                Dim LicenseInterface As Type
                Dim bHasForm As Boolean

                MyForm = FindForm()
                bHasForm = Not MyForm Is Nothing
                If bHasForm Then
                    LicenseInterface = MyForm.GetType.GetInterface(GetType(Cydalio.Common.ILicense).Name)
                    bHasForm = Not LicenseInterface Is Nothing AndAlso LicenseInterface.IsInterface
                    If bHasForm Then
                        Return CType(MyForm, Cydalio.Common.ILicense).License
                    End If
                End If
                Return Cydalio.Common.Constants.LicenseEnum.Standard
            End Get
        End Property

        Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
                ' Only a real change reapplies the colours. Because the field starts at the enum's
                ' default value, assigning that same value to a fresh grid does not call the
                ' GridCommon helpers.
                If Not mvarColorSchema.Equals(MyValue) Then
                    mvarColorSchema = MyValue
                    GridCommon.SetColorSchema(Me, Me)
                    GridCommon.AdjustColorSchema(Me, Me)
                End If
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Loads style strings from the saved XML. Only child elements named after the PivotStyle
        ''' type that have non-empty Name and Value elements are used, and each Value must parse as
        ''' a FlexGrid style string. Parse errors end the loop silently and keep the styles read so
        ''' far.
        ''' </summary>
        Protected Overridable Sub ParsePivotStyles(ByVal MySqlQuery As SqlQuery)
            Dim StylesNode As XmlNode
            Try

                StylesNode = MySqlQuery.PivotStylesNode
                If StylesNode Is Nothing Then Exit Sub
                If StylesNode.ChildNodes Is Nothing Then Exit Sub
                If StylesNode.ChildNodes.Count = 0 Then Exit Sub

                ' Existing styles are dropped only once the node is known to have children, so a
                ' missing or empty node keeps the current styles.
                PivotStyles.Clear()

                For Each PivotStyle As XmlNode In StylesNode.ChildNodes
                    If Not PivotStyle.Name.Equals(GetType(Cydalio.Olap.Data.PivotStyle).Name) Then Continue For
                    If PivotStyle.ChildNodes Is Nothing Then Continue For
                    If PivotStyle.ChildNodes.Count = 0 Then Continue For
                    Dim ValueNode As XmlElement = PivotStyle("Name")
                    If Not ValueNode Is Nothing AndAlso Not String.IsNullOrEmpty(ValueNode.InnerText) Then
                        Dim ElementValue As XmlElement = PivotStyle("Value")
                        If Not ElementValue Is Nothing AndAlso Not String.IsNullOrEmpty(ElementValue.InnerText) Then
                            If ParsePivotStyleString(ElementValue.InnerText) Then
                                PivotStyles.SetProperty(ValueNode.InnerText, GetType(String), ElementValue.InnerText)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Passes a query event to the containing form through ISQLTableEvents; with no form, or a
        ''' form without that interface, the event is dropped. Me is always sent as the sender.
        ''' </summary>
        Protected Sub OnPropertyChanged(ByRef MySender As SQLTable, ByVal MyProperty As SQLTableEvents, ByRef MyData As Object)
            Dim MyForm As System.Windows.Forms.Form
            Dim EventsInterface As Type
            Dim bHasForm As Boolean

            MyForm = FindForm()
            bHasForm = Not MyForm Is Nothing
            If Not bHasForm Then Exit Sub
            EventsInterface = MyForm.GetType.GetInterface(GetType(ISQLTableEvents).Name)
            bHasForm = Not EventsInterface Is Nothing AndAlso EventsInterface.IsInterface
            If bHasForm Then
                Dim Caller As ISQLTableEvents = CType(MyForm, ISQLTableEvents)
                Caller.OnSQLTableEvents(Me, MyProperty, MyData)
            End If

        End Sub

        ''' <summary>
        ''' Same forwarding as the SQLTable overload, for callers that hold a DAXTable reference.
        ''' </summary>
        Protected Sub OnPropertyChanged(ByRef MySender As DAXTable, ByVal MyProperty As SQLTableEvents, ByRef MyData As Object)
            Dim MyForm As System.Windows.Forms.Form
            Dim EventsInterface As Type
            Dim bHasForm As Boolean

            MyForm = FindForm()
            bHasForm = Not MyForm Is Nothing
            If Not bHasForm Then Exit Sub
            EventsInterface = MyForm.GetType.GetInterface(GetType(ISQLTableEvents).Name)
            bHasForm = Not EventsInterface Is Nothing AndAlso EventsInterface.IsInterface
            If bHasForm Then
                Dim Caller As ISQLTableEvents = CType(MyForm, ISQLTableEvents)
                Caller.OnSQLTableEvents(Me, MyProperty, MyData)
            End If

        End Sub

        ''' <summary>
        ''' Rebuilds the five named grid styles. Each is first removed, then recreated from its
        ''' PivotStyles string when one exists, or from built-in defaults whose BuildString result
        ''' is stored back into PivotStyles. After this runs, both collections hold the five names,
        ''' which SetSelectedStyle and SaveQuery rely on.
        ''' </summary>
        Protected Sub PrepareTableStyles()
            Dim MyPivotStyle As PivotStyle
            Dim MyCellStyle As CellStyle

            If Not Styles("FixedRowHeaderStyle") Is Nothing Then
                Styles.Remove("FixedRowHeaderStyle")
            End If
            If Not Styles("FixedColumnHeaderStyle") Is Nothing Then
                Styles.Remove("FixedColumnHeaderStyle")
            End If
            If Not Styles("FixedRowHeaderStyleLine") Is Nothing Then
                Styles.Remove("FixedRowHeaderStyleLine")
            End If
            If Not Styles("FixedColumnHeaderStyleLine") Is Nothing Then
                Styles.Remove("FixedColumnHeaderStyleLine")
            End If
            If Not Styles("DataStyle") Is Nothing Then
                Styles.Remove("DataStyle")
            End If

            MyPivotStyle = Nothing
            MyCellStyle = Nothing

            MyPivotStyle = PivotStyles("FixedRowHeaderStyle")
            ' Nothing, a null value and an empty string all count as "no saved style" and fall
            ' through to the defaults.
            If MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value)) Then
                MyCellStyle = Styles.Add("FixedRowHeaderStyle")
                MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                MyCellStyle.BackColor = SystemColors.ControlLight
                MyCellStyle.ForeColor = SystemColors.ControlText
                MyCellStyle.TextAlign = TextAlignEnum.CenterCenter
                MyCellStyle.WordWrap = True
                MyCellStyle.Border.Color = Color.DarkGray
                MyCellStyle.Border.Direction = BorderDirEnum.Both
                MyCellStyle.Border.Style = BorderStyleEnum.Flat
                MyCellStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), MyCellStyle.BuildString())
            Else
                ' ParseString only sets the attributes that appear in the string, so anything the
                ' saved string leaves out keeps the newly added style's default.
                MyCellStyle = Styles.Add("FixedRowHeaderStyle")
                MyCellStyle.ParseString(CStr(MyPivotStyle.Value))
            End If

            MyPivotStyle = PivotStyles("FixedColumnHeaderStyle")
            If MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value)) Then
                MyCellStyle = Styles.Add("FixedColumnHeaderStyle")
                MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                MyCellStyle.BackColor = SystemColors.ControlLight
                MyCellStyle.ForeColor = SystemColors.ControlText
                MyCellStyle.TextAlign = TextAlignEnum.LeftCenter
                MyCellStyle.WordWrap = True
                MyCellStyle.Border.Color = Color.DarkGray
                MyCellStyle.Border.Direction = BorderDirEnum.Both
                MyCellStyle.Border.Style = BorderStyleEnum.Flat
                MyCellStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), MyCellStyle.BuildString())
            Else
                MyCellStyle = Styles.Add("FixedColumnHeaderStyle")
                MyCellStyle.ParseString(CStr(MyPivotStyle.Value))
            End If

            MyPivotStyle = PivotStyles("DataStyle")
            If MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value)) Then
                MyCellStyle = Styles.Add("DataStyle")
                MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                MyCellStyle.BackColor = Color.White
                MyCellStyle.ForeColor = SystemColors.ControlText
                MyCellStyle.TextAlign = TextAlignEnum.RightCenter
                MyCellStyle.Border.Color = Color.LightGray
                MyCellStyle.Border.Direction = BorderDirEnum.Both
                MyCellStyle.Border.Style = BorderStyleEnum.Flat
                MyCellStyle.Border.Width = 1
                PivotStyles.SetProperty("DataStyle", GetType(String), MyCellStyle.BuildString())
            Else
                MyCellStyle = Styles.Add("DataStyle")
                MyCellStyle.ParseString(CStr(MyPivotStyle.Value))
            End If

            ' The Line variants share a light blue-grey fill and a blue border and differ from the
            ' plain header styles only in colour.
            MyPivotStyle = PivotStyles("FixedRowHeaderStyleLine")
            If MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value)) Then
                MyCellStyle = Styles.Add("FixedRowHeaderStyleLine")
                MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                MyCellStyle.BackColor = Color.FromArgb(234, 239, 247)
                MyCellStyle.ForeColor = SystemColors.ControlText
                MyCellStyle.TextAlign = TextAlignEnum.CenterCenter
                MyCellStyle.WordWrap = True
                MyCellStyle.Border.Color = Color.FromArgb(152, 186, 230)
                MyCellStyle.Border.Direction = BorderDirEnum.Both
                MyCellStyle.Border.Style = BorderStyleEnum.Flat
                MyCellStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), MyCellStyle.BuildString())
            Else
                MyCellStyle = Styles.Add("FixedRowHeaderStyleLine")
                MyCellStyle.ParseString(CStr(MyPivotStyle.Value))
            End If

            MyPivotStyle = PivotStyles("FixedColumnHeaderStyleLine")
            If MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value)) Then
                MyCellStyle = Styles.Add("FixedColumnHeaderStyleLine")
                MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
                MyCellStyle.BackColor = Color.FromArgb(234, 239, 247)
                MyCellStyle.ForeColor = SystemColors.ControlText
                MyCellStyle.TextAlign = TextAlignEnum.CenterCenter
                MyCellStyle.WordWrap = True
                MyCellStyle.Border.Color = Color.FromArgb(152, 186, 230)
                MyCellStyle.Border.Direction = BorderDirEnum.Both
                MyCellStyle.Border.Style = BorderStyleEnum.Flat
                MyCellStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), MyCellStyle.BuildString())
            Else
                MyCellStyle = Styles.Add("FixedColumnHeaderStyleLine")
                MyCellStyle.ParseString(CStr(MyPivotStyle.Value))
            End If
        End Sub

        ''' <summary>
        ''' Applies a chosen set of styles. A name is applied only when it already exists both as a
        ''' grid style and in PivotStyles, and only when its value parses, so unknown names are
        ''' skipped. The stored string is rebuilt from the grid style, so it matches what the grid
        ''' actually holds.
        ''' </summary>
        Public Sub SetSelectedStyle(ByVal MyPivotTableStyles As SolutionPivotStyle)
            If MyPivotTableStyles Is Nothing Then Exit Sub

            BeginUpdate()
            Try
                ' Exit Try still reaches EndUpdate below, which keeps BeginUpdate and EndUpdate
                ' paired.
                If MyPivotTableStyles.PivotStyles Is Nothing Then Exit Try
                If MyPivotTableStyles.PivotStyles.Count <= 0 Then Exit Try

                For Each MyPivotStyle As PivotStyle In MyPivotTableStyles.PivotStyles
                    If Not MyPivotStyle.Value Is Nothing AndAlso ParsePivotStyleString(CStr(MyPivotStyle.Value)) Then
                        Dim ExistingStyle As PivotStyle = PivotStyles(MyPivotStyle.Name)
                        Dim GridStyle As CellStyle = Styles(MyPivotStyle.Name)
                        If Not GridStyle Is Nothing AndAlso Not ExistingStyle Is Nothing Then
                            GridStyle.ParseString(CStr(MyPivotStyle.Value))
                            PivotStyles.SetProperty(MyPivotStyle.Name, GetType(String), GridStyle.BuildString())
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
            EndUpdate()
        End Sub

        Protected Function ParsePivotStyleString(ByVal MyParseString As String) As Boolean
            Dim CheckStyle As CellStyle
            Dim bResult As Boolean

            CheckStyle = Nothing
            bResult = False
            Try
                CheckStyle = Styles.Add("CheckStyle")
                If CheckStyle.ParseString(MyParseString) Then
                    bResult = True
                End If
            Catch ex As Exception

            End Try

            If Not CheckStyle Is Nothing Then
                Styles.Remove(CheckStyle)
            End If

            Return bResult
        End Function

        Public Sub CancelQuery() Implements IQuery.CancelQuery
        End Sub

        Public Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource) Implements IQuery.ChangeDataSource
        End Sub

        Public Sub RefreshQuery() Implements IQuery.RefreshQuery
        End Sub

        ''' <summary>
        ''' Runs the given SQL on the given database and makes both current. It raises no started or
        ''' executing notice before the run, unlike the parameterless ExecuteQuery. A missing
        ''' database or empty SQL leaves the fields unchanged.
        ''' </summary>
        Public Sub ExecuteQuery(ByVal MyDBDatabase As DBServers.DBDatabase, ByVal MySql As String)
            Try
                If MyDBDatabase Is Nothing Then Exit Sub
                If String.IsNullOrEmpty(MySql) Then Exit Sub

                mvarSQL = MySql
                mvarDBDatabase = MyDBDatabase
                mvarDBDatabase.ExecuteAsReader(mvarSQL)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Runs the stored SQL. When no database was resolved at construction, it looks one up by
        ''' the data source's own DatabaseName, ignoring case. Without a data source, SQL or
        ''' matching database nothing runs and no event is raised.
        ''' </summary>
        Public Sub ExecuteQuery() Implements IQuery.ExecuteQuery
            If mvarDataSource Is Nothing Then Exit Sub
            If String.IsNullOrEmpty(mvarSQL) Then Exit Sub

            Try
                If mvarDBDatabase Is Nothing Then
                    Dim DBServer As DBServers.DBServer = DBServers.DBServer.GetServer(mvarDataSource.ConnectionString, DBServers.ServerEnum.SqlServer)
                    If Not DBServer Is Nothing AndAlso DBServer.DBDatabases.Count > 0 Then
                        For Each DBDatabase As DBServers.DBDatabase In DBServer.DBDatabases
                            If DBDatabase.Name.ToUpper.Equals(mvarDataSource.DatabaseName.ToUpper) Then
                                mvarDBDatabase = DBDatabase
                                Exit For
                            End If
                        Next
                    End If
                End If

                If Not mvarDBDatabase Is Nothing Then
                    ' OnQueryStarted and OnQueryExecuting are raised before ExecuteAsReader (raised
                    ' after it, the start left the window's status on "Analyzing query..." once the
                    ' run had ended). The loading and completion events come from the OnShowResults
                    ' handler.
                    OnPropertyChanged(Me, SQLTableEvents.OnQueryStarted, Nothing)
                    OnPropertyChanged(Me, SQLTableEvents.OnQueryExecuting, Nothing)
                    mvarDBDatabase.ExecuteAsReader(mvarSQL)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Only an object whose exact type is SqlQuery is updated. The SQL is always written, the
        ''' database name only when one was resolved, and the document is saved even when there are
        ''' no styles to write.
        ''' </summary>
        Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery
            Dim MySqlQuery As SqlQuery
            Dim StylesNode As XmlNode

            If MySource Is Nothing Then Exit Sub

            Try
                If MySource.GetType Is GetType(SqlQuery) Then
                    MySqlQuery = CType(MySource, SqlQuery)
                    MySqlQuery.OrginalSql = mvarSQL
                    If Not mvarDBDatabase Is Nothing Then MySqlQuery.DatabaseName = mvarDBDatabase.Name

                    If PivotStyles.Count > 0 Then
                        StylesNode = MySqlQuery.PivotStylesNode
                        If Not StylesNode Is Nothing Then
                            ' RemoveAll clears the old child elements and also any attributes on
                            ' the styles node, so only the current PivotStyles remain.
                            ' ParsePivotStyles later reads these children back by the same element
                            ' name.
                            StylesNode.RemoveAll()
                            For Each MyPivotStyle As PivotStyle In PivotStyles
                                Dim StyleElement As XmlElement = MySqlQuery.SolutionFile.GetDocElement(CType(StylesNode, XmlElement), GetType(PivotStyle).Name)
                                If Not StyleElement Is Nothing Then
                                    Dim StyleXml As String = MyPivotStyle.GetXMLString()
                                    If Not String.IsNullOrEmpty(StyleXml) Then
                                        StyleElement.InnerXml = StyleXml
                                    End If
                                End If
                            Next
                        End If
                    End If

                    MySqlQuery.SolutionFile.SaveDocument()
                End If
            Catch ex As Exception

            End Try
        End Sub

#Region "Events"

        ''' <summary>
        ''' Receives the outcome of ExecuteAsReader. The loading notice is raised and the grid is
        ''' cleared and restyled before MyData is checked, so a null result leaves an empty grid and
        ''' raises no executed notice.
        ''' </summary>
        Private Sub mvarDBDatabase_OnShowResults(ByRef MyData As Object) Handles mvarDBDatabase.OnShowResults
            OnPropertyChanged(Me, SQLTableEvents.OnQueryLoading, Nothing)
            GridCommon.ClearGrid(Me)
            PrepareTableStyles()

            If MyData Is Nothing Then Exit Sub

            BeginUpdate()
            Try
                ' An ApplicationError result is passed to the form unchanged, and the grid stays
                ' empty.
                If MyData.GetType Is GetType(Cydalio.Common.ErrorInfo.ApplicationError) Then
                    OnPropertyChanged(Me, SQLTableEvents.OnQueryError, MyData)
                ElseIf MyData.GetType Is GetType(System.Data.SqlClient.SqlDataReader) Then
                    Dim DataReader As System.Data.SqlClient.SqlDataReader
                    Dim MyDataTable As DataTable


                    DataReader = CType(MyData, System.Data.SqlClient.SqlDataReader)
                    ' A reader with no rows leaves the cleared grid in place, but the executed
                    ' notice is still raised after EndUpdate.
                    If DataReader.HasRows = False Then Exit Try

                    ' The schema table holds one row per result column, and its first field is the
                    ' column name.
                    MyDataTable = DataReader.GetSchemaTable
                    ' One grid column per result column plus fixed column 0. For example, 3 result
                    ' columns give Cols.Count = 4 and columns 1 to 3 take DataStyle.
                    Cols.Count = MyDataTable.Rows.Count + 1
                    Rows.Count = 1

                    'Add Column Headers
                    Rows.Fixed = 1
                    Cols.Fixed = 1
                    Styles.Fixed.MergeWith(Styles("FixedRowHeaderStyle"))
                    For j As Integer = 1 To Cols.Count - 1
                        Cols(j).Style = Styles("DataStyle")
                    Next

                    Dim ColumnIndex As Integer = 0
                    Dim RowIndex As Integer = 1

                    For Each DataTableRow As System.Data.DataRow In MyDataTable.Rows
                        ' The FlexGrid indexer takes the row first, so ColumnIndex counts grid
                        ' rows and RowIndex counts grid columns. Column names therefore go across
                        ' fixed row 0, in columns 1 to N.
                        Me(ColumnIndex, RowIndex) = DataTableRow(0).ToString
                        RowIndex = RowIndex + 1
                    Next

                    Dim dataTable1 As New DataTable
                    ' Load reads every remaining record from the reader, so the reader cannot be
                    ' used again after this line.
                    dataTable1.Load(DataReader)

                    RowIndex = 1
                    ColumnIndex = 1
                    With Rows
                        ' Rows are added once for all records. For example, 2 records give 1 + 2 =
                        ' 3 rows: fixed row 0 for the names and rows 1 and 2 for the data.
                        .Count = .Count + dataTable1.Rows.Count
                    End With


                    For Each DataRow As DataRow In dataTable1.Rows
                        ' Fixed column 0 shows a 1-based record number equal to the grid row.
                        Me(ColumnIndex, 0) = ColumnIndex
                        RowIndex = 1
                        For Each DataColumn As DataColumn In dataTable1.Columns
                            ' Record field RowIndex - 1 goes to grid column RowIndex, shifted by
                            ' one to leave room for the fixed number column.
                            Me(ColumnIndex, RowIndex) = DataRow(RowIndex - 1)
                            RowIndex = RowIndex + 1
                        Next
                        ColumnIndex = ColumnIndex + 1
                    Next
                End If
            Catch ex As Exception

            End Try
            EndUpdate()
            OnPropertyChanged(Me, SQLTableEvents.OnQueryExecuted, Nothing)
        End Sub
#End Region

        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements IQuery.ChangeValue
            Return False
        End Function

        Public Sub ExecuteParameters() Implements IQuery.ExecuteParameters
        End Sub

        ''' <summary>
        ''' Draws every part of each cell directly and marks the event handled, so the grid does not
        ''' paint the cell a second time.
        ''' </summary>
        Protected Overrides Sub OnOwnerDrawCell(ByVal e As OwnerDrawCellEventArgs)
            MyBase.OnOwnerDrawCell(e)
            e.DrawCell(DrawCellFlags.All)
            e.Handled = True
        End Sub

    End Class
End Namespace
