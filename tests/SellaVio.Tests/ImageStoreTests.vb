Imports System.Drawing.Imaging

Public Class ImageStoreTests
    Inherits StationTest

    ''' <summary>
    ''' Fills a 320x240 bitmap with one colour and adds text and an ellipse, so the JPEG encoder has
    ''' detail and quality changes the output size.
    ''' </summary>
    Private Shared Function Photo(clrColor As Color) As Bitmap
        Dim bmpPhoto As New Bitmap(320, 240)
        Using g As Graphics = Graphics.FromImage(bmpPhoto)
            g.Clear(clrColor)
            g.DrawString("photo", SystemFonts.DefaultFont, Brushes.White, 10, 10)
            g.DrawEllipse(Pens.Yellow, 40, 40, 200, 120)
        End Using
        Return bmpPhoto
    End Function

    <Fact>
    Public Sub ImageToByteArrayGivesJpegAtTheSetQuality()
        ' The test expects ImageToByteArray to read the quality from the global Settings at call
        ' time, so the setting is changed before each call.
        Settings.UploadImageQuality = 95
        Dim abytHigh As Byte() = clsImageStore.ImageToByteArray(Photo(Color.Blue))
        Settings.UploadImageQuality = 10
        Dim abytLow As Byte() = clsImageStore.ImageToByteArray(Photo(Color.Blue))

        Using imgDecoded As Image = Image.FromStream(New MemoryStream(abytHigh))
            Assert.Equal(ImageFormat.Jpeg.Guid, imgDecoded.RawFormat.Guid)
            Assert.Equal(New Size(320, 240), imgDecoded.Size)
        End Using
        ' The same picture at quality 10 must encode smaller than at quality 95.
        Assert.True(abytLow.Length < abytHigh.Length)
    End Sub

    <Fact>
    Public Sub StoredImagesLoadBackUntilRemoved()
        Dim abytSide1 As Byte() = Nothing, abytSide2 As Byte() = Nothing, abytSide3 As Byte() = Nothing
        ' abytTop starts as {1}, so finding Nothing afterwards shows LoadImagesData overwrites an
        ' empty slot instead of leaving it alone.
        Dim abytSide4 As Byte() = Nothing, abytTop As Byte() = {1}

        ' Container 7 gets photos only for sides 1 and 3, and the other three slots are passed as
        ' Nothing.
        ImageStore.StoreImages(7, Photo(Color.Red), Nothing, Photo(Color.Green), Nothing, Nothing)
        ImageStore.LoadImagesData(7, abytSide1, abytSide2, abytSide3, abytSide4, abytTop)

        Using imgSide3 As Image = Image.FromStream(New MemoryStream(abytSide3))
            ' Pixel (300,230) lies outside the text and the ellipse, so its green channel shows
            ' that side 3 holds the green photo and not the red one.
            Assert.True(imgSide3.Width = 320 AndAlso CType(imgSide3, Bitmap).GetPixel(300, 230).G > 100)
        End Using
        Assert.NotNull(abytSide1)
        Assert.Null(abytSide2)
        Assert.Null(abytSide4)
        Assert.Null(abytTop)

        ' After RemoveContainer, the same load gives Nothing for the slots that had data before.
        ImageStore.RemoveContainer(7)
        ImageStore.LoadImagesData(7, abytSide1, abytSide2, abytSide3, abytSide4, abytTop)
        Assert.Null(abytSide1)
        Assert.Null(abytSide3)
    End Sub

End Class
