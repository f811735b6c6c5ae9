' Holds twenty-one chart colors that callers can override one at a time, each with its own fixed
' fallback. Every property pairs a getter and a setter over one backing field. The setter stores
' whatever it is given. The getter, on finding the field still Empty, converts an OLE integer with
' ColorTranslator.FromOle, writes the result into the field and returns it. So the first read
' fixes the default in place, and later reads return that stored value until a setter replaces it.
' No property reads another, so they can be set and read in any order.
Namespace Graph

    Partial Public Class PivotGraphColorGenerator

        ' User-Settable Colors

        ''' <summary>
        ''' DataPoint2Color through DataPoint21Color repeat this pattern, each with its own default.
        ''' Changing the fallback rule means changing every getter alike.
        ''' </summary>
        Public Property DataPoint1Color() As System.Drawing.Color
            Get
                ' FromOle reads the value as 0x00BBGGRR, with red in the low byte. So 128 gives
                ' R=128, G=0, B=0, and not a blue. Every default below uses the same byte order.
                If mvarDataPoint1Color.IsEmpty Then mvarDataPoint1Color = System.Drawing.ColorTranslator.FromOle(128)
                ' The default was written back to the field above, so a second read skips the
                ' conversion and returns the same stored Color.
                Return mvarDataPoint1Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' Assigning Color.Empty makes the next read return the default again. Any other
                ' color is kept as given, including Color.Black or a fully transparent one,
                ' because IsEmpty is true only for the Empty value and not for a zero ARGB value.
                mvarDataPoint1Color = value
            End Set
        End Property

        ''' <summary>
        ''' The defaults for 1 through 3 differ only in the red byte (128, 166 and 242), with green
        ''' and blue at zero.
        ''' </summary>
        Public Property DataPoint2Color() As System.Drawing.Color
            Get
                ' 166 is 0x0000A6, so the result is R=166, G=0, B=0 with alpha 255, since FromOle
                ' always yields an opaque color.
                If mvarDataPoint2Color.IsEmpty Then mvarDataPoint2Color = System.Drawing.ColorTranslator.FromOle(166)
                Return mvarDataPoint2Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint2Color = value
            End Set
        End Property

        Public Property DataPoint3Color() As System.Drawing.Color
            Get
                If mvarDataPoint3Color.IsEmpty Then mvarDataPoint3Color = System.Drawing.ColorTranslator.FromOle(242)
                Return mvarDataPoint3Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint3Color = value
            End Set
        End Property

        Public Property DataPoint4Color() As System.Drawing.Color
            Get
                ' 8947967 is 0x8888FF, and read with red in the low byte it gives R=255, G=136,
                ' B=136.
                If mvarDataPoint4Color.IsEmpty Then mvarDataPoint4Color = System.Drawing.ColorTranslator.FromOle(8947967)
                Return mvarDataPoint4Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint4Color = value
            End Set
        End Property

        Public Property DataPoint5Color() As System.Drawing.Color
            Get
                ' Every default here stays below 0x01000000, so FromOle reads it as a plain BGR
                ' color. A value with a high byte of 0x80 would instead be read as a system color
                ' index, so a new default must keep the top byte at zero.
                If mvarDataPoint5Color.IsEmpty Then mvarDataPoint5Color = System.Drawing.ColorTranslator.FromOle(16751615)
                Return mvarDataPoint5Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' Storing a color here leaves the other twenty properties untouched, since each
                ' one keeps its own field.
                mvarDataPoint5Color = value
            End Set
        End Property

        Public Property DataPoint6Color() As System.Drawing.Color
            Get
                ' This default and DataPoint5Color's differ only in green. 16734719 is 0xFF59FF
                ' (R=255, G=89, B=255), against 0xFF9BFF for DataPoint5Color.
                If mvarDataPoint6Color.IsEmpty Then mvarDataPoint6Color = System.Drawing.ColorTranslator.FromOle(16734719)
                Return mvarDataPoint6Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint6Color = value
            End Set
        End Property

        Public Property DataPoint7Color() As System.Drawing.Color
            Get
                ' 13959381 is 0xD500D5, so R and B are both 213 and G is 0. DataPoint8Color's
                ' 10420383 is 0x9F009F, the same shape at 159.
                If mvarDataPoint7Color.IsEmpty Then mvarDataPoint7Color = System.Drawing.ColorTranslator.FromOle(13959381)
                Return mvarDataPoint7Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint7Color = value
            End Set
        End Property

        Public Property DataPoint8Color() As System.Drawing.Color
            Get
                If mvarDataPoint8Color.IsEmpty Then mvarDataPoint8Color = System.Drawing.ColorTranslator.FromOle(10420383)
                Return mvarDataPoint8Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint8Color = value
            End Set
        End Property

        Public Property DataPoint9Color() As System.Drawing.Color
            Get
                ' 3037952 is 0x2E5B00. Its low byte is zero, so R=0, G=91, B=46.
                If mvarDataPoint9Color.IsEmpty Then mvarDataPoint9Color = System.Drawing.ColorTranslator.FromOle(3037952)
                Return mvarDataPoint9Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint9Color = value
            End Set
        End Property

        Public Property DataPoint10Color() As System.Drawing.Color
            Get
                ' 5283584 is 0x509F00, which again leaves red at zero: R=0, G=159, B=80.
                If mvarDataPoint10Color.IsEmpty Then mvarDataPoint10Color = System.Drawing.ColorTranslator.FromOle(5283584)
                Return mvarDataPoint10Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint10Color = value
            End Set
        End Property

        Public Property DataPoint11Color() As System.Drawing.Color
            Get
                ' 8716041 is 0x84FF09, read back to front as R=9, G=255, B=132.
                If mvarDataPoint11Color.IsEmpty Then mvarDataPoint11Color = System.Drawing.ColorTranslator.FromOle(8716041)
                Return mvarDataPoint11Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint11Color = value
            End Set
        End Property

        Public Property DataPoint12Color() As System.Drawing.Color
            Get
                If mvarDataPoint12Color.IsEmpty Then mvarDataPoint12Color = System.Drawing.ColorTranslator.FromOle(13303701)
                Return mvarDataPoint12Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint12Color = value
            End Set
        End Property

        Public Property DataPoint13Color() As System.Drawing.Color
            Get
                ' 11206655 is 0xAAFFFF, giving R=255, G=255, B=170. DataPoint14Color's 6488063
                ' (0x62FFFF) keeps R and G at 255 and lowers B to 98.
                If mvarDataPoint13Color.IsEmpty Then mvarDataPoint13Color = System.Drawing.ColorTranslator.FromOle(11206655)
                Return mvarDataPoint13Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint13Color = value
            End Set
        End Property

        Public Property DataPoint14Color() As System.Drawing.Color
            Get
                If mvarDataPoint14Color.IsEmpty Then mvarDataPoint14Color = System.Drawing.ColorTranslator.FromOle(6488063)
                Return mvarDataPoint14Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint14Color = value
            End Set
        End Property

        Public Property DataPoint15Color() As System.Drawing.Color
            Get
                ' The defaults for 15 through 18 all fit in two bytes, so their blue is zero.
                ' 56797 is 0xDDDD, giving R=221, G=221, B=0.
                If mvarDataPoint15Color.IsEmpty Then mvarDataPoint15Color = System.Drawing.ColorTranslator.FromOle(56797)
                Return mvarDataPoint15Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint15Color = value
            End Set
        End Property

        Public Property DataPoint16Color() As System.Drawing.Color
            Get
                If mvarDataPoint16Color.IsEmpty Then mvarDataPoint16Color = System.Drawing.ColorTranslator.FromOle(35980)
                Return mvarDataPoint16Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint16Color = value
            End Set
        End Property

        Public Property DataPoint17Color() As System.Drawing.Color
            Get
                ' 17028 is 0x4284, so R=132 and G=66, because the low byte is red and not the high
                ' one.
                If mvarDataPoint17Color.IsEmpty Then mvarDataPoint17Color = System.Drawing.ColorTranslator.FromOle(17028)
                Return mvarDataPoint17Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint17Color = value
            End Set
        End Property

        Public Property DataPoint18Color() As System.Drawing.Color
            Get
                ' 28895 is 0x70DF, giving R=223, G=112, B=0.
                If mvarDataPoint18Color.IsEmpty Then mvarDataPoint18Color = System.Drawing.ColorTranslator.FromOle(28895)
                Return mvarDataPoint18Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint18Color = value
            End Set
        End Property

        Public Property DataPoint19Color() As System.Drawing.Color
            Get
                ' 3381759 is 0x3399FF, giving R=255, G=153, B=51.
                If mvarDataPoint19Color.IsEmpty Then mvarDataPoint19Color = System.Drawing.ColorTranslator.FromOle(3381759)
                Return mvarDataPoint19Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint19Color = value
            End Set
        End Property

        Public Property DataPoint20Color() As System.Drawing.Color
            Get
                ' 10801663 is 0xA4D1FF, giving R=255, G=209, B=164.
                If mvarDataPoint20Color.IsEmpty Then mvarDataPoint20Color = System.Drawing.ColorTranslator.FromOle(10801663)
                Return mvarDataPoint20Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint20Color = value
            End Set
        End Property

        Public Property DataPoint21Color() As System.Drawing.Color
            Get
                ' 12058551 is 0xB7FFB7, so R and B are both 183 and G is 255.
                If mvarDataPoint21Color.IsEmpty Then mvarDataPoint21Color = System.Drawing.ColorTranslator.FromOle(12058551)
                Return mvarDataPoint21Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                mvarDataPoint21Color = value
            End Set
        End Property

    End Class

End Namespace
