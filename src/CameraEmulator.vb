' Simulates five cameras, each returning a black 1024x768 24-bit bitmap with its label centred in
' white. TakePhoto queues CreateImage on the thread pool and returns at once. The image is drawn,
' encoded as BMP bytes and handed to OnCaptureSuccess from that pool thread. Opening, closing and
' disposing do nothing, so photos can be taken at any time.
Imports System.Drawing.Imaging
Public Class CameraEmulator
    Inherits Camera

    Const FONT_SIZE As Integer = 56

    Private m_strName As String
    Private m_intWidth As Integer
    Private m_intHeight As Integer

    ''' <summary>
    ''' Each call creates new instances: four sides and a top, all the same size.
    ''' </summary>
    Public Shared Function GetCaptureDevices() As List(Of Camera)
        Dim lstCaptureDevices As New List(Of Camera)
        lstCaptureDevices.Add(New CameraEmulator("Side 1", 1024, 768))
        lstCaptureDevices.Add(New CameraEmulator("Side 2", 1024, 768))
        lstCaptureDevices.Add(New CameraEmulator("Side 3", 1024, 768))
        lstCaptureDevices.Add(New CameraEmulator("Side 4", 1024, 768))
        lstCaptureDevices.Add(New CameraEmulator("Top", 1024, 768))
        Return lstCaptureDevices
    End Function

    Private Sub New(strName As String, intWidth As Integer, intHeight As Integer)
        m_strName = strName
        m_intWidth = intWidth
        m_intHeight = intHeight

        DeviceName = "Emulator: " & strName
    End Sub


    Public Overrides Sub CloseDevice()
    End Sub

    Protected Overrides Sub DoDispose()
    End Sub

    Public Overrides Sub OpenDevice()
    End Sub

    Public Overrides Sub TakePhoto()
        Threading.ThreadPool.QueueUserWorkItem(AddressOf CreateImage)
    End Sub

    Private Sub CreateImage(o As Object)

        Dim bytaImageData As Byte()
        Using bmpImage As New Bitmap(m_intWidth, m_intHeight, PixelFormat.Format24bppRgb)

            ' Mono's GDI+ crashes on text drawn on several threads at once, so one camera draws at a time.
            SyncLock GetType(CameraEmulator)
                Using gfxImage As Graphics = Graphics.FromImage(bmpImage)
                    gfxImage.Clear(Color.Black)

                    Using fntFont As Font = New Font(FontFamily.GenericMonospace, FONT_SIZE)
                        Dim sizeText As SizeF = gfxImage.MeasureString(m_strName, fntFont, New SizeF(m_intWidth, m_intHeight))
                        ' Centres the text; for example, a measured width of 300 on a 1024-wide
                        ' image gives x = (1024 - 300) / 2 = 362.
                        Dim ptText As PointF = New PointF((m_intWidth - sizeText.Width) / 2, (m_intHeight - sizeText.Height) / 2)
                        Using sbBrushText As SolidBrush = New SolidBrush(Color.White)
                            gfxImage.DrawString(m_strName, fntFont, sbBrushText, ptText)
                        End Using
                    End Using

                End Using
            End SyncLock

            ' Encoding runs after the lock is released, so only the drawing is serialised across
            ' cameras.
            Using stmImage As New System.IO.MemoryStream
                bmpImage.Save(stmImage, ImageFormat.Bmp)
                bytaImageData = stmImage.ToArray
            End Using

        End Using
        ' Runs on the pool thread, so handlers must not assume they are on the thread that called
        ' TakePhoto.
        OnCaptureSuccess(bytaImageData)

    End Sub

End Class
