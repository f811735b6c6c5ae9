Imports Microsoft.AnalysisServices
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions.Win.Controls
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "ExecuteRowsAsSnapshot"
    ''' <summary>
    ''' Parses every result string, renders the grid, then refills the header grids; any failure
    ''' goes to HandleException.
    ''' </summary>
    Protected Overridable Sub ExecuteAsSnapShot()
        Try
            ' Without a connection it exits before OnBeginExcuteData, so neither the begin nor
            ' the end event is raised.
            If Me.Connection Is Nothing Then Exit Sub
            OnBeginExcuteData()
            ' Display is marked available only when there is more than one result.
            If m_AllResult.Count > 1 Then
                IsDisplayAvailable = True
            End If
            'chuyen tu string sang cac cot
            For i As Integer = 0 To m_AllResult.Count - 1
                ParseString(m_rsDetail, m_AllResult, i)
            Next

            'hien thi cac cot va dong,tree
            RenderPivotTable()
            'reset lai colcaption
            ResetHeaderCaptionGrid()
            Dim rowCount As Integer = m_grRowFixed.Cols.Fixed - 1

            For c As Integer = 0 To m_grTopLeft.Cols.Fixed - 1
                For r As Integer = 0 To m_grTopLeft.Rows.Count - 1

                    'xoa cac dong rong grTopLeft
                    If m_grTopLeft.Cols(c).TextAlign And ColTypeEnum.RowAxis_IsMeasureCaption Then
                        Continue For
                    End If

                    ' Empty static cells are skipped, so they add no row to m_grRowFixed.
                    Dim Obj As Object = GetItemTopLeft(c, r)
                    If TypeOf Obj Is StaticCell Then
                        If CType(Obj, StaticCell).IsEmpty Then
                            Continue For
                        End If
                    End If
                    Me.m_grRowFixed.Rows.Add()
                    m_grRowFixed.Cols(c).Tag = CType(Obj, Cydalio.Olap.Data.StaticMember).FullContext
                    m_grRowFixed.SetData(rowCount, c, Obj)

                Next
                'xu ly truong hop chi de measure tren column
                'truong hop nay cho phep chieu measure them ben truc rows
                If m_grTopLeft.Rows.Count = 0 AndAlso Me.PivotGridDefinition.RowAxis.Count > 0 Then
                    ' With no top-left rows but a row axis defined, one row is still added
                    ' from top-left row 0.
                    m_grRowFixed.Rows.Add()
                    Dim m1 As Cydalio.Olap.Data.StaticMember = GetItemTopLeft(c, 0)
                    m_grRowFixed.Cols(c).Tag = m1.FullContext
                    m_grRowFixed.SetData(rowCount, c, m1)
                End If

            Next


            If Me.PivotGridDefinition.RowAxis.Count > 0 Then
                For r As Integer = Me.m_LeftFixedRowCount To Me.m_grRowFixed.Cols.Count - 1
                    'xoa cac cot rong grRowFixed(cho phep chieu them measure ben truc columns)
                    If m_grRowFixed.Cols(r).TextAlign And ColTypeEnum.RowAxis_IsMeasureCaption Then
                        Continue For
                    End If

                    Dim Obj As Object = GetItemTopLeft(rowCount + 1, r)
                    If TypeOf Obj Is StaticCell Then
                        If CType(Obj, StaticCell).IsEmpty Then
                            Continue For
                        End If
                    End If
                    ' Each item goes into the last fixed row of m_grRowFixed.
                    m_grRowFixed.SetData(m_grRowFixed.Rows.Fixed - 1, r, Obj)
                Next
            End If


            'doi caption cho pivotgrid co cac duong nang/giang chan 3 truc
            ChangeCaptinGridWhenDrillUpOrDown()
            ' The end event fires only after captions are adjusted. An exception skips it.
            OnEndExcuteData()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

End Class
