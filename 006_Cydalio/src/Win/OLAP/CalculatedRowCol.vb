' Holds a calculated row or column's index and PivotShowMode, plus an optional PivotRange, and
' turns the show mode to and from an XML fragment. BuildString writes the mode's enum name inside
' a CDATA value, and GetPivotShowModeString maps such a name back to the enum.
Imports Cydalio.Olap.Data
Imports System.Text

Namespace Win.OLAP
    Public Class CalculatedRowCol

        Private mvarIndex As Int32

        Private mvarPivotShowMode As PivotShowMode

        Private mvarPivotRange As PivotRange

        Public Sub New(ByVal MyIndex As Int32, MyPivotShowMode As PivotShowMode)

            Index = MyIndex
            PivotShowMode = MyPivotShowMode

        End Sub

        ''' <summary>
        ''' The copy gets only the index and show mode, so its PivotRange is Nothing until set
        ''' again.
        ''' </summary>
        Public Function Clone() As CalculatedRowCol
            Return New CalculatedRowCol(Index, PivotShowMode)
        End Function

        Public Property Index() As Int32
            Set(ByVal Value As Int32)

                mvarIndex = Value

            End Set
            Get

                Return mvarIndex

            End Get
        End Property

        Public Property PivotShowMode() As PivotShowMode
            Set(ByVal Value As PivotShowMode)

                mvarPivotShowMode = Value

            End Set
            Get

                Return mvarPivotShowMode

            End Get
        End Property

        Public Property PivotRange() As PivotRange
            Set(ByVal Value As PivotRange)

                mvarPivotRange = Value

            End Set
            Get

                Return mvarPivotRange

            End Get
        End Property

        ''' <summary>
        ''' Index and PivotRange are not written; for example, PivotShowMode.Default yields
        ''' "&lt;PivotShowMode&gt;&lt;Value&gt;&lt;![CDATA[Default]]&gt;&lt;/Value&gt;&lt;/PivotShowMode&gt;".
        ''' </summary>
        Public Function BuildString() As String

            Dim MyXML As StringBuilder

            MyXML = New StringBuilder(String.Empty)

            MyXML.Append("<PivotShowMode>")
            MyXML.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", PivotShowMode.ToString))
            MyXML.Append("</PivotShowMode>")

            BuildString = MyXML.ToString

        End Function

        ''' <summary>
        ''' Matching ignores case, so "default" gives PivotShowMode.Default; null, empty or
        ''' unmatched text also gives Default instead of throwing.
        ''' </summary>
        Public Shared Function GetPivotShowModeString(ByVal MyInnerText As String) As PivotShowMode

            Dim MyEnumStringList() As String
            Dim MyEnumString As String

            If String.IsNullOrEmpty(MyInnerText) = False Then
                MyEnumStringList = [Enum].GetNames(GetType(PivotShowMode))
                For Each MyEnumString In MyEnumStringList
                    If MyInnerText.ToUpper.Equals(MyEnumString.ToUpper) Then
                        ' Parses the matched enum name rather than the input text.
                        GetPivotShowModeString = CType([Enum].Parse(GetType(PivotShowMode), MyEnumString), PivotShowMode)
                        Exit Function
                    End If
                Next
            End If

            GetPivotShowModeString = PivotShowMode.Default

        End Function

    End Class
End Namespace
