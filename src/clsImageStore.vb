Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' Keeps the photos of accepted containers for a deferred upload, one JPEG file a photo, named by
''' container ID and side, in Settings.ActiveStillageImageStorePath (or a folder beside the
''' settings when that is empty).
''' </summary>
Public Class clsImageStore

    Private Shared ReadOnly ms_astrSides() As String = {"Side1", "Side2", "Side3", "Side4", "Top"}

    ''' <summary>
    ''' Encodes the photo as JPEG at Settings.UploadImageQuality percent.
    ''' </summary>
    Public Shared Function ImageToByteArray(ByVal bmpImage As Bitmap) As Byte()
        Dim icJpeg As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(icCodec) icCodec.FormatID = ImageFormat.Jpeg.Guid)

        Using epParameters As New EncoderParameters(1)
            epParameters.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, CLng(Settings.UploadImageQuality))
            Using msImage As New MemoryStream
                bmpImage.Save(msImage, icJpeg, epParameters)
                Return msImage.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A photo that is Nothing (a side whose camera is disabled) is not stored.
    ''' </summary>
    Public Sub StoreImages(ByVal intContainerID As Integer, ByVal bmpImage1 As Bitmap, ByVal bmpImage2 As Bitmap, ByVal bmpImage3 As Bitmap, ByVal bmpImage4 As Bitmap, ByVal bmpImage5 As Bitmap)
        Dim abmpImages() As Bitmap = {bmpImage1, bmpImage2, bmpImage3, bmpImage4, bmpImage5}

        Directory.CreateDirectory(StorePath)
        For intSide As Integer = 0 To abmpImages.Length - 1
            If abmpImages(intSide) IsNot Nothing Then
                File.WriteAllBytes(GetImageFile(intContainerID, intSide), ImageToByteArray(abmpImages(intSide)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives back the photos in the order stored, each Nothing where none was stored.
    ''' </summary>
    Public Sub LoadImagesData(ByVal intContainerID As Integer, ByRef abytSide1() As Byte, ByRef abytSide2() As Byte, ByRef abytSide3() As Byte, ByRef abytSide4() As Byte, ByRef abytTop() As Byte)
        abytSide1 = LoadImageData(intContainerID, 0)
        abytSide2 = LoadImageData(intContainerID, 1)
        abytSide3 = LoadImageData(intContainerID, 2)
        abytSide4 = LoadImageData(intContainerID, 3)
        abytTop = LoadImageData(intContainerID, 4)
    End Sub

    Public Sub RemoveContainer(ByVal intContainerID As Integer)
        For intSide As Integer = 0 To ms_astrSides.Length - 1
            File.Delete(GetImageFile(intContainerID, intSide))
        Next
    End Sub

    Private Function LoadImageData(ByVal intContainerID As Integer, ByVal intSide As Integer) As Byte()
        Dim strFile As String = GetImageFile(intContainerID, intSide)
        If File.Exists(strFile) Then Return File.ReadAllBytes(strFile)
        Return Nothing
    End Function

    Private Function GetImageFile(ByVal intContainerID As Integer, ByVal intSide As Integer) As String
        Return Path.Combine(StorePath, intContainerID.ToString & "_" & ms_astrSides(intSide) & ".jpg")
    End Function

    Private ReadOnly Property StorePath As String
        Get
            If String.IsNullOrEmpty(Settings.ActiveStillageImageStorePath) Then
                Return Path.Combine(clsSettings.SettingsPath, "Images")
            End If
            Return Settings.ActiveStillageImageStorePath
        End Get
    End Property

End Class
