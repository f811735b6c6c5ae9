' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerDAXEditor.2.vb.


Partial Public Class PowerDAXEditor

    ''' <summary>
    ''' Builds the dimensions grid lazily and returns the same grid on later reads. When no grid
    ''' exists yet and MultiSet is Nothing, nothing is built, so the field is returned as it stands,
    ''' which is then Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property DimensionsSource() As DimOlapReport
        Get

			Dim xMultiSet As Boolean
            If Me.WOLAPDimGrid Is Nothing AndAlso Not Me.MultiSet Is Nothing Then xMultiSet = True Else xMultiSet = False

			If xMultiSet = True Then

				Me.WOLAPDimGrid = New DimOlapReport(Win.OLAP.DimensionAreaEnum.cBody)
                Me.WOLAPDimGrid.DisplayMode = Win.OLAP.DimensionDisplayMode.Dimensions
                Me.WOLAPDimGrid.Dock = System.Windows.Forms.DockStyle.Fill
                Me.WOLAPDimGrid.DataSource = Me.DataSource
                Me.WOLAPDimGrid.Source = Me.MultiSet
                Me.WOLAPDimGrid.Refresh()

            End If

            Return DirectCast(Me.WOLAPDimGrid, DimOlapReport)

        End Get
    End Property

    ''' <summary>
    ''' Unlike DimensionsSource, the measure grid is built whenever the field is empty, even if
    ''' MultiSet is Nothing, and is reused on every later read.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get

			' True only while no measure grid exists yet.
			Dim xMultiSet As Boolean = If(Me.WOLAPMeaGrid Is Nothing, 1 = 1, 1 = 2)

			If xMultiSet = True Then
				Me.WOLAPMeaGrid = New DimOlapReport(Win.OLAP.DimensionAreaEnum.cBody)
                Me.WOLAPMeaGrid.DisplayMode = Win.OLAP.DimensionDisplayMode.MeasureGroups
                Me.WOLAPMeaGrid.Dock = System.Windows.Forms.DockStyle.Fill
                Me.WOLAPMeaGrid.DataSource = Me.DataSource
                Me.WOLAPMeaGrid.Source = Me.MultiSet
                Me.WOLAPMeaGrid.Refresh()
            End If

            Return DirectCast(Me.WOLAPMeaGrid, DimOlapReport)

        End Get
    End Property

    ''' <summary>
    ''' Follows the same lazy pattern for named sets. The grid is built once, on the first read,
    ''' with DataSource and MultiSet as they are at that moment, and later changes to either do not
    ''' reach an existing grid.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get

            If Me.WOLAPSetGrid Is Nothing Then
                Me.WOLAPSetGrid = New DimOlapReport(Win.OLAP.DimensionAreaEnum.cBody)
                Me.WOLAPSetGrid.DisplayMode = Win.OLAP.DimensionDisplayMode.NamedSets
                Me.WOLAPSetGrid.Dock = System.Windows.Forms.DockStyle.Fill
                Me.WOLAPSetGrid.DataSource = Me.DataSource
                Me.WOLAPSetGrid.Source = Me.MultiSet
                Me.WOLAPSetGrid.Refresh()
            End If

			Return DirectCast(Me.WOLAPSetGrid, DimOlapReport)

		End Get
	End Property

End Class
