' Abstract base for the OLAP power-panel grids, built on C1FlexGrid: the constructor fixes the
' font, border, behaviour flags and styles, then leaves an empty grid with no rows, columns or
' fixed headers, while derived classes supply query execution and refresh. The colour schema is
' the only state held in this file, and changing it reapplies styling through GridCommon. The
' tool-tip, license and image-list members store nothing; each asks the form hosting the grid
' whether it implements the matching interface and forwards to it, or else returns a default, and
' the image lists also search the other open forms.
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP

   Partial Public MustInherit Class PowerPanelsGrid
      Inherits C1.Win.C1FlexGrid.C1FlexGrid
      Implements IImageList
      Implements ISuperToolTip
      Implements ILicense
      Implements IColorSchema
      Implements IQuery
      Implements IRemoveFromOwner
      Implements IPivotStyle

#Region " Variables & Declarations"
      ''' <summary>
      ''' Starts as Standard in the constructor; the ColorSchema setter changes it and reapplies the
      ''' grid styling only when the new value differs.
      ''' </summary>
      Private mvarColorSchema As ColorSchemaEnum
#End Region

#Region " Constructors & Destructors"
      Protected Sub New(ByVal MyType As PowerPanelsGridType)
         MyBase.New()
         ' Paired with ResumeLayout at the end, so the many property changes below do not each
         ' trigger a layout pass.
         Me.SuspendLayout()
         Me.Font = New System.Drawing.Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
         Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
         mvarType = MyType
         Me.Clear()
         Me.AllowEditing = False
         Me.AutoResize = False
         Me.ExtendLastCol = True
         Me.AllowResizing = AllowResizingEnum.Both
         Me.AllowSorting = AllowSortingEnum.None
         Me.AllowMerging = AllowMergingEnum.Free
         Me.ShowCursor = False
         Me.HighLight = HighLightEnum.WithFocus
         Me.Styles.Normal.BackColor = Color.FromArgb(234, 241, 250)
         Me.Styles.Highlight.Clear()
         ' An alpha of 180 makes the highlight partly transparent, so the pale blue normal
         ' background shows through selected cells.
         Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.Highlight)
         Me.Styles.Highlight.ForeColor = SystemColors.HighlightText
         Me.SelectionMode = SelectionModeEnum.Default
         ' Set before SetColorSchema runs, because the styling is applied from the grid's own
         ' IColorSchema value, which is Standard at this point.
         mvarColorSchema = ColorSchemaEnum.Standard
         Me.BeginInit()
         GridCommon.SetColorSchema(Me, Me)
         Me.EndInit()
         ' The counts are zeroed after styling so the grid starts completely empty; with no fixed
         ' rows or columns, derived classes must build any headers themselves.
         Me.Rows.Count = 0
         Me.Cols.Count = 0
         Me.Cols.Fixed = 0
         Me.Rows.Fixed = 0
         Me.ResumeLayout()
      End Sub
#End Region

#Region " Events & Procedures"

#Region " Procedures"
      Public MustOverride Sub ExecuteQuery() Implements IQuery.ExecuteQuery

      Public MustOverride Sub RefreshQuery() Implements IQuery.RefreshQuery

#End Region

#Region " Functions"

#End Region

#Region " Accessor Procedures"

#End Region
#End Region

#Region " Accessor Functions"
#End Region

