' Hands out the DAX table of the current report sheet as the form's IDAXTableEvents DAXTable
' property, or Nothing when no sheet is current or that sheet holds no table.
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports System.Drawing

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    '/********************************************************************************************************************************
    'Data Bars
    '/********************************************************************************************************************************
    '/********************************************************************************************************************************
    'Icon Sets
    '/********************************************************************************************************************************
#Region "ButtonClicks"

#End Region

    Public ReadOnly Property DAXTable As Cydalio.Win.OLAP.DAXTable Implements Cydalio.Win.OLAP.IDAXTableEvents.DAXTable
        Get
            Dim mvarSheet As Cydalio.Win.OLAP.Source.CVReportSheet

            ' CurrentSheet is read once into a local, so both checks and the returned table come
            ' from the same sheet.
            mvarSheet = Me.CurrentSheet
            ' Without this guard, reading DAXTable from a missing sheet would throw a
            ' NullReferenceException.
            If mvarSheet Is Nothing Then Return Nothing
            If mvarSheet.DAXTable Is Nothing Then Return Nothing

            ' The sheet's table of that kind (005 CVReportSheet.DAXTable).
            Return mvarSheet.DAXTable
        End Get
    End Property
End Class
