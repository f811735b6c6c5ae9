' A borderless detail-view ListView that serves as one data panel of an OLAP report designer. It
' keeps a reference to its owner and reads tooltip, color schema and image list values from the
' owner's Caller on each access rather than storing them. The constructor needs the owner first,
' because it reads image lists through it while setting up the single-column, multi-select,
' drop-enabled view. The format string and the parser objects are created on first read.
Option Explicit On

Imports Cydalio.OlapParser

<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class DataOlapReport
    Inherits System.Windows.Forms.ListView
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Set from the constructor argument and changeable afterwards through DataType.
    ''' </summary>
    Private mvarDataType As DataOlapReportEnum
    Private mvarAllowDragDrop As Boolean
    Private mvarDataHeader As System.Windows.Forms.ColumnHeader
    Private mvarFormatString As String

    ''' <summary>
    ''' Every Caller-based member dereferences this field, so it must be non-null before any of them
    ''' is read.
    ''' </summary>
    Private mvarOwner As IDesignOlapReport
    ''' <summary>
    ''' Starts as Nothing and is created on first access to ParserObjects.
    ''' </summary>
    Private mvarParserObjects As ParserObjects

#Region "PopupMenu"
    Private PopupMenu As ContextMenuStrip
    Private WithEvents MenuSelectAll As ToolStripMenuItem
    Private WithEvents MenuMoveUp As ToolStripMenuItem
    Private WithEvents MenuMoveDown As ToolStripMenuItem
    Private WithEvents MenuDelete As ToolStripMenuItem

    Private mvarSelectedListMember As System.Windows.Forms.ListViewItem
#End Region

#Region "Implements ISuperToolTip"
    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Return Caller.C1SuperTooltip
        End Get
    End Property
#End Region

#Region "Implements IColorSchema"
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Caller.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

        End Set
    End Property
#End Region

#Region "Implements IImageList"
    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
        Get
            Return Caller.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return Caller.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return Caller.ImageList24
        End Get
    End Property
#End Region


    ''' <summary>
    ''' mvarOwner is assigned before the image list is read through it, so passing Nothing for
    ''' MyOwner fails with a NullReferenceException there.
    ''' </summary>
    Public Sub New(ByRef MyOwner As IDesignOlapReport, ByVal MyDataType As DataOlapReportEnum)
        MyBase.New()

        mvarOwner = MyOwner

        Me.Font = New System.Drawing.Font("Tahoma", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

        ' The single column has no header text, and HeaderStyle None hides it, so rows show only
        ' item text and icons.
        mvarDataHeader = New System.Windows.Forms.ColumnHeader
        Me.Columns.Add(mvarDataHeader)
        Me.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None

        mvarDataType = MyDataType

        mvarAllowDragDrop = False

        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.View = System.Windows.Forms.View.Details

        ' The ImageList reference is read once here, so if the owner's Caller later changes,
        ' SmallImageList still points to the earlier list, while the ImageList properties above
        ' follow the new Caller.
        Me.SmallImageList = mvarOwner.Caller.ImageList16

        Me.FullRowSelect = True
        Me.MultiSelect = True
        ' This enables drops at the Windows Forms level on its own and does not depend on
        ' AllowDragDrop, which starts as False.
        Me.AllowDrop = True

        Call InitializePopupMenu()
    End Sub

    ''' <summary>
    ''' Resolved through the owner on each call instead of being cached, so it follows any
    ''' change to the owner's Caller.
    ''' </summary>
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarOwner.Caller
        End Get
    End Property

    Public ReadOnly Property Owner() As IDesignOlapReport
        Get
            Return mvarOwner
        End Get
    End Property

    ''' <summary>
    ''' Browsable(False) keeps this property out of the designer's property grid, as on the
    ''' properties below.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property DataType() As DataOlapReportEnum
        Get
            Return mvarDataType
        End Get
        Set(ByVal Value As DataOlapReportEnum)
            mvarDataType = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property AllowDragDrop() As Boolean
        Get
            Return mvarAllowDragDrop
        End Get
        Set(ByVal Value As Boolean)
            mvarAllowDragDrop = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property FormatString() As String
        Get
            ' Normalizes Nothing to String.Empty and stores it, so callers never get Nothing. For
            ' example, an unset field returns "" on the first read and on every later read.
            If String.IsNullOrEmpty(mvarFormatString) Then
                mvarFormatString = String.Empty
            End If

            Return mvarFormatString
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ParserObjects() As ParserObjects
        Get
            ' The instance is created on the first read, and every later read returns the same
            ' one, so changes made to it persist on this control.
            If mvarParserObjects Is Nothing Then
                mvarParserObjects = New ParserObjects()
            End If

            Return mvarParserObjects
        End Get
    End Property

End Class
