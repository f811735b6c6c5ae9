' Gives an abstract grid control its report-level properties: pivot styles, tooltip settings,
' license, colour schema and pivot properties. Pivot styles and pivot properties are created on
' first read and kept in fields. Tooltip and license values are not stored on the grid; each read
' looks for the containing form and asks it through ISuperToolTip or ILicense. Changing the colour
' schema stores the new value and then passes the grid to GridCommon to apply it.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Transformations.Actions
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.DB


Namespace Win.OLAP

    Partial Public MustInherit Class RankTrendTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region " Report Properties "
#Region "Pivot Styles Definition"
        ''' <summary>
        ''' Gets the pivot styles of the grid.
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property PivotStyles() As Cydalio.Olap.Data.PivotStyles Implements Cydalio.Olap.Data.IPivotStyle.PivotStyles
            Get
                ' Created on first read, so every caller gets the same instance and changes made
                ' to it stay with this grid.
                If mvarPivotStyles Is Nothing Then
                    mvarPivotStyles = New Cydalio.Olap.Data.PivotStyles
                End If
                Return mvarPivotStyles
            End Get

        End Property
#End Region
#Region "Tooltip Definition"
        Public Property ShowToolTips As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
            Get
                Dim vCurrentParent As System.Windows.Forms.Form
                Dim cCurrentInterface As Type

                ' FindForm returns Nothing while the grid is not yet placed on a form, so the
                ' value can differ between design time, construction and runtime.
                vCurrentParent = Me.FindForm()
                If vCurrentParent Is Nothing = False Then

                    ' The interface is looked up by its full type name on the form's runtime type,
                    ' so a form counts only if that type implements ISuperToolTip.
                    cCurrentInterface = vCurrentParent.GetType.GetInterface(GetType(ISuperToolTip).ToString)
                    If cCurrentInterface Is Nothing = False AndAlso cCurrentInterface.IsInterface Then
                        Return CType(vCurrentParent, ISuperToolTip).ShowToolTips
                    End If
                End If
                ' Without a form, or with a form lacking ISuperToolTip, tooltips read as off.
                Return False
            End Get
            Set(ByVal MyValue As Boolean)

            End Set
        End Property

        Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
            Get
                Dim myform As System.Windows.Forms.Form
                Dim cCurrentInterface As Type

                ' Uses the same form lookup as ShowToolTips, so both values come from the same
                ' containing form.
                myform = Me.FindForm()
                If myform Is Nothing = False Then
                    cCurrentInterface = myform.GetType.GetInterface(GetType(ISuperToolTip).ToString)
                    If cCurrentInterface Is Nothing = False AndAlso cCurrentInterface.IsInterface Then
                        Return CType(myform, ISuperToolTip).C1SuperTooltip
                    End If
                End If
                ' Callers get Nothing whenever no form supplies a tooltip component and must check
                ' for it before use.
                Return Nothing
            End Get
        End Property


#End Region
#Region "License Definition"
        ''' <summary>
        ''' Gets the license of the parent form.
        ''' </summary>
        Public ReadOnly Property License() As LicenseEnum Implements Cydalio.Common.ILicense.License
            Get
                Dim myform As System.Windows.Forms.Form
                Dim cCurrentInterface As Type

                myform = Me.FindForm()
                If myform Is Nothing = False Then


                    ' The license is never stored on the grid; it is asked of the containing form
                    ' on every read.
                    cCurrentInterface = myform.GetType.GetInterface(GetType(ILicense).ToString)
                    If cCurrentInterface Is Nothing = False AndAlso cCurrentInterface.IsInterface Then
                        Return CType(myform, ILicense).License
                    End If
                End If

                ' Falls back to None when no containing form implements ILicense.
                Return Constants.LicenseEnum.None
            End Get

        End Property
#End Region

#End Region
#Region " ColorSchema Properties "
#Region "ColorSchema Definition"

        ''' <summary>
        ''' Gets/Sets the Color Schema
        ''' </summary>
        ''' <remarks></remarks>
        Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                Return Me.mvarColorSchema
            End Get
            Set(ByVal MyValue As ColorSchemaEnum)
                ' Colours are only reapplied when the schema actually changes. The schema is
                ' set before it is adjusted to the grid.
                If Not Me.mvarColorSchema.Equals(MyValue) Then
                    ' The field is stored before the GridCommon calls, so any read of ColorSchema
                    ' through the grid they receive returns the new value.
                    mvarColorSchema = MyValue
                    GridCommon.SetColorSchema(Me, Me)
                    GridCommon.AdjustColorSchema(Me, Me)
                End If
            End Set
        End Property
#End Region
#End Region
#Region " Transformation Properties "

        Public ReadOnly Property PivotProperties() As PivotProperties Implements IPivotProperty.PivotProperties
            Get
                ' Same lazy pattern as PivotStyles: the first read creates the object, and later
                ' reads return that same instance.
                If mvarPivotProperties Is Nothing Then
                    mvarPivotProperties = New PivotProperties

                End If
                Return mvarPivotProperties

            End Get
        End Property


#End Region
#Region " History Properties "


#End Region

    End Class
End Namespace
