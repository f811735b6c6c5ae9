' Declares, inside the parameter dialog, a private item type that pairs any object with display
' text for combo box lists, and a delegate signature for handlers that receive a DataSource by
' reference along with a type string.
Imports System.Data.OleDb
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls


Namespace Win.OLAP.Source
Partial Public Class DialogParameter
    Inherits C1RibbonForm
    '***************************************************************************************************************
    '** DESCRIPTION: Class used to modeling a PARAMETER dialog awai
    '***************************************************************************************************************
    Implements IColorSchema

#Region "Declarations"

#Region " DataSource Combobox ComboItem class "
    ''' <summary>
    ''' A combo box that shows items through ToString displays LocalName, while Tag keeps the paired
    ''' object so it can be read back from the selected item.
    ''' </summary>
    Private Class ComboItem
        Private mvarTag As Object 'DataSource
        Private mvarLocalString As Object 'local dspl text

        Sub New(ByVal tagString As Object, ByVal localString As String)
            'this is the priniciple constructor for this class
            mvarTag = tagString
            mvarLocalString = localString
        End Sub
        ''' <summary>
        ''' With no arguments, Tag starts as Nothing and the display text as empty, so ToString
        ''' gives an empty string rather than Nothing.
        ''' </summary>
        Sub New()
            mvarTag = Nothing
            mvarLocalString = ""
        End Sub
        Public Property Tag() As Object
            Get
                Tag = mvarTag
            End Get
            Set(ByVal value As Object)
                mvarTag = value
            End Set
        End Property
        Public Property LocalName() As String
            Get
                LocalName = mvarLocalString
            End Get
            Set(ByVal value As String)
                mvarLocalString = value
            End Set
        End Property
        Public Overrides Function ToString() As String
            'this is exactly the same as the LocalName Property
            Return mvarLocalString
        End Function
    End Class
#End Region

#End Region

#Region "Public Events"

    ''' <summary>
    ''' Because MyDataSource is ByRef, a handler can replace the caller's DataSource instance, not
    ''' only change its members.
    ''' </summary>
    Public Delegate Sub OnNewDataSourceEventHandler(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)

#End Region

End Class
End Namespace
