' Olap.Data holds PivotStyle, a named style entry that has a Type and two loosely typed values.
' GetXMLString writes the entry as flat CDATA-wrapped elements. ParseValue2 can fill an empty
' Value from a "BackColor2:" token inside the semicolon-separated Value2 text. Clone gives a
' field-by-field copy.
Namespace Olap.Data


   Public Class PivotStyle

#Region " Private Fields "

      Private mvarName As String
      Private mvarType As Type
      Private mvarValue As Object
      Private mvarValue2 As Object


#End Region

#Region " Constructors "

      ''' <summary>
      ''' The defaults still give GetXMLString a Name and a Type to write. Value2 is left at
      ''' Nothing.
      ''' </summary>
      Public Sub New()
         mvarName = String.Empty
         mvarType = GetType(Object)
         mvarValue = Nothing
      End Sub

      Public Sub New(ByVal MyName As String, ByVal MyType As Type, ByVal MyValue As Object)
         mvarName = MyName
         mvarType = MyType
         mvarValue = MyValue
         mvarValue2 = Nothing
      End Sub

#End Region

#Region " Clone Method "

      ''' <summary>
      ''' Only the field references are copied, so a mutable object held in Value or Value2 is
      ''' shared by the original and the clone.
      ''' </summary>
      Public Function Clone() As PivotStyle
         Dim Result As New PivotStyle

         Result.Name = mvarName
         Result.Type = mvarType
         Result.Value = mvarValue
         Result.Value2 = mvarValue2

         Return Result
      End Function

#End Region

#Region " Public Properties "
      Public Property Name() As String
         Get
            Return Me.mvarName
         End Get
         Set(ByVal Value As String)
            Me.mvarName = Value
         End Set
      End Property

      Public Property Type() As Type
         Get
            Return Me.mvarType
         End Get
         Set(ByVal Value As Type)
            Me.mvarType = Value
         End Set
      End Property

      Public Property Value() As Object
         Get
            Return Me.mvarValue
         End Get
         Set(ByVal Value As Object)
            Me.mvarValue = Value
         End Set
      End Property
      Public Property Value2() As Object
         Get
            Return Me.mvarValue2
         End Get
         Set(ByVal Value As Object)
            Me.mvarValue2 = Value
         End Set
      End Property
#End Region


      ''' <summary>
      ''' The result is a series of sibling elements with no enclosing root. A caller must wrap it
      ''' before it can be parsed as a document.
      ''' </summary>
      Public Function GetXMLString() As String
         Dim Result As String
         Dim objSB As New System.Text.StringBuilder(String.Empty)
         Dim blnWrite As Boolean
         Dim blnCheckType As Boolean

         objSB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.Name))
         ' Type.Name is the short type name without a namespace, such as "Color" rather than
         ' "System.Drawing.Color".
         objSB.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.Type.Name))

         ' Value is written only when it is not Nothing and its CStr text is non-empty. The same
         ' check applies to Value2 below.
         blnWrite = Not Me.Value Is Nothing
         If blnWrite Then
            blnCheckType = Not String.IsNullOrEmpty(CStr(Me.Value))
            If blnCheckType Then
               objSB.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", CStr(Me.Value)))
            End If
         End If

         blnCheckType = Not Me.Value2 Is Nothing
         If blnCheckType Then
            blnWrite = Not String.IsNullOrEmpty(CStr(Me.Value2))
            If blnWrite Then
               objSB.Append(Replace("<Value2><![CDATA[XXX]]></Value2>", "XXX", CStr(Me.Value2)))
            End If
         End If

         Result = objSB.ToString
         Return Result
      End Function

      Public Sub ParseValue2()
         Dim Parts() As String
         Dim i, ub As Integer
         Dim blnTrue, blnFound, blnWrite As Boolean

         blnWrite = Not Me.Value Is Nothing

         ' Parsing runs only when Value is Nothing, so an existing Value is never overwritten.
         If blnWrite Then Return

         Try
            ' For example, "BackColor:Red;BackColor2:Blue" splits into two parts, and only the
            ' second matches, which sets Value to "Blue".
            Parts = CStr(Me.Value2).Split(";"c)
            blnWrite = Parts Is Nothing
            If blnWrite Then Return

            With Parts
               blnWrite = .Length <= 0
               If blnWrite Then Return

               ub = .GetUpperBound(0)
               For i = .GetLowerBound(0) To ub
                  blnWrite = Not Parts(i) = ""
                  If blnWrite Then
                     blnTrue = True
                     blnFound = blnTrue = Parts(i).Contains("BackColor2:")
                     If blnFound Then
                        Parts(i) = Parts(i).Replace("BackColor2:", "")
                        Parts(i) = Parts(i).Replace(";", "")
                        ' Value becomes a String whatever Type says. If several parts match, the
                        ' last one wins.
                        Me.Value = Parts(i)
                     End If
                  End If
               Next
            End With

         Catch ex As Exception
            'Do nothing
         End Try

      End Sub

   End Class

End Namespace
