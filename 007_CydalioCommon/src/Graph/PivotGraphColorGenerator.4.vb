' Holds part of a numbered set of chart colors, each exposed as a property backed by a field that
' starts out empty. A getter fills its field with a fixed default the first time it is read while
' empty, and the setter replaces the field outright. A value assigned before the first read
' therefore wins over the default. Assigning Color.Empty clears the field again, so the next read
' brings the default back.
Namespace Graph
Partial Public Class PivotGraphColorGenerator

  ''' <summary>
  ''' Default here is &amp;H59FF59. FromArgb(Integer) takes the low three bytes as red, green and
  ''' blue, so this gives red 0x59, green 0xFF and blue 0x59.
  ''' </summary>
  Public Property DataPoint22Color As Color
    Get

      ' IsEmpty is true only for Color.Empty, the structure's default value. It is false for black
      ' or any color built with FromArgb, so a color already stored is never overwritten here.
      If mvarDataPoint22Color.IsEmpty Then
        ' Writing the default into the field makes every later read return that stored value
        ' instead of building a new one.
        mvarDataPoint22Color = Color.FromArgb(&H59FF59)
      End If

      Return mvarDataPoint22Color
    End Get
    Set(ByVal value As Color)
      ' The value is stored without checks. Storing Color.Empty sends the next read back through
      ' the default branch.
      mvarDataPoint22Color = value
    End Set
  End Property

  Public Property DataPoint23Color As Color
    Get

      If mvarDataPoint23Color.IsEmpty Then
        ' &HC400 splits into red 0, green 0xC4 and blue 0, a green-only color.
        mvarDataPoint23Color = Color.FromArgb(&HC400)
      End If

      Return mvarDataPoint23Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint23Color = value
    End Set
  End Property

  Public Property DataPoint24Color As Color
    Get

      If mvarDataPoint24Color.IsEmpty Then
        ' &H7D00 is also green-only: red 0, green 0x7D (125) and blue 0.
        mvarDataPoint24Color = Color.FromArgb(&H7D00)
      End If

      Return mvarDataPoint24Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint24Color = value
    End Set
  End Property

  Public Property DataPoint25Color As Color
    Get

      If mvarDataPoint25Color.IsEmpty Then
        ' Gives red 0x47, green 0x47 and blue 0x23. The next two defaults, &H808040 and &HBBBB77,
        ' keep red equal to green and raise all three channels.
        mvarDataPoint25Color = Color.FromArgb(&H474723)
      End If

      Return mvarDataPoint25Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint25Color = value
    End Set
  End Property

  Public Property DataPoint26Color As Color
    Get

      If mvarDataPoint26Color.IsEmpty Then
        mvarDataPoint26Color = Color.FromArgb(&H808040)
      End If

      Return mvarDataPoint26Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint26Color = value
    End Set
  End Property

  Public Property DataPoint27Color As Color
    Get

      If mvarDataPoint27Color.IsEmpty Then
        mvarDataPoint27Color = Color.FromArgb(&HBBBB77)
      End If

      Return mvarDataPoint27Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint27Color = value
    End Set
  End Property

  Public Property DataPoint28Color As Color
    Get

      If mvarDataPoint28Color.IsEmpty Then
        mvarDataPoint28Color = Color.FromArgb(&HD9D9B3)
      End If

      Return mvarDataPoint28Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint28Color = value
    End Set
  End Property

  Public Property DataPoint29Color As Color
    Get

      If mvarDataPoint29Color.IsEmpty Then
        ' Equal channels make a grey, here 0xD2 (210) in each. Defaults 29 to 32 step down through
        ' 210, 176, 125 and 74.
        mvarDataPoint29Color = Color.FromArgb(&HD2D2D2)
      End If

      Return mvarDataPoint29Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint29Color = value
    End Set
  End Property

  Public Property DataPoint30Color As Color
    Get

      If mvarDataPoint30Color.IsEmpty Then
        mvarDataPoint30Color = Color.FromArgb(&HB0B0B0)
      End If

      Return mvarDataPoint30Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint30Color = value
    End Set
  End Property

  Public Property DataPoint31Color As Color
    Get

      If mvarDataPoint31Color.IsEmpty Then
        mvarDataPoint31Color = Color.FromArgb(&H7D7D7D)
      End If

      Return mvarDataPoint31Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint31Color = value
    End Set
  End Property

  Public Property DataPoint32Color As Color
    Get

      If mvarDataPoint32Color.IsEmpty Then
        ' &H4A4A4A gives 74 in each channel, the darkest grey in the run that starts at
        ' DataPoint29Color.
        mvarDataPoint32Color = Color.FromArgb(&H4A4A4A)
      End If

      Return mvarDataPoint32Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint32Color = value
    End Set
  End Property

  Public Property DataPoint33Color As Color
    Get

      If mvarDataPoint33Color.IsEmpty Then
        ' Gives red 0x27 with green and blue both 0x50. Defaults 33 to 36 keep green equal to blue
        ' while the channels rise.
        mvarDataPoint33Color = Color.FromArgb(&H275050)
      End If

      Return mvarDataPoint33Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint33Color = value
    End Set
  End Property

  Public Property DataPoint34Color As Color
    Get

      If mvarDataPoint34Color.IsEmpty Then
        mvarDataPoint34Color = Color.FromArgb(&H408080)
      End If

      Return mvarDataPoint34Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint34Color = value
    End Set
  End Property

  Public Property DataPoint35Color As Color
    Get

      If mvarDataPoint35Color.IsEmpty Then
        mvarDataPoint35Color = Color.FromArgb(&H54A9A9)
      End If

      Return mvarDataPoint35Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint35Color = value
    End Set
  End Property

  Public Property DataPoint36Color As Color
    Get

      If mvarDataPoint36Color.IsEmpty Then
        mvarDataPoint36Color = Color.FromArgb(&H91C8C8)
      End If

      Return mvarDataPoint36Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint36Color = value
    End Set
  End Property

  Public Property DataPoint37Color As Color
    Get

      If mvarDataPoint37Color.IsEmpty Then
        ' Gives red and green 0x97 with blue 0xFF. DataPoint38Color's default lowers red and green
        ' to 0x51 and keeps blue at 0xFF.
        mvarDataPoint37Color = Color.FromArgb(&H9797FF)
      End If

      Return mvarDataPoint37Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint37Color = value
    End Set
  End Property

  Public Property DataPoint38Color As Color
    Get

      If mvarDataPoint38Color.IsEmpty Then
        mvarDataPoint38Color = Color.FromArgb(&H5151FF)
      End If

      Return mvarDataPoint38Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint38Color = value
    End Set
  End Property

  Public Property DataPoint39Color As Color
    Get

      If mvarDataPoint39Color.IsEmpty Then
        mvarDataPoint39Color = Color.FromArgb(&HD0DFF)
      End If

      Return mvarDataPoint39Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint39Color = value
    End Set
  End Property

  Public Property DataPoint40Color As Color
    Get

      If mvarDataPoint40Color.IsEmpty Then
        ' &H9F gives blue 159 with red and green 0.
        mvarDataPoint40Color = Color.FromArgb(&H9F)
      End If

      Return mvarDataPoint40Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint40Color = value
    End Set
  End Property

  Public Property DataPoint41Color As Color
    Get

      If mvarDataPoint41Color.IsEmpty Then
        ' FromArgb(&H1) gives blue 1 with the other channels 0. Like any FromArgb result, it is
        ' not Color.Empty, so once stored it stays put until the setter changes it.
        mvarDataPoint41Color = Color.FromArgb(&H1)
      End If

      Return mvarDataPoint41Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint41Color = value
    End Set
  End Property

  Public Property DataPoint42Color As Color
    Get

      If mvarDataPoint42Color.IsEmpty Then
        ' &H333333 gives 0x33 (51) in each channel, another grey.
        mvarDataPoint42Color = Color.FromArgb(&H333333)
      End If

      Return mvarDataPoint42Color
    End Get
    Set(ByVal value As Color)
      mvarDataPoint42Color = value
    End Set
  End Property

End Class
End Namespace
