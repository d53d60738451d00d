Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports DirectShowLib



Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' Wraps one DirectShow video input device. The graph runs capture filter, then sample grabber,
''' then null renderer. Each frame that CaptureCallback lets through is turned into BMP file bytes
''' and passed to OnCaptureSuccess.
''' </summary>
Public Class CameraDirectShow
    Inherits Camera


    ''' <summary>
    ''' WithEvents ties BitmapCaptured to m_ccStill_BitmapCaptured. The same callback object is
    ''' handed to the grabber in Initialize, so it must live as long as the graph runs.
    ''' </summary>
    Private WithEvents m_ccStill As New CaptureCallback

    Private m_ddDevice As DsDevice

    Private m_cgbBuilder As ICaptureGraphBuilder2       ' DirectShow Capture Graph
    Private m_fgGraph As IFilterGraph2 = Nothing        ' DirectShow Filter Graph
    Private m_mcMediaCtrl As IMediaControl = Nothing    ' DirectShow Media Control

    Private m_bfCaptureFilter As IBaseFilter            ' Camera capture Filter
    Private m_sgGrabber As ISampleGrabber               ' SampleGrabber Filter
    Private m_bfNullRender As IBaseFilter               ' NullRenderer Filter
    Private m_bfNullRender2 As IBaseFilter              ' second NullRenderer

    ' Pins
    Private m_pCapturePin As IPin
    Private m_pVideoPin As IPin


    Private m_bRunning As Boolean = False   ' True if the camera is taking pictures

    ''' <summary>
    ''' Returns one unopened camera per device in the VideoInputDevice category, or an empty list
    ''' when none is attached.
    ''' </summary>
    Public Shared Function GetCaptureDevices() As List(Of CameraDirectShow)
        Dim lstCaptureDevices As New List(Of CameraDirectShow)
        For Each ddDevice As DsDevice In DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice)
            lstCaptureDevices.Add(New CameraDirectShow(ddDevice))
        Next
        Return lstCaptureDevices
    End Function

    Public Sub New(ddDevice As DirectShowLib.DsDevice)
        m_ddDevice = ddDevice
        ' The device path is part of the name, so two cameras of the same model still get distinct
        ' names.
        DeviceName = "DirectShow: " & m_ddDevice.Name & " (" & m_ddDevice.DevicePath & ")"
    End Sub

    ''' <summary>
    ''' Pins are released before Stop, and only while a media control exists. Any exception from
    ''' that block is dropped, and the graph is released either way.
    ''' </summary>
    Public Overrides Sub CloseDevice()
        Try
            If m_mcMediaCtrl IsNot Nothing Then
                If m_pCapturePin IsNot Nothing Then
                    Marshal.ReleaseComObject(m_pCapturePin)
                    m_pCapturePin = Nothing
                End If

                If m_pVideoPin IsNot Nothing Then
                    Marshal.ReleaseComObject(m_pVideoPin)
                    m_pVideoPin = Nothing
                End If


                ' Stop will close the camera connection
                m_mcMediaCtrl.Stop()
                m_mcMediaCtrl = Nothing


                m_bRunning = False
            End If
        Catch ex As Exception
            ' There is a very good chance that you'll get an exception when Stop is called and 
            ' VMR9 is being used. Just ignore it.
        End Try

        If m_fgGraph IsNot Nothing Then
            Marshal.ReleaseComObject(m_fgGraph)
            m_fgGraph = Nothing
        End If


    End Sub

    Protected Overrides Sub DoDispose()
    End Sub

    ''' <summary>
    ''' The order matters. Filters and pins must exist before Initialize can set formats and connect
    ''' them, and Run starts the streaming that feeds SampleCB. A failing HRESULT throws.
    ''' </summary>
    Public Overrides Sub OpenDevice()
        BuildFilterGraph()
        Initialize()
        DsError.ThrowExceptionForHR(m_mcMediaCtrl.Run())

    End Sub

    Public Overrides Sub TakePhoto()
        Dim amvc As IAMVideoControl = TryCast(m_bfCaptureFilter, IAMVideoControl)

        If amvc IsNot Nothing Then
            Dim vcFlags As VideoControlFlags

            ' GetCaps reports which modes the still pin supports.
            DsError.ThrowExceptionForHR(amvc.GetCaps(m_pCapturePin, vcFlags))

            ' Hardware triggering serves only a separate still pin; the grabber on the capture
            ' stream needs the software trigger.
            If (vcFlags And VideoControlFlags.Trigger) <> 0 AndAlso m_pVideoPin IsNot Nothing Then
                ' Need to set the flag.  
                DsError.ThrowExceptionForHR(amvc.GetMode(m_pCapturePin, vcFlags))
                DsError.ThrowExceptionForHR(amvc.SetMode(m_pCapturePin, vcFlags Or VideoControlFlags.Trigger))
            Else
                ' Without hardware triggering, the next frame reaching SampleCB is taken as the
                ' still.
                m_ccStill.Trigger()
            End If

        Else
            ' Without IAMVideoControl there is no hardware trigger.
            m_ccStill.Trigger()
        End If

    End Sub


    ''' <summary>
    ''' Adds the filters but connects nothing; Initialize does the connecting. On failure, the pins
    ''' and filters made so far are released and the exception is rethrown.
    ''' </summary>
    Private Sub BuildFilterGraph()
        Try
            m_fgGraph = New FilterGraph()
            m_mcMediaCtrl = CType(m_fgGraph, IMediaControl)

            ' Get the ICaptureGraphBuilder2
            m_cgbBuilder = DirectCast(New CaptureGraphBuilder2(), ICaptureGraphBuilder2)

            ' SampleGrabber
            m_sgGrabber = DirectCast(New SampleGrabber(), ISampleGrabber)

            ' Configure the GraphBuilder
            DsError.ThrowExceptionForHR(m_cgbBuilder.SetFiltergraph(DirectCast(m_fgGraph, IGraphBuilder)))

            ' Add the video device
            DsError.ThrowExceptionForHR(m_fgGraph.AddSourceFilterForMoniker(m_ddDevice.Mon, Nothing, m_ddDevice.Name, m_bfCaptureFilter))

            ' Find Capture and Still pin
            m_pVideoPin = DsFindPin.ByCategory(m_bfCaptureFilter, PinCategory.Capture, 0)
            ' The still pin is optional. Without one, the capture pin takes its place and
            ' m_pVideoPin becomes Nothing. From here on, m_pVideoPin IsNot Nothing means the
            ' device has a separate still pin.
            m_pCapturePin = DsFindPin.ByCategory(m_bfCaptureFilter, PinCategory.Still, 0)

            If m_pCapturePin Is Nothing Then
                m_pCapturePin = m_pVideoPin
                m_pVideoPin = Nothing
            End If

            DsError.ThrowExceptionForHR(m_fgGraph.AddFilter(DirectCast(m_sgGrabber, IBaseFilter), "Ds.NET Grabber"))

            ' Add the Null renderer
            m_bfNullRender = DirectCast(New NullRenderer(), IBaseFilter)
            DsError.ThrowExceptionForHR(m_fgGraph.AddFilter(m_bfNullRender, "Null Renderer"))

            ' If m_pVideoPin is not NULL, then see if it can be connected to the sample grabber.
            If m_pVideoPin IsNot Nothing Then
                ' A second renderer is needed only with two pins. The capture stream goes to the
                ' first renderer, and the still stream goes through the grabber to this one.
                m_bfNullRender2 = DirectCast(New NullRenderer(), IBaseFilter)
                DsError.ThrowExceptionForHR(m_fgGraph.AddFilter(m_bfNullRender2, "Null Renderer"))
            End If
        Catch ex As Exception
            If m_pVideoPin IsNot Nothing Then
                Marshal.ReleaseComObject(m_pVideoPin)
                m_pVideoPin = Nothing
            End If

            If m_pCapturePin IsNot Nothing Then
                Marshal.ReleaseComObject(m_pCapturePin)
                m_pCapturePin = Nothing
            End If

            If m_bfNullRender2 IsNot Nothing Then
                Marshal.ReleaseComObject(m_bfNullRender2)
                m_bfNullRender2 = Nothing
            End If

            If m_bfNullRender IsNot Nothing Then
                Marshal.ReleaseComObject(m_bfNullRender)
                m_bfNullRender = Nothing
            End If

            If m_sgGrabber IsNot Nothing Then
                Marshal.ReleaseComObject(m_sgGrabber)
                m_sgGrabber = Nothing
            End If

            If m_bfCaptureFilter IsNot Nothing Then
                Marshal.ReleaseComObject(m_bfCaptureFilter)
                m_bfCaptureFilter = Nothing
            End If
            ' A bare Throw keeps the original stack trace.
            Throw
        End Try

    End Sub


    ''' <summary> Set the options on the sample grabber </summary>
    Private Sub Initialize()
        Dim hr As Integer
        Dim mtPinType As AMMediaType

        ' Configure the formats of the pins
        If TypeOf m_pCapturePin Is IAMStreamConfig Then
            ' Use the media type with the largest image size
            mtPinType = GetBestMediaType()
            ' The still pin (or the capture pin standing in for it) gets the largest image. The
            ' format is set before RenderStream because the pins are not yet connected at that
            ' point.
            SetStreamFormat(DirectCast(m_pCapturePin, IAMStreamConfig), mtPinType)
            DsUtils.FreeAMMediaType(mtPinType)
            If m_pVideoPin IsNot Nothing Then
                If Not (TypeOf m_pVideoPin Is IAMStreamConfig) Then
                    Throw New Exception("Failed to get IAMStreamConfig")
                End If

                ' Use the media type with the smallest data rate
                mtPinType = GetSmallestCaptureFormat()
                SetStreamFormat(DirectCast(m_pVideoPin, IAMStreamConfig), mtPinType)
                DsUtils.FreeAMMediaType(mtPinType)
            End If
        Else
            Throw New Exception("Failed to get IAMStreamConfig")
        End If


        Dim avcConfig As IAMVideoControl = TryCast(m_bfCaptureFilter, IAMVideoControl)
        If avcConfig IsNot Nothing Then
            Dim vcFlags As VideoControlFlags

            DsError.ThrowExceptionForHR(avcConfig.GetCaps(m_pCapturePin, vcFlags))

            ' If we have an avcConfig, and it supports vertical flipping.
            If (vcFlags And VideoControlFlags.FlipVertical) <> 0 Then
                DsError.ThrowExceptionForHR(avcConfig.GetMode(m_pCapturePin, vcFlags))
                ' Writes None, clearing every flag on the still pin including FlipVertical.
                ' BitmapCaptured does the row reversal itself.
                DsError.ThrowExceptionForHR(avcConfig.SetMode(m_pCapturePin, VideoControlFlags.None))
            End If

        End If


        ' Create the Media Type for the Sample Grabber
        mtPinType = New AMMediaType()
        ' The grabber accepts only uncompressed 24-bit RGB described by a VideoInfo header.
        ' RenderStream can insert a converter to reach it, and BitmapCaptured relies on 3 bytes
        ' per pixel.
        mtPinType.majorType = MediaType.Video
        mtPinType.subType = MediaSubType.RGB24
        mtPinType.formatType = FormatType.VideoInfo
        hr = m_sgGrabber.SetMediaType(mtPinType)
        DsError.ThrowExceptionForHR(hr)

        DsUtils.FreeAMMediaType(mtPinType)

        ' Configure the samplegrabber
        hr = m_sgGrabber.SetOneShot(False)
        DsError.ThrowExceptionForHR(hr)
        hr = m_sgGrabber.SetCallback(m_ccStill, 0)
        DsError.ThrowExceptionForHR(hr)
        m_sgGrabber.SetBufferSamples(False)

        ' A separate still pin only emits stills, so every grabbed sample is wanted. When the
        ' grabber sits on the continuous capture stream, only the first frame after Trigger is
        ' delivered.
        m_ccStill.RequireTriggerCall = m_pVideoPin Is Nothing

        ' Connect up the Filter Graph
        If m_pVideoPin IsNot Nothing Then
            ' Connect the capture pin to the NullRender
            DsError.ThrowExceptionForHR(m_cgbBuilder.RenderStream(PinCategory.Capture, MediaType.Video, m_bfCaptureFilter, Nothing, m_bfNullRender))

            ' Connect up the other Capture pin to SampleGrabber and NullRender
            DsError.ThrowExceptionForHR(m_cgbBuilder.RenderStream(PinCategory.Still, MediaType.Video, m_bfCaptureFilter, m_sgGrabber, m_bfNullRender2))
        Else
            ' Connect the capture pin to the SampleGrabber and NullRenderer so that we can trigger the still capture
            DsError.ThrowExceptionForHR(m_cgbBuilder.RenderStream(PinCategory.Capture, MediaType.Video, m_bfCaptureFilter, m_sgGrabber, m_bfNullRender))
        End If

        ' Get the media type from the SampleGrabber
        mtPinType = New AMMediaType()
        ' The real frame size is fixed only once the pins are connected, so it is read after
        ' RenderStream.
        hr = m_sgGrabber.GetConnectedMediaType(mtPinType)
        DsError.ThrowExceptionForHR(hr)

        ' Set a whole bunch of properties from the sample grabbers current media type
        Dim vhHeader As VideoInfoHeader = New VideoInfoHeader()
        Marshal.PtrToStructure(Of VideoInfoHeader)(mtPinType.formatPtr, vhHeader)
        m_ccStill.Width = vhHeader.BmiHeader.Width
        m_ccStill.Height = vhHeader.BmiHeader.Height
        m_ccStill.Bits = vhHeader.BmiHeader.BitCount
        ' Compression is set only here; SampleCB refreshes width, height and bits per sample but
        ' not this.
        m_ccStill.Compression = vhHeader.BmiHeader.Compression
        DsUtils.FreeAMMediaType(mtPinType)
    End Sub

    ''' <summary>
    ''' Applies a format to an unconnected pin and reads it back. A failing HRESULT from either call
    ''' throws.
    ''' </summary>
    Private Sub SetStreamFormat(scConfig As IAMStreamConfig, amtType As AMMediaType)
        Dim mtPinType As AMMediaType = Nothing

        ' Set the new Stream format to the scConfig
        DsError.ThrowExceptionForHR(scConfig.SetFormat(amtType))

        ' Get the Media Type
        DsError.ThrowExceptionForHR(scConfig.GetFormat(mtPinType))

        'get the header
        Dim vhHeader As VideoInfoHeader = New VideoInfoHeader()
        Marshal.PtrToStructure(Of VideoInfoHeader)(mtPinType.formatPtr, vhHeader)
        DsUtils.FreeAMMediaType(mtPinType)
    End Sub

    ''' <summary>
    ''' Picks the VideoInfo format with the largest ImageSize. Ties keep the first one found.
    ''' Returns Nothing if the pin is not an output or offers no such format. The caller owns the
    ''' result and must free it.
    ''' </summary>
    Private Function GetBestMediaType() As AMMediaType
        Dim qSize As Long
        Dim mtPinType(0) As AMMediaType

        Dim fBestFit As Boolean
        Dim enumMedia As IEnumMediaTypes = Nothing
        Dim ipFetched As IntPtr

        Dim vhHeader As VideoInfoHeader = New VideoInfoHeader()
        Dim mtBestType As AMMediaType = Nothing
        Dim qBestSize As Long = 0
        Dim pInfoPin As PinInfo = New PinInfo()
        Dim hr As Integer = m_pCapturePin.QueryPinInfo(pInfoPin)
        DsError.ThrowExceptionForHR(hr)
        If pInfoPin.dir = PinDirection.Output Then
            hr = m_pCapturePin.EnumMediaTypes(enumMedia)
            DsError.ThrowExceptionForHR(hr)
            Try
                ' Next returns 0 while it fetched a type and a non-zero value at the end.
                While enumMedia.[Next](1, mtPinType, ipFetched) = 0
                    ' look thru all the media types in the pin to find the  best one.
                    fBestFit = False
                    Try
                        ' formatSize > 0 ensures formatPtr points to a header before it is read.
                        ' Other format types are skipped.
                        If mtPinType(0).formatSize > 0 AndAlso mtPinType(0).formatType = FormatType.VideoInfo Then
                            ' Get the BitmapInfoHeader so we can check the image size.

                            Marshal.PtrToStructure(Of VideoInfoHeader)(mtPinType(0).formatPtr, vhHeader)
                            If vhHeader.BmiHeader IsNot Nothing Then
                                qSize = vhHeader.BmiHeader.ImageSize
                                ' Choose the mediatype with the highest byte count
                                If qSize > qBestSize Then
                                    fBestFit = True
                                    qBestSize = qSize
                                End If
                            End If
                        End If
                    Finally
                        ' Each enumerated type is freed unless kept, and the previous best is
                        ' freed when replaced. This way only one type survives the loop.
                        If fBestFit Then
                            If mtBestType IsNot Nothing Then
                                DsUtils.FreeAMMediaType(mtBestType)
                                mtBestType = Nothing
                            End If

                            mtBestType = mtPinType(0)
                        Else
                            DsUtils.FreeAMMediaType(mtPinType(0))
                        End If
                    End Try
                End While
            Finally
                ' Release the enumerator
                Marshal.ReleaseComObject(enumMedia)
            End Try
        End If

        DsUtils.FreePinInfo(pInfoPin)
        Return mtBestType
    End Function

    ''' <summary>
    ''' Picks the video pin's VideoInfo format with the lowest ImageSize times frame rate, with the
    ''' same ownership rules as GetBestMediaType. Formats that report no frame time are skipped.
    ''' </summary>
    Private Function GetSmallestCaptureFormat() As AMMediaType
        Dim qSize As Long
        Dim mtPinType(0) As AMMediaType

        Dim fBestFit As Boolean
        Dim enumMedia As IEnumMediaTypes = Nothing
        Dim ipFetched As IntPtr

        Dim vhHeader As VideoInfoHeader = New VideoInfoHeader()
        Dim mtBestType As AMMediaType = Nothing
        Dim qBestSize As Long = Long.MaxValue
        Dim pInfoPin As New PinInfo()
        Dim hr As Integer = m_pVideoPin.QueryPinInfo(pInfoPin)
        DsError.ThrowExceptionForHR(hr)

        If pInfoPin.dir = PinDirection.Output Then
            hr = m_pVideoPin.EnumMediaTypes(enumMedia)
            DsError.ThrowExceptionForHR(hr)

            Try
                While enumMedia.[Next](1, mtPinType, ipFetched) = 0
                    ' look thru all the media types in the pin to find the smallest one
                    fBestFit = False
                    Try
                        If mtPinType(0).formatSize > 0 AndAlso mtPinType(0).formatType = FormatType.VideoInfo Then
                            'Get the BitmapInfoHeader so we can check the image size.
                            Marshal.PtrToStructure(Of VideoInfoHeader)(mtPinType(0).formatPtr, vhHeader)
                            If vhHeader.BmiHeader IsNot Nothing AndAlso vhHeader.AvgTimePerFrame > 0 Then
                                ' Choose the mediatype with the smallest data rate
                                qSize = CLng(vhHeader.BmiHeader.ImageSize * (1000000000.0F / vhHeader.AvgTimePerFrame))
                                If qSize < qBestSize Then
                                    fBestFit = True
                                    qBestSize = qSize
                                End If
                            End If
                        End If
                    Finally
                        If fBestFit Then
                            If mtBestType IsNot Nothing Then
                                DsUtils.FreeAMMediaType(mtBestType)
                                mtBestType = Nothing
                            End If

                            mtBestType = mtPinType(0)
                        Else
                            DsUtils.FreeAMMediaType(mtPinType(0))
                        End If
                    End Try
                End While
            Finally
                ' Release the enumerator
                Marshal.ReleaseComObject(enumMedia)
            End Try
        End If

        DsUtils.FreePinInfo(pInfoPin)
        Return mtBestType
    End Function

    Private Sub SaveStreamFormat(pPin As IPin)
        Dim mtPinType As AMMediaType = Nothing

        ' Get the current format information
        Dim vhHeader As VideoInfoHeader = New VideoInfoHeader()
        If Not (TypeOf m_pCapturePin Is IAMStreamConfig) Then
            Throw New Exception("Failed to get IAMStreamConfig")
        Else
            DsError.ThrowExceptionForHR(DirectCast(pPin, IAMStreamConfig).GetFormat(mtPinType))
            Marshal.PtrToStructure(Of VideoInfoHeader)(mtPinType.formatPtr, vhHeader)
            m_ccStill.Width = vhHeader.BmiHeader.Width
            m_ccStill.Height = vhHeader.BmiHeader.Height
            m_ccStill.Bits = vhHeader.BmiHeader.BitCount
            m_ccStill.Compression = vhHeader.BmiHeader.Compression
            DsUtils.FreeAMMediaType(mtPinType)
        End If
    End Sub


#Region "Event Handlers"

    ''' <summary>
    ''' Runs on the thread that called SampleCB. Rows in the sample are bottom-up and tightly packed
    ''' (width*bits/8 bytes apart), so source row Y is written to bitmap row Height-Y-1.
    ''' </summary>
    Private Sub m_ccStill_BitmapCaptured(ByVal abytData As Byte(), ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal intBits As Integer, ByVal intCompression As Integer) Handles m_ccStill.BitmapCaptured
        Dim nSizeOfImage As Integer

        Dim bmpNew As New Bitmap(intWidth, intHeight, PixelFormat.Format24bppRgb)
        Dim rctImage As New Rectangle(0, 0, intWidth, intHeight)

        With bmpNew
            Dim bmpdImage As BitmapData = .LockBits(rctImage, ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)   ' to access the image data

            Select Case intCompression
                Case 0  ' No compression at all (always the case for images returned from the capture filter)
                    ' The copy length is capped at the bitmap row width. For 640 pixels at 24 bits
                    ' that is 1920 bytes, so a row never spills into the next.
                    nSizeOfImage = CInt(Math.Min(intBits / 8 * intWidth, bmpdImage.Width * 3))
                    For Y As Integer = 0 To intHeight - 1
                        Marshal.Copy(abytData, CInt(Y * (intBits / 8) * intWidth), bmpdImage.Scan0 + (intHeight - Y - 1) * bmpdImage.Stride, nSizeOfImage)
                    Next Y
                    Exit Select
                Case &H32595559 ' YUY2
                    ' Not handled.

            End Select

            .UnlockBits(bmpdImage)
        End With

        Dim bytaImageData As Byte()
        Using stmImage As New System.IO.MemoryStream
            bmpNew.Save(stmImage, ImageFormat.Bmp)
            bytaImageData = stmImage.ToArray
        End Using
        bmpNew.Dispose()
        ' Handlers are called on the streaming thread and must marshal to the UI thread
        ' themselves.
        OnCaptureSuccess(bytaImageData)

    End Sub

#End Region


    ''' <summary>
    ''' Receives every sample from the grabber and decides whether to forward it. The flags are read
    ''' and written under SyncLock Me because Trigger runs on the caller's thread while SampleCB
    ''' runs on the streaming thread.
    ''' </summary>
    Private Class CaptureCallback
        Implements ISampleGrabberCB

