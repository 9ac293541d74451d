Imports System.Globalization
Imports Xunit

' R5: images and localized strings from the library's resources.
Public Class ResourcesTests
    ''' <summary>
    ''' Checks both culture forms, a culture name string and a CultureInfo, against the generated
    ''' typed property, which takes no culture.
    ''' </summary>
    <Fact>
    Public Sub ImagesLoadAsBitmapsAndStringsComeByKeyAndCulture()
        ' A positive width shows the byte resource was decoded into an image, and Using disposes
        ' that bitmap.
        Using bmp = resmanager.images.ImageFromByte(resources.images._72_campaigns)
            Assert.True(bmp.Width > 0)
        End Using
        Assert.Equal("Squilla a tutti", resmanager.strings.get("ringall", "it-IT"))
        Assert.Equal("Bonifico bancario", resmanager.strings.get("BANKTRANSFER", CultureInfo.InvariantCulture))
        Assert.Equal("Fattura proforma", resources.strings._fattura_proforma)
    End Sub

    <Fact>
    Public Sub UnknownKeyGivesNothingAndNonBytesAreRefused()
        Assert.Null(resmanager.strings.get("no_such_key", "en-US"))
        ' A String passed where bytes are expected must fail with a cast error rather than give
        ' Nothing.
        Assert.Throws(Of InvalidCastException)(Function() resmanager.images.ImageFromByte("not bytes"))
    End Sub
End Class