#Region " Accessor Properties"

      Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
         Get
            Return mvarColorSchema
         End Get
         Set(ByVal MyValue As ColorSchemaEnum)
            ' Assigning the current value is a no-op, so repeated assignments do not restyle the
            ' grid.
            Dim changed As Boolean = Not mvarColorSchema.Equals(MyValue)
            If changed Then
               mvarColorSchema = MyValue
               ' The grid's header and highlight styles are adjusted, then its empty area coloured.
               GridCommon.AdjustColorSchema(Me, Me)
               GridCommon.SetColorSchema(Me, Me)
            End If
         End Set
      End Property

      Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
         Get
            ' FindForm returns Nothing while the grid is not yet placed on a form, in which case
            ' tool tips are reported as off.
            Dim frm As Form = CType(Me.FindForm(), Form)
            Dim result As Boolean
            If Not frm Is Nothing Then
               ' The interface is looked up by its simple name on the form's runtime type; only if
               ' it is found is the form cast and asked for its setting.
               Dim intf As System.Type = frm.GetType().GetInterface(GetType(ISuperToolTip).Name)
               If (Not intf Is Nothing) AndAlso intf.IsInterface Then
                  result = CType(frm, ISuperToolTip).ShowToolTips
               Else
                  result = False
               End If
            Else
               result = False
            End If
            Return result
         End Get
         Set(ByVal value As Boolean)

         End Set
      End Property

      Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
         Get
            Dim result As C1.Win.C1SuperTooltip.C1SuperTooltip
            ' Same form lookup as ShowToolTips; Nothing is returned when there is no host form or
            ' the form does not provide a tool-tip component.
            Dim frm As Form = CType(Me.FindForm(), Form)
            If Not frm Is Nothing Then
               Dim intf As System.Type = frm.GetType().GetInterface(GetType(ISuperToolTip).Name)
               If (Not intf Is Nothing) AndAlso intf.IsInterface Then
                  result = CType(frm, ISuperToolTip).C1SuperTooltip
               Else
                  result = Nothing
               End If
            Else
               result = Nothing
            End If
            Return result
         End Get
      End Property

      Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
         Get
            Dim result As LicenseEnum
            Dim frm As Form = CType(Me.FindForm(), Form)
            If Not frm Is Nothing Then
               Dim intf As System.Type = frm.GetType().GetInterface(GetType(ILicense).Name)
               If (Not intf Is Nothing) AndAlso intf.IsInterface Then
                  result = CType(frm, ILicense).License
               Else
                  ' Standard is the fallback license both when the host form lacks ILicense and
                  ' when the grid has no form at all.
                  result = LicenseEnum.Standard
               End If
            Else
               result = LicenseEnum.Standard
            End If
            Return result
         End Get
      End Property

      Public ReadOnly Property ImageList32() As ImageList Implements Cydalio.Common.IImageList.ImageList32
         Get
            Dim frm As Form = CType(Me.FindForm(), Form)
            If Not frm Is Nothing Then
               Dim intf As System.Type = frm.GetType().GetInterface(GetType(IImageList).Name)
               If (Not intf Is Nothing) AndAlso intf.IsInterface Then
                  Return CType(frm, IImageList).ImageList32
               End If
            End If

            ' Fallback when the host form does not supply images: Application.OpenForms is walked
            ' in order and the first form implementing IImageList wins. For example, a grid not
            ' yet parented gets the 32-pixel list of the first open form that offers one.
            Dim forms As FormCollection = Application.OpenForms
            If (Not forms Is Nothing) AndAlso forms.Count > 0 Then
               For Each frm In forms
                  Dim formIntf As System.Type = frm.GetType().GetInterface(GetType(IImageList).Name)
                  If (Not formIntf Is Nothing) AndAlso formIntf.IsInterface Then
                     Return CType(frm, IImageList).ImageList32
                  End If
               Next
            End If
            ' Reached only when no open form implements IImageList.
            Return Nothing
         End Get
      End Property

      Public ReadOnly Property ImageList16() As ImageList Implements Cydalio.Common.IImageList.ImageList16
         Get
            Dim frm As Form = CType(Me.FindForm(), Form)
            If Not frm Is Nothing Then
               Dim intf As System.Type = frm.GetType().GetInterface(GetType(IImageList).Name)
               If (Not intf Is Nothing) AndAlso intf.IsInterface Then
                  Return CType(frm, IImageList).ImageList16
               End If
            End If

            ' Same search as ImageList32 (host form first, then the first open form implementing
            ' IImageList), but returning the 16-pixel list.
            Dim forms As FormCollection = Application.OpenForms
            If (Not forms Is Nothing) AndAlso forms.Count > 0 Then
               For Each frm In forms
                  Dim formIntf As System.Type = frm.GetType().GetInterface(GetType(IImageList).Name)
                  If (Not formIntf Is Nothing) AndAlso formIntf.IsInterface Then
                     Return CType(frm, IImageList).ImageList16
                  End If
               Next
            End If
            Return Nothing
         End Get
      End Property

#End Region

   End Class

End Namespace
