' Gathers the filter members of every pivot table hosted in the report's tabs, and finds the
' solution client of whichever form supplies one. GetReportFilters walks tabs, then panel groups,
' then smart panels, and reads each pivot's filter parser. The SolutionClient property searches
' the owner form, then the parent form, then all open forms. The Solution property builds on
' SolutionClient and takes its first solution.
#Region " Imports "

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP
Imports Cydalio.OLAPServer
Imports Cydalio.Win.OLAP.Properties
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports PowerPanels.Repositories
Imports Cydalio.OlapParser
Imports Cydalio.ReportingServices

#End Region

Partial Public Class DockMultiReport
    Inherits CVMultiReport

    ' ================================================================================
    '   METHODS
    ' ================================================================================

#Region " GetReportFilters() "

    ''' <summary>
    ''' Filters are returned only when the report holds more than one pivot table. A single pivot
    ''' yields an empty collection even if it has filters of its own.
    ''' </summary>
    Public Overrides Function GetReportFilters() As ParserFilterMembers

        Dim intCount As Integer = 0
        Dim listFilters As New ParserFilterMembers()

        For Each sheet As CVReportSheet In MyBase.TabMain.TabPages


            If sheet.MainPanel.SmartPanelGroups Is Nothing OrElse sheet.MainPanel.SmartPanelGroups.Count <= 0 Then
            Else


                For Each panel As SmartPanelViewer In sheet.MainPanel.SmartPanelGroups

                    If panel Is Nothing OrElse panel.SmartPanels.Count <= 0 Then
                    Else


                        For Each spObj As SmartPanel In panel.SmartPanels

                            If spObj.Controls.Count <= 0 Then
                            Else


                                ' Only a smart panel's first child control is examined. It counts
                                ' when its type's immediate base type is PivotTable, so a control
                                ' that derives from PivotTable through a further subclass is not
                                ' matched.
                                If True AndAlso spObj.Controls(0).GetType().BaseType Is GetType(PivotTable) Then

                                    'check for filters
                                    intCount += 1

                                    ' intCount was already increased above, so a pivot with no
                                    ' filters still counts toward the more-than-one rule.
                                    Dim pivot As PivotTable = DirectCast(spObj.Controls(0), PivotTable)  'find the main pivot panel
                                    ' Any exception while reading a pivot's filters is swallowed.
                                    ' Members added before the failure stay in the list, and the
                                    ' scan continues with the next panel.
                                    Try
                                        If pivot Is Nothing OrElse pivot.ParserBuilder Is Nothing OrElse pivot.ParserBuilder.FilterParser Is Nothing OrElse pivot.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing OrElse pivot.ParserBuilder.FilterParser.ParserFilterMembers.Count <= 0 Then
                                        Else


                                            For Each member As ParserFilterMember In pivot.ParserBuilder.FilterParser.ParserFilterMembers
                                                listFilters.Add(member)
                                            Next


                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If

                            End If

                        Next


                    End If

                Next


            End If

        Next


        ' Example: two pivots, one with 2 filters and one with none, give intCount 2 and a list of
        ' 2, so both members are returned. One pivot with 3 filters gives intCount 1, so an empty
        ' collection is returned.
        If intCount > 1 AndAlso listFilters.Count > 0 Then


            Return listFilters
        Else


            Return New ParserFilterMembers()
        End If


    End Function

#End Region

    ' ================================================================================
    '   PROPERTIES
    ' ================================================================================

#Region " SolutionClient "

    ''' <summary>
    ''' The result comes from the first form found implementing ISolutionClientObjects. The owner
    ''' form is checked first, then the parent form, then Application.OpenForms in collection order.
    ''' Nothing is returned if no form implements the interface.
    ''' </summary>
    Public ReadOnly Property SolutionClient() As SolutionClient

        Get

            Dim frm As Form = Me.OwnerForm

            If frm IsNot Nothing Then

                Dim ownerInterface As Type = frm.GetType().GetInterface(GetType(ISolutionClientObjects).FullName)

                If ownerInterface IsNot Nothing AndAlso ownerInterface.IsInterface Then


                    Return DirectCast(frm, ISolutionClientObjects).SolutionClient
                End If

            End If

            frm = Me.ParentForm

            If frm IsNot Nothing Then

                Dim parentInterface As Type = frm.GetType().GetInterface(GetType(ISolutionClientObjects).FullName)

                If parentInterface IsNot Nothing AndAlso parentInterface.IsInterface Then


                    Return DirectCast(frm, ISolutionClientObjects).SolutionClient
                End If

            End If

            Dim openForms As FormCollection = Application.OpenForms

            If openForms IsNot Nothing AndAlso openForms.Count > 0 Then

                ' The loop reuses frm, so the owner and parent forms are checked again here if
                ' they are open.
                For Each frm In openForms

                    Dim formInterface As Type = frm.GetType().GetInterface(GetType(ISolutionClientObjects).FullName)

                    If formInterface IsNot Nothing AndAlso formInterface.IsInterface Then


                        Return DirectCast(frm, ISolutionClientObjects).SolutionClient
                    End If

                Next

            End If

            Return Nothing

        End Get

    End Property

#End Region

#Region " Solution "

    Public ReadOnly Property Solution() As Solution

        Get

            ' Each read of SolutionClient repeats the whole form search, so this getter can run it
            ' up to three times.
            If Me.SolutionClient Is Nothing Then


                Return Nothing
            ElseIf Me.SolutionClient.Solutions.Count <= 0 Then


                Return Nothing
            Else


                Return Me.SolutionClient.Solutions(0)
            End If

        End Get

    End Property

#End Region

End Class
