' Keeps the grid's sizing settings as named entries in PivotProperties and reads each one back
' with a default when the entry or its value is missing. The fixed row height and column width
' depend on the KeepRowSizes and KeepColumnSizes flags. When a flag is off, its getter returns -1
' and its setter drops the value, so the flag must be set True before a size can be stored. The
' auto-resize flags default to True and are always written.
Imports System.Data.OleDb


Imports Cydalio.Common
Imports Cydalio.Olap.Design
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server

Imports C1.Win.C1FlexGrid

Imports System.Windows.Forms

Imports Cydalio.Win.Controls.Report

Namespace Win.OLAP


    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid


#Region " 11)	Proprietes dimension/metrics "


#Region " 1)	Proprietes Grid & Cells "


#Region " 1) Lirairie Papers "


#Region " 1) Taille colonnes/lignes "

        ''' <summary>
        ''' Returns -1 to mean no kept height. For example, a stored 22 with KeepRowSizes True gives
        ''' 22, while the same stored 22 with KeepRowSizes False gives -1.
        ''' </summary>
        Protected Property RowHeight() As Integer
            Get
                Dim bSkip As Boolean = Not Me.KeepRowSizes

                Dim pv As PivotProperty
                Dim nValue As Integer
                Dim bValue As Boolean

                ' bValue stays False when sizes are skipped or no value is stored, and both cases
                ' give -1.
                If Not bSkip Then
                    pv = Me.PivotProperties.Item("RowHeight")
                    If Not pv Is Nothing AndAlso Not pv.Value Is Nothing Then

                        ' CInt throws InvalidCastException if the stored value cannot be converted
                        ' to an integer.
                        nValue = CInt(pv.Value)
                        bValue = True

                    End If
                End If

                If Not bValue Then

                    Return -1

                End If

                Return nValue
            End Get
            Set(ByVal value As Integer)
                ' When KeepRowSizes is off, the set is ignored without clearing any earlier stored
                ' height, so that old height comes back once the flag is turned on again.
                If Me.KeepRowSizes Then
                    Me.PivotProperties.SetProperty("RowHeight", GetType(Integer), value)
                End If
            End Set
        End Property


        ''' <summary>
        ''' Works like RowHeight, using -1 as the no-width marker.
        ''' </summary>
        Protected Property ColumnWidth() As Integer
            Get

                ' Starting at -1 covers two cases with one return: the flag is off, or no width is
                ' stored.
                Dim v As Integer = -1

                ' This shares the KeepColumnSizes switch with FixedColumnWidth, so one flag turns
                ' both widths on or off.
                If Me.KeepColumnSizes Then
                    Dim pv As PivotProperty = Me.PivotProperties.Item("ColumnWidth")
                    If Not pv Is Nothing AndAlso Not pv.Value Is Nothing Then

                        v = CInt(pv.Value)

                    End If
                End If

                Return v

            End Get
            Set(ByVal value As Integer)
                ' When KeepColumnSizes is off, the new width is dropped and any width already
                ' stored stays as it was.
                If Me.KeepColumnSizes Then
                    Me.PivotProperties.SetProperty("ColumnWidth", GetType(Integer), value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Exposed through IPivotTable, unlike the protected size properties.
        ''' </summary>
        Public Property AutoResizeRows() As Boolean Implements IPivotTable.AutoResizeRows
            Get
                Dim pv As PivotProperty = Me.PivotProperties.Item("AutoResizeRows")
                If Not pv Is Nothing AndAlso Not pv.Value Is Nothing Then
                    Return CBool(pv.Value)
                End If

                ' A missing flag means rows size themselves.
                Return True
            End Get
            Set(ByVal MyValue As Boolean)
                ' Auto-size flags are always saved, whatever KeepRowSizes or KeepColumnSizes say.
                Me.PivotProperties.SetProperty("AutoResizeRows", GetType(Boolean), MyValue)
            End Set
        End Property

        Public Property AutoResizeColumns() As Boolean Implements IPivotTable.AutoResizeColumns
            Get
                Dim pv As PivotProperty = Me.PivotProperties.Item("AutoResizeColumns")
                If Not pv Is Nothing AndAlso Not pv.Value Is Nothing Then

                    Return CBool(pv.Value)

                End If

                ' Defaults to True, the same as AutoResizeRows.
                Return True
            End Get
            Set(ByVal MyValue As Boolean)
                Me.PivotProperties.SetProperty("AutoResizeColumns", GetType(Boolean), MyValue)
            End Set
        End Property

        ' Whether RowHeight and ColumnWidth keep the sizes saved with the table; a missing flag
        ' means they are not kept.
        Public Property KeepRowSizes() As Boolean
            Get
                Dim pv As PivotProperty = Me.PivotProperties.Item("KeepRowSizes")
                ' AndAlso stops at the first False, so CBool never runs on Nothing, and a missing
                ' entry reads as False.
                Return Not pv Is Nothing AndAlso Not pv.Value Is Nothing AndAlso CBool(pv.Value)
            End Get
            Set(ByVal MyValue As Boolean)
                Me.PivotProperties.SetProperty("KeepRowSizes", GetType(Boolean), MyValue)
            End Set
        End Property

        ''' <summary>
        ''' Controls whether ColumnWidth both reads and stores its value.
        ''' </summary>
        Public Property KeepColumnSizes() As Boolean
            Get
                Dim pv As PivotProperty = Me.PivotProperties.Item("KeepColumnSizes")
                ' Same short-circuit as KeepRowSizes, so a missing entry means column sizes are
                ' not kept.
                Return Not pv Is Nothing AndAlso Not pv.Value Is Nothing AndAlso CBool(pv.Value)
            End Get
            Set(ByVal MyValue As Boolean)
                Me.PivotProperties.SetProperty("KeepColumnSizes", GetType(Boolean), MyValue)
            End Set
        End Property

#End Region


#End Region

#End Region

#End Region

    End Class

End Namespace