#Region "Member Variables"

        Public Event BitmapCaptured(ByVal abytData As Byte(), ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal intBits As Integer, ByVal intCompression As Integer)

        Private m_blnRequireTriggerCall As Boolean    ' When doing pictures, trigger needed?
        Private m_blnDoCapture As Boolean
        Property Width As Integer
        Property Height As Integer
        Property Bits As Integer
        Property Compression As Integer
#End Region

#Region "Properties"

        ''' <summary> True if a frame is only captured after Trigger has been called. </summary>
        Public Property RequireTriggerCall() As Boolean
            Get
                Dim blnRet As Boolean
                SyncLock Me
                    blnRet = m_blnRequireTriggerCall
                End SyncLock
                Return blnRet
            End Get
            Set

                SyncLock Me
                    m_blnRequireTriggerCall = Value
                End SyncLock
            End Set
        End Property
#End Region

        ''' <summary> If called, will cause the next frame to be captured. </summary>
        Public Sub Trigger()
            ' The flag is consumed by the next sample, so several calls before a frame arrives
            ' produce one capture.
            SyncLock Me
                m_blnDoCapture = True
            End SyncLock
        End Sub

        ' ISampleGrabberCB methods
        Function BufferCB(SampleTime As Double, pBuffer As IntPtr, BufferLen As Integer) As Integer Implements ISampleGrabberCB.BufferCB
            ' Never selected, because SetCallback was given 0.
            Return 0
        End Function

        Function SampleCB(SampleTime As Double, pSample As IMediaSample) As Integer Implements ISampleGrabberCB.SampleCB

            Dim bDoCapture As Boolean
            Dim mtPinType(0) As AMMediaType
            Dim vhHeader = New VideoInfoHeader()


            ' The flag is tested and cleared under one lock, so each trigger is taken by exactly
            ' one sample.
            SyncLock Me
                If Not m_blnRequireTriggerCall OrElse m_blnDoCapture Then
                    bDoCapture = True
                    m_blnDoCapture = False
                End If
            End SyncLock

            ' GetMediaType yields Nothing when the type has not changed, and the cached size is
            ' then kept.
            DsError.ThrowExceptionForHR(pSample.GetMediaType(mtPinType(0)))
            If mtPinType(0) IsNot Nothing Then
                Marshal.PtrToStructure(Of VideoInfoHeader)(mtPinType(0).formatPtr, vhHeader)
                Width = vhHeader.BmiHeader.Width
                Height = vhHeader.BmiHeader.Height
                Bits = vhHeader.BmiHeader.BitCount
                DsUtils.FreeAMMediaType(mtPinType(0))
            End If

            If (bDoCapture = True) Then
                Try
                    If pSample Is Nothing Then
                        Return -1
                    End If
                    Dim sampleSize As Integer = pSample.GetActualDataLength()
                    If sampleSize > 0 Then
                        ' Get the buffer from the sample
                        Dim ptrDataBuff As IntPtr
                        Dim hr As Integer = pSample.GetPointer(ptrDataBuff)

                        If hr = 0 Then
                            ' The data is copied because the sample buffer returns to its
                            ' allocator once SampleCB returns.
                            Dim abyData(sampleSize - 1) As Byte   ' Managed byte array used for output data.
                            Marshal.Copy(ptrDataBuff, abyData, 0, sampleSize)
                            RaiseEvent BitmapCaptured(abyData, Width, Height, Bits, Compression)

                        End If
                    End If
                Catch ex As Exception
                    ' ignore
                End Try
            End If

            Marshal.ReleaseComObject(pSample)


            Return 0
        End Function
    End Class
End Class
