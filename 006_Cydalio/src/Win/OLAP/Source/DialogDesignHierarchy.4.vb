' Builds the right-click menu for the hierarchy grid and keeps the dialog's colours in line with a
' chosen colour schema. InitialisePopupMenus creates each menu item only if it is still Nothing,
' so it can be called again without duplicating items. The ColorSchema property converts between
' the schema enum and the ribbon form's VisualStyle, and AdjustColorSchema reads that property
' back to colour the labels, the levels grid and HierarchyHolder. Set ColorSchema first and then
' call AdjustColorSchema, because the second step takes its schema from the current VisualStyle.
Option Strict Off
Option Explicit On
Imports Cydalio.Common
Namespace Win.OLAP.Source
Partial Class DialogDesignHierarchy
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip
	
	''' <summary>
	''' Every item is guarded by a Nothing check, so repeated calls reuse the existing items and
	''' their DropDownItems rather than creating new ones.
	''' </summary>
	Private Sub InitialisePopupMenus()
		
		If MenuAdd Is Nothing Then
			MenuAdd = New System.Windows.Forms.ToolStripMenuItem
			MenuAdd.Text = "Add to selection Area"
		End If
		If MenuAddSelectedItem Is Nothing Then
			MenuAddSelectedItem = New System.Windows.Forms.ToolStripMenuItem("Selected item")
		End If
		If MenuAddMore Is Nothing Then
			MenuAddMore = New System.Windows.Forms.ToolStripMenuItem("" & "...")
		End If
		If MenuDelete Is Nothing Then
			MenuDelete = New System.Windows.Forms.ToolStripMenuItem
			MenuDelete.Text = "Remove"
		End If
		If MenuRemoveSelected Is Nothing Then
			MenuRemoveSelected = New System.Windows.Forms.ToolStripMenuItem("Selected Item(s)")
		End If
		If MenuRemoveChecked Is Nothing Then
			MenuRemoveChecked = New System.Windows.Forms.ToolStripMenuItem("Checked Item(s)")
		End If
		If MenuRemoveUnchecked Is Nothing Then
			MenuRemoveUnchecked = New System.Windows.Forms.ToolStripMenuItem("Unchecked Item(s)")
		End If
		If MenuSelectAll Is Nothing Then
			MenuSelectAll = New System.Windows.Forms.ToolStripMenuItem("Select All")
		End If
		If MenuCommand1 Is Nothing Then
			MenuCommand1 = New System.Windows.Forms.ToolStripMenuItem("")
		End If
		If MenuCommand2 Is Nothing Then
			MenuCommand2 = New System.Windows.Forms.ToolStripMenuItem("")
		End If
		If MenuCommand3 Is Nothing Then
			MenuCommand3 = New System.Windows.Forms.ToolStripMenuItem("")
		End If
		If MenuCommand4 Is Nothing Then
			MenuCommand4 = New System.Windows.Forms.ToolStripMenuItem("")
		End If
		' These adds run only while the Remove submenu is still empty.
		If MenuDelete.DropDownItems.Count = 0 Then
			MenuDelete.DropDownItems.Add(MenuRemoveSelected)
			MenuDelete.DropDownItems.Add(New ToolStripSeparator)
			MenuDelete.DropDownItems.Add(MenuRemoveChecked)
			MenuDelete.DropDownItems.Add(MenuRemoveUnchecked)
		End If
		
		' The Add and Remove entries are placed in the strip only when PopupMenu is first created;
		' later calls leave its item list as it is.
		If PopupMenu Is Nothing Then
			PopupMenu = New System.Windows.Forms.ContextMenuStrip
			PopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
			PopupMenu.Items.AddRange(New ToolStripItem() {MenuAdd})
			PopupMenu.Items.Add(New ToolStripSeparator)
			PopupMenu.Items.AddRange(New ToolStripItem() {MenuDelete})
		End If
		' This runs on every call, so the grid is bound to the popup even when PopupMenu already
		' existed. The CType throws at run time if HierarchyHolder is not a C1FlexGrid.
		CType(HierarchyHolder, C1.Win.C1FlexGrid.C1FlexGrid).ContextMenuStrip = PopupMenu
		LevelsGrid.Visible = True
		
	End Sub
	
	''' <summary>
	''' The two directions pair NotSet with Office2007Black and Olive with Custom. Reading the
	''' property turns any VisualStyle not listed here into Blue, so a style set elsewhere does not
	''' survive a round trip.
	''' </summary>
	Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
		Get
			Select Case Me.VisualStyle
				Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
					Return Constants.ColorSchemaEnum.Blue
				Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
					Return Constants.ColorSchemaEnum.NotSet
				Case C1.Win.C1Ribbon.VisualStyle.Custom
					Return Constants.ColorSchemaEnum.Olive
				Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
					Return Constants.ColorSchemaEnum.Silver
				Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
					Return Constants.ColorSchemaEnum.Black
				Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
					Return Constants.ColorSchemaEnum.ModernBlue
				Case Else
					Return Constants.ColorSchemaEnum.Blue
			End Select
		End Get
		Set(ByVal Value As Constants.ColorSchemaEnum)
			' A value that matches no case leaves VisualStyle and the header text colour
			' unchanged.
			Select Case Value
				Case Constants.ColorSchemaEnum.NotSet
					Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
					PanelHeader.ForeColor = Office2007BlackTextColor
				Case Constants.ColorSchemaEnum.Blue
					Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
					PanelHeader.ForeColor = Office2007BlueTextColor
				Case Constants.ColorSchemaEnum.Silver
					Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
					PanelHeader.ForeColor = Office2007SilverTextColor
				Case Constants.ColorSchemaEnum.Olive
					Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
					PanelHeader.ForeColor = CustomTextColor
				Case Constants.ColorSchemaEnum.Black
					Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
					PanelHeader.ForeColor = Office2010BlackTextColor
				Case Constants.ColorSchemaEnum.ModernBlue
					Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
					PanelHeader.ForeColor = Office2010BlueTextColor
			End Select
			' The tooltip manager receives the raw value even when no case above matched, so it
			' can end up on a different schema from the form.
			ToolTipManager.ColorSchema = Value
		End Set
	End Property
	
	''' <summary>
	''' The schema comes from the getter, so it reflects the live VisualStyle. For example, setting
	''' ColorSchema to Olive sets VisualStyle to Custom, the getter then returns Olive, and the
	''' labels and grid get gray text (128,128,128) on SilverBackColor, the same as Silver. A schema
	''' that matches no case leaves these colours as they were.
	''' </summary>
	Public Sub AdjustColorSchema()
		Select Case Me.ColorSchema
			Case Constants.ColorSchemaEnum.Blue
				LabelTitle.ForeColor = Office2007BlueTextColor
				LabelTitle.BackColor = BlueBackColor
			Case Constants.ColorSchemaEnum.NotSet
				LabelTitle.BackColor = BlackBackColor
				LabelTitle.ForeColor = Office2007BlackTextColor
			Case Constants.ColorSchemaEnum.Olive
				LabelTitle.ForeColor = Color.FromArgb(128, 128, 128)
				LabelTitle.BackColor = SilverBackColor
			Case Constants.ColorSchemaEnum.ModernBlue
				LabelTitle.BackColor = BlueBackColor
				LabelTitle.ForeColor = Office2010BlueTextColor
			Case Constants.ColorSchemaEnum.Black
				LabelTitle.BackColor = BlackBackColor
				LabelTitle.ForeColor = Office2010BlackTextColor
			Case Constants.ColorSchemaEnum.Silver
				LabelTitle.ForeColor = Color.FromArgb(128, 128, 128)
				LabelTitle.BackColor = SilverBackColor
		End Select
		
		' The description label gets the same colour pair as the title for each schema, so a
		' change to one block usually belongs in all three.
		Select Case Me.ColorSchema
			Case Constants.ColorSchemaEnum.Blue
				LabelDescription.ForeColor = Office2007BlueTextColor
				LabelDescription.BackColor = BlueBackColor
			Case Constants.ColorSchemaEnum.NotSet
				LabelDescription.BackColor = BlackBackColor
				LabelDescription.ForeColor = Office2007BlackTextColor
			Case Constants.ColorSchemaEnum.Olive
				LabelDescription.ForeColor = Color.FromArgb(128, 128, 128)
				LabelDescription.BackColor = SilverBackColor
			Case Constants.ColorSchemaEnum.ModernBlue
				LabelDescription.BackColor = BlueBackColor
				LabelDescription.ForeColor = Office2010BlueTextColor
			Case Constants.ColorSchemaEnum.Black
				LabelDescription.BackColor = BlackBackColor
				LabelDescription.ForeColor = Office2010BlackTextColor
			Case Constants.ColorSchemaEnum.Silver
				LabelDescription.ForeColor = Color.FromArgb(128, 128, 128)
				LabelDescription.BackColor = SilverBackColor
		End Select
		
		' The levels grid follows the same mapping. This sets only its ForeColor and BackColor and
		' does not restyle its cells individually.
		Select Case Me.ColorSchema
			Case Constants.ColorSchemaEnum.Blue
				LevelsGrid.ForeColor = Office2007BlueTextColor
				LevelsGrid.BackColor = BlueBackColor
			Case Constants.ColorSchemaEnum.NotSet
				LevelsGrid.BackColor = BlackBackColor
				LevelsGrid.ForeColor = Office2007BlackTextColor
			Case Constants.ColorSchemaEnum.Olive
				LevelsGrid.ForeColor = Color.FromArgb(128, 128, 128)
				LevelsGrid.BackColor = SilverBackColor
			Case Constants.ColorSchemaEnum.ModernBlue
				LevelsGrid.BackColor = BlueBackColor
				LevelsGrid.ForeColor = Office2010BlueTextColor
			Case Constants.ColorSchemaEnum.Black
				LevelsGrid.BackColor = BlackBackColor
				LevelsGrid.ForeColor = Office2010BlackTextColor
			Case Constants.ColorSchemaEnum.Silver
				LevelsGrid.ForeColor = Color.FromArgb(128, 128, 128)
				LevelsGrid.BackColor = SilverBackColor
		End Select
		
		' HierarchyHolder receives the schema as read back from VisualStyle, not the value last
		' assigned to the property, so both paths agree only for the listed styles.
		HierarchyHolder.ColorSchema = Me.ColorSchema
		HierarchyHolder.ImageList = ImageList16
		
	End Sub
End Class
End Namespace
