' Holds the arguments of an MDX ParallelPeriod call (a level, a lag, an option, and a start member
' with an optional end member) and turns them into MDX text. Instances come either from the
' constructors or from CreateInstance, which reads Level, Lag and ParallelPeriodOption child
' elements of an XML node. CreateInstance resolves the level through the given member's
' hierarchy's cube. GetSingleMDX emits one ParallelPeriod call, or two joined by a colon to form a
' range when an end member is present. Name is built on first read from the captions and the lag,
' then kept in the base name.
Option Explicit On
Option Strict On

Imports Cydalio.Olap.Data

Namespace Connectors.Olap
    Partial Public Class CVParallelPeriod
        Inherits BaseObject

        'Values
        Dim mvarLevel As Level
        ''' <summary>
        ''' Number of periods to step back, written into the MDX exactly as stored; CreateInstance
        ''' defaults it to 1.
        ''' </summary>
        Dim mvarLag As Integer
        Dim mvarCPOption As Cydalio.Olap.Data.ParallelPeriodOption
        Dim mvarStartMember As Member
        ''' <summary>
        ''' Nothing means a single-member period; only the CVRangeMember constructor and Clone set
        ''' it.
        ''' </summary>
        Dim mvarEndMember As Member

        ''' <summary>
        ''' Used by Clone, which fills every field directly afterwards.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The chained Me.New call must be the first statement, so the end member can only be set
        ''' after the single-member constructor has stored the start member, level, lag and option.
        ''' </summary>
        Public Sub New(ByVal MyMember As CVRangeMember, ByVal MyLevel As Level, ByVal MyLag As Integer, ByVal MyOption As Cydalio.Olap.Data.ParallelPeriodOption)
            Me.New(MyMember.StartMember, MyLevel, MyLag, MyOption)
            mvarEndMember = MyMember.EndMember
        End Sub

        Public Sub New(ByVal MyMember As Member, ByVal MyLevel As Level, ByVal MyLag As Integer, ByVal MyOption As Cydalio.Olap.Data.ParallelPeriodOption)
            mvarStartMember = MyMember
            mvarLevel = MyLevel
            mvarLag = MyLag
            mvarCPOption = MyOption
        End Sub

        ''' <summary>
        ''' Returns Nothing when the node has no child elements; otherwise starts from level
        ''' Nothing, lag 1 and PP_Single. Each recognised child overrides one of these, and child
        ''' elements with other names are ignored. A repeated element wins on its last occurrence,
        ''' and an empty element keeps the current value.
        ''' </summary>
        Shared Function CreateInstance(ByVal MyParentNode As Xml.XmlNode, ByRef MyMember As CVRangeMember) As CVParallelPeriod
            Dim IDimension As Xml.XmlNode
            Dim LocalPP As CVParallelPeriod
            Dim NodeName As String
            Dim Islevel As Boolean
            Dim IsLag As Boolean

            LocalPP = Nothing

            If (MyParentNode.ChildNodes IsNot Nothing) AndAlso (MyParentNode.ChildNodes.Count > 0) Then
                LocalPP = New CVParallelPeriod(MyMember, Nothing, 1, Cydalio.Olap.Data.ParallelPeriodOption.PP_Single)

                For Each IDimension In MyParentNode.ChildNodes
                    NodeName = IDimension.Name
                    Islevel = (NodeName = "Level")
                    If Islevel Then
                        If Not String.IsNullOrEmpty(IDimension.InnerText) Then
                            ' The unique name is looked up in the cube reached through the
                            ' member's hierarchy, so MyMember must not be Nothing and must belong
                            ' to a hierarchy with a cube.
                            LocalPP.Level = MyMember.Hierarchy.Cube.LevelFromUniqueName(IDimension.InnerText)
                        End If
                    Else
                        IsLag = (NodeName = "Lag")
                        If IsLag Then
                            If Not String.IsNullOrEmpty(IDimension.InnerText) Then
                                ' XmlConvert.ToInt32 throws on text that is not an integer, for
                                ' example "<Lag>2</Lag>" gives 2 while "<Lag>two</Lag>" aborts the
                                ' whole parse.
                                LocalPP.Lag = Xml.XmlConvert.ToInt32(IDimension.InnerText)
                            End If
                        Else
                            ' IsLag is reused here only as a match flag for the option element.
                            IsLag = (NodeName = "ParallelPeriodOption")
                            If IsLag Then
                                If Not String.IsNullOrEmpty(IDimension.InnerText) Then
                                    LocalPP.ParallelPeriodOption = CVEnumBuilder.GetCVParallelPeriodOptionString(IDimension.InnerText)
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            Return LocalPP

        End Function

        ''' <summary>
        ''' Same parsing as the range overload, but the result never has an end member.
        ''' </summary>
        Shared Function CreateInstance(ByVal MyParentNode As Xml.XmlNode, ByRef MyMember As Member) As CVParallelPeriod
            Dim IDimension As Xml.XmlNode
            Dim LocalPP As CVParallelPeriod
            Dim NodeName As String
            Dim Islevel As Boolean
            Dim IsLag As Boolean

            LocalPP = Nothing

            If (MyParentNode.ChildNodes IsNot Nothing) AndAlso (MyParentNode.ChildNodes.Count > 0) Then
                LocalPP = New CVParallelPeriod(MyMember, Nothing, 1, Cydalio.Olap.Data.ParallelPeriodOption.PP_Single)

                For Each IDimension In MyParentNode.ChildNodes
                    NodeName = IDimension.Name
                    Islevel = (NodeName = "Level")
                    If Islevel Then
                        If Not String.IsNullOrEmpty(IDimension.InnerText) Then
                            LocalPP.Level = MyMember.Hierarchy.Cube.LevelFromUniqueName(IDimension.InnerText)
                        End If
                    Else
                        IsLag = (NodeName = "Lag")
                        If IsLag Then
                            If Not String.IsNullOrEmpty(IDimension.InnerText) Then
                                LocalPP.Lag = Xml.XmlConvert.ToInt32(IDimension.InnerText)
                            End If
                        Else
                            IsLag = (NodeName = "ParallelPeriodOption")
                            If IsLag Then
                                If Not String.IsNullOrEmpty(IDimension.InnerText) Then
                                    LocalPP.ParallelPeriodOption = CVEnumBuilder.GetCVParallelPeriodOptionString(IDimension.InnerText)
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            Return LocalPP

        End Function

        ''' <summary>
        ''' Copies the references, so the clone shares the same Level and Member objects. Reading
        ''' Me.Name generates and stores the name first when it is empty, so both objects end up
        ''' with the same fixed name.
        ''' </summary>
        Public Function Clone() As CVParallelPeriod
            Dim NewPP As CVParallelPeriod


            NewPP = New CVParallelPeriod
            NewPP.mvarLevel = mvarLevel
            NewPP.mvarLag = mvarLag
            NewPP.mvarCPOption = mvarCPOption
            NewPP.mvarStartMember = mvarStartMember
            NewPP.mvarEndMember = mvarEndMember
            NewPP.Name = Me.Name
            Return NewPP


        End Function

        ''' <summary>
        ''' Requires Level and the start member to be set. For level [Time].[Year], lag 1 and start
        ''' [Time].[2004], the result is "ParallelPeriod ([Time].[Year] , 1 , [Time].[2004] )". With
        ''' MyUseCurrentMember the member argument becomes the start member's hierarchy followed by
        ''' ".CurrentMember", and any end member is ignored.
        ''' </summary>
        Public Function GetSingleMDX(Optional ByVal MyUseCurrentMember As Boolean = False) As String

            Dim IPieces() As String
            Dim LocalStr As String
            Dim UseCurrentMember As Boolean

            LocalStr = ""
            UseCurrentMember = MyUseCurrentMember

            If (UseCurrentMember) Then
                IPieces = New String(7) {}
                ' Slot 0 carries the text built so far; it is empty for the first call and holds
                ' the first call in the range case.
                IPieces(0) = LocalStr
                IPieces(1) = "ParallelPeriod ("
                IPieces(2) = mvarLevel.UniqueName
                IPieces(3) = " , "
                IPieces(4) = mvarLag.ToString()
                IPieces(5) = " , "
                IPieces(6) = mvarStartMember.Hierarchy.UniqueName
                IPieces(7) = ".CurrentMember )"
                LocalStr = String.Concat(IPieces)
            Else
                IPieces = New String(7) {}
                IPieces(0) = LocalStr
                IPieces(1) = "ParallelPeriod ("
                IPieces(2) = mvarLevel.UniqueName
                IPieces(3) = " , "
                IPieces(4) = mvarLag.ToString()
                IPieces(5) = " , "
                IPieces(6) = mvarStartMember.UniqueName
                IPieces(7) = " )"
                LocalStr = String.Concat(IPieces)

                If (mvarEndMember IsNot Nothing) Then
                    ' The colon plus a carriage return and line feed joins the two calls into an
                    ' MDX range spanning start to end.
                    LocalStr = String.Concat(LocalStr, " : " + Chr(13) + Chr(10))

                    IPieces = New String(7) {}
                    IPieces(0) = LocalStr
                    IPieces(1) = "ParallelPeriod ("
                    IPieces(2) = mvarLevel.UniqueName
                    IPieces(3) = " , "
                    IPieces(4) = mvarLag.ToString()
                    IPieces(5) = " , "
                    IPieces(6) = mvarEndMember.UniqueName
                    IPieces(7) = " )"
                    LocalStr = String.Concat(IPieces)
                End If
            End If

            Return LocalStr
        End Function

        Public Property Level() As Level
            Get
                Return mvarLevel
            End Get
            Set(ByVal value As Level)
                mvarLevel = value
            End Set
        End Property

        Public Property Lag() As Integer
            Get
                Return mvarLag
            End Get
            Set(ByVal value As Integer)
                mvarLag = value
            End Set
        End Property

        Public Property ParallelPeriodOption() As Cydalio.Olap.Data.ParallelPeriodOption
            Get
                Return mvarCPOption
            End Get
            Set(ByVal value As Cydalio.Olap.Data.ParallelPeriodOption)
                mvarCPOption = value
            End Set
        End Property

        ''' <summary>
        ''' When the base name is empty, builds LevelCaption_StartCaption[_EndCaption]_Lag, for
        ''' example "Year_2004_1". Because the result is stored in the base name, later changes to
        ''' Level, Lag or the members do not alter it. Assigning an empty string makes the next read
        ''' rebuild it.
        ''' </summary>
        Public Overrides Property Name() As String
            Get
                Dim LocalStr As String


                LocalStr = MyBase.Name
                If (String.IsNullOrEmpty(LocalStr)) Then
                    LocalStr = String.Empty
                    LocalStr = String.Concat(LocalStr, Me.Level.Caption)
                    LocalStr = String.Concat(LocalStr, "_")
                    LocalStr = String.Concat(LocalStr, mvarStartMember.Caption)
                    If (Not (mvarEndMember Is Nothing)) Then
                        LocalStr = String.Concat(LocalStr, "_")
                        LocalStr = String.Concat(LocalStr, mvarEndMember.Caption)
                    End If
                    LocalStr = String.Concat(LocalStr, "_")
                    LocalStr = String.Concat(LocalStr, Me.Lag.ToString())

                    MyBase.Name = LocalStr
                End If

                Return MyBase.Name
            End Get
            Set(ByVal value As String)
                MyBase.Name = value
            End Set
        End Property

        ''' <summary>
        ''' Taken from the level, not from the start member, so Level must be set before reading it.
        ''' </summary>
        Public ReadOnly Property Hierarchy() As Hierarchy
            Get
                Return mvarLevel.Hierarchy
            End Get
        End Property


#Region " Unimplemented Items "
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get

            End Get
        End Property

#End Region

    End Class
End Namespace
