' Supplies the colors this segmentation control draws with, chosen from a ColorSchemaEnum value.
' Each property is a Select Case over that value, and each branch returns the Drawing.Color
' produced by one parameterless helper for that schema family. BackColor1 and BackColor2 read the
' mvarColorSchema field directly. The Root, Data and Parent properties instead switch on the value
' SARoYOv7B6o4YlkZv6d returns for this control. No property stores a result, so they can be read
' in any order, and a schema change shows up on the next read.
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports System.Resources
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Common.Win
Imports Cydalio.Common.Constants

Namespace BIAnalysis.Segmentation

    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements Cydalio.Common.ILocalization, Cydalio.Olap.Data.IOlapInfo, Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Win.OLAP.INewWindow, Cydalio.Common.ILicense, Cydalio.Solutions.IQueryHistory, Cydalio.Common.IImageList

#Region "Defines"

#Region "IColorSchema"

        ''' <summary>
        ''' The Blue schemas are not listed here, so they fall to Case Else, along with any other
        ''' schema value. Black is split by version, so Office2007Black and Office2010Black call
        ''' different helpers. Silver is not split: both Silver versions share one helper.
        ''' </summary>
        Public Property BackColor1 As Drawing.Color
            Get
                Select Case mvarColorSchema
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return OPntervYwIcjJNMcWYJ()
                    Case ColorSchemaEnum.Office2007Black
                        Return rO2ne7vKd8Z83SEXg4n()
                    Case ColorSchemaEnum.Office2010Black
                        Return ASchwuv9ulQstsdSWxk()
                    Case Else
                        Return JqdUMfvmV2rwV5PThCK()
                End Select
            End Get
            Set(ByVal Value As Drawing.Color)

            End Set
        End Property

        ''' <summary>
        ''' For Blue, Silver and Black this returns the same helper result as BackColor1. For
        ''' example, Office2010Blue falls to Case Else in BackColor1 and calls JqdUMfvmV2rwV5PThCK,
        ''' and here it matches the first Case and calls the same helper. There is no Case Else, so
        ''' a schema outside the six listed leaves the getter returning Nothing, the default value
        ''' of the Color structure. That unlisted case is the only place the two properties can
        ''' differ.
        ''' </summary>
        Public Property BackColor2 As Drawing.Color
            Get
                Select Case mvarColorSchema
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return JqdUMfvmV2rwV5PThCK()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return OPntervYwIcjJNMcWYJ()
                    Case ColorSchemaEnum.Office2007Black
                        Return rO2ne7vKd8Z83SEXg4n()
                    Case ColorSchemaEnum.Office2010Black
                        Return ASchwuv9ulQstsdSWxk()
                End Select
            End Get
            Set(ByVal Value As Drawing.Color)

            End Set
        End Property

        ''' <summary>
        ''' Each family's 2007 and 2010 versions share one helper, so both Black schemas give the
        ''' same color here, unlike BackColor1 and BackColor2. Only the six named schema values are
        ''' matched; any other value exits the Select and yields the default Color. The same
        ''' matching holds for every back and border property below.
        ''' </summary>
        Public ReadOnly Property RootBackColor1 As Drawing.Color
            Get
                ' The schema is fetched through SARoYOv7B6o4YlkZv6d(Me) on every read rather than
                ' from mvarColorSchema.
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return NCccDRvJpmch9vBLdJg()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return i6hnfkvigtTtNadsZNv()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return N4K9t2vPq442unkULgU()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Same schema grouping as RootBackColor1, with a separate helper per family, so the two
        ''' root colors can be set apart per schema.
        ''' </summary>
        Public ReadOnly Property RootBackColor2 As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return KwqdKIvt9GEwAaSr00q()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return vmpYWxvfXr534x4aYaW()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return a2ACm6vyvNfcoyyPjJo()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The border follows the same three-family mapping, so the root border and root fills
        ''' always come from the same family for a given schema value.
        ''' </summary>
        Public ReadOnly Property RootBorderColor As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return AQcyeFvhlx0WqQnlsJi()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return kO2I3Uvcu9vRrJEBmyy()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return IJiFrrv2AFovKgO8xI1()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Blue is not listed, so Blue and every unlisted schema reach Case Else and get
        ''' FmRivSvWSUTETFGHY1b. Unlike the back and border properties, this getter always returns a
        ''' helper result.
        ''' </summary>
        Public ReadOnly Property RootForeColor As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return cSo8iovN3priCmNZsIS()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return iJaFy2vVDm7wUOf4ekH()
                    Case Else
                        Return FmRivSvWSUTETFGHY1b()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Same Blue, Silver and Black pairing as the root colors, through a separate set of
        ''' helpers for data cells.
        ''' </summary>
        Public ReadOnly Property DataBackColor1 As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return tQB0LxvwkC2oYjZkXLZ()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return Aqqql5vBML9Nwqvdmji()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return yv6iJ2vDwVPZ7t8TbqK()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The second data fill uses its own helper per family and, like the other fill properties,
        ''' returns the default Color for a schema outside the six named.
        ''' </summary>
        Public ReadOnly Property DataBackColor2 As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return nepcy0vSYxXum2XUvpb()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return dOKif3vA6Nv198jwZZH()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return q3gvwIvgnCFiFgAg54R()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Each Black schema maps to WepiAFvFQ490SvLaxtq, each Silver to DG3ef3vRg7bYpJyCDXo, and
        ''' each Blue to AQItNAv3hFipCSSV4BR.
        ''' </summary>
        Public ReadOnly Property DataBorderColor As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return AQItNAv3hFipCSSV4BR()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return DG3ef3vRg7bYpJyCDXo()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return WepiAFvFQ490SvLaxtq()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' As with RootForeColor, Blue and any unlisted schema share Case Else, so this always
        ''' yields a helper's color.
        ''' </summary>
        Public ReadOnly Property DataForeColor As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return PIc9EFvQYXoUwcB0lVC()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return Fe0UfZvnPo2AxpkOwse()
                    Case Else
                        Return xDMDg0vsLm3KHyI4PH9()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The parent colors repeat the root and data pattern with their own helpers: one per
        ''' family, shared by the 2007 and 2010 versions.
        ''' </summary>
        Public ReadOnly Property ParentBackColor1 As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return sQAecdv6PEt1AuEdoCL()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return HkiQAKvIRqFWe156yyc()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return XxTwktvXsdlbxBrkDTh()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The second parent fill pairs with ParentBackColor1, and both are chosen from the same
        ''' schema value on each read.
        ''' </summary>
        Public ReadOnly Property ParentBackColor2 As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return yijNqDvMRYGSkhT876D()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return owuZMJveNAmikA8RsN4()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return ianjn2vTZEFi9x8VCBZ()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' With no Case Else, an unmatched schema gives the default Color here too, as for the
        ''' other border properties.
        ''' </summary>
        Public ReadOnly Property ParentBorderColor As Drawing.Color
            Get
                Select Case SARoYOv7B6o4YlkZv6d(Me)
                    Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                        Return nHtXKcvzjoTBunmtkPJ()
                    Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                        Return vQfpcZY5DJa5r4yRJGZ()
                    Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                        Return eFiopKYaAGGG60F7DGk()
                End Select
            End Get
        End Property

#End Region
#End Region

    End Class

End Namespace
