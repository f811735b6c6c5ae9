' Checks that a ResetCulture subclass takes the specific culture of the language passed to its
' constructor, and takes a new culture when its Languages property is set later.
Imports Xunit
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP

''' <summary>
''' A localized component takes the specific culture of the language it is given.
''' </summary>
Public Class CultureTests

    <Fact>
    Public Sub EachLanguageSetPointsTheComponentAtItsOwnCulture()
        Dim Component As New LocalizedComponent(LanguageEnum.Danish)
        Assert.Equal("da-DK", Component.Culture.Name)

        Component.Languages = LanguageEnum.PortugueseBrazil
        Assert.Equal("pt-BR", Component.Culture.Name)
    End Sub

    ''' <summary>
    ''' Exposes the inherited mvarCulture field, which the test has no other way to read.
    ''' </summary>
    Private Class LocalizedComponent
        Inherits ResetCulture

        Public Sub New(ByVal MyLanguage As LanguageEnum)
            MyBase.New(MyLanguage)
        End Sub

        Public ReadOnly Property Culture As Globalization.CultureInfo
            Get
                Return mvarCulture
            End Get
        End Property
    End Class

End Class
