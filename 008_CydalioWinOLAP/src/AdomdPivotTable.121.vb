' Converts live OLAP objects into detached static records, choosing the record class by the
' argument's exact runtime type. ADOMD members, pivot members, pivot hierarchies, pivot levels,
' connector levels, ADOMD hierarchies and cells each get their own copy routine. Nothing and
' unrecognised types become an empty-area record. Callers receive Object and must test its type to
' read the fields.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Matching uses GetType() Is, not TypeOf, so a subclass of any listed type falls through to
    ''' Case Else. MyTP is written only in the Member branch; every other branch ignores it.
    ''' </summary>
    Private Function GetStaticMemberFromObject(ByVal MyObject As Object, Optional ByVal MyTP As String = "CSM") As Object
        Dim tempObj As Object
        Dim mEA As StaticEmptyArea
        Dim CSM As Member
        Dim msm As StaticMember
        Dim msm2 As StaticPivotMember
        Dim CS As Member
        Dim msm3 As StaticMember
        Dim pnObj As PivotHierarchy
        Dim mshObj As StaticHierarchy
        Dim mslObj1, mslObj2 As StaticLevel
        Dim Hr As Hierarchy
        Dim mshObj2 As StaticHierarchy
        Dim C As Cell
        Dim msc As StaticCell

        ' Cases are tested top to bottom, so the Nothing test must stay first; otherwise the later
        ' GetType() calls would throw NullReferenceException on a null argument.
        Select Case True
            Case (MyObject Is Nothing)
                mEA = New StaticEmptyArea
                tempObj = mEA
            Case (MyObject.GetType() Is GetType(Member))
                msm = New StaticMember
                CSM = CType(MyObject, Member)
                msm.TP = MyTP
                msm.CP = CSM.Caption
                msm.UN = CSM.UniqueName
                msm.LN = CSM.LevelName
                msm.LD = CSM.LevelDepth
                ' ChildCount is a Long in AdomdClient, so CInt throws OverflowException for counts
                ' above Int32.MaxValue.
                msm.CC = CInt(CSM.ChildCount)
                tempObj = msm
            Case (MyObject.GetType() Is GetType(PivotMember))
                msm2 = New StaticPivotMember
                msm2.CP = CType(MyObject, PivotMember).Caption
                msm2.UN = CType(MyObject, PivotMember).UniqueName
                msm2.LN = CType(MyObject, PivotMember).Level.UniqueName
                msm2.LD = CType(MyObject, PivotMember).Level.Depth
                ' The nested StaticMember is filled only when the wrapped member is exactly an
                ' ADOMD Member. In any other case msm2.StaticMember keeps its default. The nested
                ' copy never gets TP, unlike the Member branch.
                If CType(MyObject, PivotMember).Member IsNot Nothing Then
                    If CType(MyObject, PivotMember).Member.GetType() Is GetType(Member) Then
                        CS = CType(CType(MyObject, PivotMember).Member, Member)
                        msm3 = New StaticMember
                        msm3.CP = CS.Caption
                        msm3.UN = CS.UniqueName
                        msm3.LN = CS.LevelName
                        msm3.LD = CS.LevelDepth
                        msm3.CC = CInt(CS.ChildCount)
                        msm2.StaticMember = msm3
                    End If
                End If
                tempObj = msm2
            Case (MyObject.GetType() Is GetType(PivotHierarchy))
                mshObj = New StaticHierarchy
                pnObj = CType(MyObject, PivotHierarchy)
                mshObj.CP = pnObj.Hierarchy.Caption
                ' This reads through Hierarchy.Dimension, so a PivotHierarchy without a hierarchy
                ' or dimension throws here instead of returning an empty area.
                mshObj.DN = pnObj.Hierarchy.Dimension.UniqueName
                mshObj.UN = pnObj.UniqueName
                tempObj = mshObj
            Case (MyObject.GetType() Is GetType(PivotLevel))
                mslObj1 = New StaticLevel
                mslObj1.CP = CType(MyObject, PivotLevel).Level.Caption
                mslObj1.UN = CType(MyObject, PivotLevel).Level.UniqueName
                mslObj1.LD = CType(MyObject, PivotLevel).Level.Depth
                tempObj = mslObj1
            ' The namespace is fully qualified so this Level is not confused with the AdomdClient
            ' Level imported above.
            Case (MyObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level))
                mslObj2 = New StaticLevel
                mslObj2.CP = CType(MyObject, Cydalio.Connectors.Olap.Level).Caption
                mslObj2.UN = CType(MyObject, Cydalio.Connectors.Olap.Level).UniqueName
                mslObj2.LD = CType(MyObject, Cydalio.Connectors.Olap.Level).Depth
                tempObj = mslObj2
            Case (MyObject.GetType() Is GetType(Hierarchy))
                mshObj2 = New StaticHierarchy
                Hr = CType(MyObject, Hierarchy)
                mshObj2.CP = Hr.Caption
                mshObj2.UN = Hr.UniqueName
                tempObj = mshObj2
            Case (MyObject.GetType() Is GetType(Cell))
                msc = New StaticCell
                C = CType(MyObject, Cell)
                ' A cell whose Value is Nothing still returns a StaticCell, but none of its value
                ' fields or DT are set.
                If C IsNot Nothing AndAlso C.Value IsNot Nothing Then
                    ' CStr uses the current culture, so a Double 1.5 may be stored as "1.5" or
                    ' "1,5" depending on the machine.
                    msc.VA = CStr(C.Value)
                    msc.CV = CStr(C.Value)
                    msc.FV = C.FormattedValue
                    ' DT follows the exact CLR type of the value. For example, a boxed Int32 42
                    ' gives DbType.Int32, while an Int32 wrapped in another type would not match.
                    Select Case True
                        Case (C.Value.GetType() Is GetType(Boolean))
                            msc.DT = DbType.Boolean
                        Case (C.Value.GetType() Is GetType(String))
                            msc.DT = DbType.String
                        Case (C.Value.GetType() Is GetType(Double))
                            msc.DT = DbType.Double
                        Case (C.Value.GetType() Is GetType(Decimal))
                            msc.DT = DbType.Decimal
                        Case (C.Value.GetType() Is GetType(Single))
                            msc.DT = DbType.Single
                        Case (C.Value.GetType() Is GetType(Int16))
                            msc.DT = DbType.Int16
                        Case (C.Value.GetType() Is GetType(Int32))
                            msc.DT = DbType.Int32
                        Case (C.Value.GetType() Is GetType(Int64))
                            msc.DT = DbType.Int64
                        Case (C.Value.GetType() Is GetType(UInt16))
                            msc.DT = DbType.UInt16
                        Case (C.Value.GetType() Is GetType(UInt32))
                            msc.DT = DbType.UInt32
                        Case (C.Value.GetType() Is GetType(UInt64))
                            msc.DT = DbType.UInt64
                        Case (C.Value.GetType() Is GetType(Byte))
                            msc.DT = DbType.Byte
                        Case (C.Value.GetType() Is GetType(SByte))
                            msc.DT = DbType.SByte
                        Case (C.Value.GetType() Is GetType(DateTime))
                            msc.DT = DbType.DateTime
                        Case (C.Value.GetType() Is GetType(Guid))
                            msc.DT = DbType.Guid
                        ' For an unlisted type, DT becomes Double only when the string form passes
                        ' IsNumeric. Otherwise DT keeps its default.
                        Case Else
                            If IsNumeric(CStr(C.Value)) Then
                                msc.DT = DbType.Double
                            End If
                    End Select
                End If
                tempObj = msc
            ' Any type not matched above, including subclasses of the listed types, yields an
            ' empty area rather than an error.
            Case Else
                tempObj = New StaticEmptyArea
        End Select

        Return tempObj
    End Function

End Class
