Imports SellaVio.EDSDKInternal
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Represents an Canon EOS camera.
''' </summary>
''' <remarks></remarks>
Public Class CameraEOS
    Inherits Camera

#Region " EDSDK Members "

    Private m_ipReference As IntPtr
    Private m_diInfo As EDSDKDeclares.EdsDeviceInfo
    Private m_blnSessionOpen As Boolean

    ''' <summary>
    ''' These delegates are kept in fields for the object's lifetime so the garbage collector cannot
    ''' collect them while the native SDK still holds them as callbacks.
    ''' </summary>
    Private m_oehObjectEvent As EDSDKDeclares.EdsObjectEventHandler
    Private m_sehStateEvent As EDSDKDeclares.EdsStateEventHandler

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Searches for the EOS cameras attached to the system and returns a list.
    ''' </summary>
    ''' <returns>Returns a list of Canon EOS cameras connected to the system.</returns>
    Public Shared Function GetCaptureDevices() As List(Of CameraEOS)

        Dim listCameras As New List(Of CameraEOS)
        Dim listCameraReferences As New List(Of IntPtr)
        Dim ipCameraList As IntPtr
        Dim intCount As Integer
        Dim ipReference As IntPtr

        ipCameraList = EDSDK.EdsGetCameraList()
        ' With no cameras attached the count is zero, the loop is skipped and an empty list is
        ' returned.
        intCount = EDSDK.EdsGetChildCount(ipCameraList)

        'Add camera objects to list array.
        For n As Integer = 0 To intCount - 1
            listCameraReferences.Add(EDSDK.EdsGetChildAtIndex(ipCameraList, n))
        Next

        'Release the physical camera list.
        EDSDK.EdsRelease(ipCameraList)

        'For all cameras found, add to the list of cameras.
        For Each ipReference In listCameraReferences
            listCameras.Add(New CameraEOS(ipReference))
        Next

        Return listCameras

    End Function
#End Region

#Region " Constructors "

    Private Sub New(ByVal ipReference As IntPtr)

        m_ipReference = ipReference
        m_diInfo = EDSDK.EdsGetDeviceInfo(m_ipReference)
        DeviceName = "EOS Camera: " & m_diInfo.szPortName


        m_oehObjectEvent = AddressOf Camera_ObjectCallback
        m_sehStateEvent = AddressOf Camera_StateCallback

    End Sub
#End Region

#Region " Methods "

    ''' <summary>
    ''' Opens a connection with the photo device.
    ''' </summary>
    Public Overrides Sub OpenDevice()

        Dim capacity As EDSDKDeclares.EdsCapacity

        ' A second call while the session is open does nothing.
        If m_blnSessionOpen = False Then

            EDSDK.EdsOpenSession(m_ipReference)
            ' The flag is set before the handler and property calls, so CloseDevice still closes
            ' the session if one of those calls throws.
            m_blnSessionOpen = True

            EDSDK.EdsSetObjectEventHandler(m_ipReference, EDSDKDeclares.EdsEventObject.All, m_oehObjectEvent, m_ipReference)
            EDSDK.EdsSetCameraStateEventHandler(m_ipReference, EDSDKDeclares.EdsEventState.All, m_sehStateEvent, m_ipReference)


            'Set the storage location to the host computer.
            EDSDK.EdsSetPropertyData(m_ipReference, EDSDKDeclares.EdsPropertyID.SaveTo, 0, Marshal.SizeOf(Of Int32)(), CType(EDSDKDeclares.EdsSaveTo.Host, Int32))


            'Set the amount of availible space to the maximum possible value so that the computer camera doens't complain.
            capacity = New EDSDKDeclares.EdsCapacity
            ' 2147483647 free clusters at 4096 bytes each reports about 8,796,093,018,112 bytes,
            ' roughly 8 TiB.
            capacity.numberOfFreeClusters = Int32.MaxValue
            capacity.bytesPerSector = 4096
            capacity.reset = True
            EDSDK.EdsSetCapacity(m_ipReference, capacity)


            'Reset the live view output device.
            EDSDK.EdsSetPropertyData(m_ipReference, EDSDKDeclares.EdsPropertyID.Evf_OutputDevice, 0, Marshal.SizeOf(Of Int32)(), CType(EDSDKDeclares.EdsEvfOutputDevice.Off, Int32))

        End If

    End Sub
    ''' <summary>
    ''' Closes a connection with the photo device.
    ''' </summary>
    Public Overrides Sub CloseDevice()

        If m_blnSessionOpen = True Then

            EDSDK.EdsSetObjectEventHandler(m_ipReference, EDSDKDeclares.EdsEventObject.All, Nothing, m_ipReference)
            EDSDK.EdsSetCameraStateEventHandler(m_ipReference, EDSDKDeclares.EdsEventState.All, Nothing, m_ipReference)
            EDSDK.EdsCloseSession(m_ipReference)
            ' This also runs when the Shutdown state event has already closed the session, because
            ' that path clears the flag.
            m_blnSessionOpen = False


        End If

    End Sub
    ''' <summary>
    ''' Takes a photo and stores it on the SD card.
    ''' </summary>
    Public Overrides Sub TakePhoto()
        Dim capacity As EDSDKDeclares.EdsCapacity

        ' The save target and capacity are set again before every shot. The image does not arrive
        ' when this method returns; it arrives later in Camera_ObjectCallback.
        capacity = New EDSDKDeclares.EdsCapacity

        'Set the storage location to the host computer.
        EDSDK.EdsSetPropertyData(m_ipReference, EDSDKDeclares.EdsPropertyID.SaveTo, 0, Marshal.SizeOf(Of Int32)(), CType(EDSDKDeclares.EdsSaveTo.Host, Int32))


        'Set the amount of availible space to the maximum possible value so that the computer camera doens't complain.
        capacity.numberOfFreeClusters = Int32.MaxValue
        capacity.bytesPerSector = 4096
        capacity.reset = True
        EDSDK.EdsSetCapacity(m_ipReference, capacity)


        'Send the command that takes the picture. 
        'Response when a picture is done being taken and when the file is returned is another callback.
        EDSDK.EdsSendCommand(m_ipReference, EDSDKDeclares.EdsCameraCommand.TakePicture, 0)

    End Sub
    Private Function Camera_ObjectCallback(ByVal inEvent As EDSDKDeclares.EdsEventObject, ByVal inRef As IntPtr, ByVal inContext As IntPtr) As Long


        Select Case inEvent
            Case EDSDKDeclares.EdsEventObject.DirItemRequestTransfer
                Dim byteImageData() As Byte = Nothing
                Dim capacity As EDSDKDeclares.EdsCapacity

                ' PhotoTaken is queued before the save target and capacity are reset. A non-SDK
                ' exception during the reset therefore raises both PhotoTaken and CaptureError for
                ' the same shot. An EDSDKException raises CaptureError only when the download failed.
                Try

                    'Download the image file into a stream that can be converted into an array of bytes.
                    byteImageData = DownloadFile(inRef)

                    'Raise event communicating that the image was taken successfully.
                    'We do this asynchronously to prevent a second camera event from causing a deadlock.

                    ThreadPool.QueueUserWorkItem(Sub(state) OnCaptureSuccess(byteImageData))


                    'Reset the storage location and capacity.
                    'Set the storage location to the host computer.
                    EDSDK.EdsSetPropertyData(m_ipReference, EDSDKDeclares.EdsPropertyID.SaveTo, 0, Marshal.SizeOf(Of Int32)(), CType(EDSDKDeclares.EdsSaveTo.Host, Int32))

                    'Set the amount of availible space to the maximum possible value so that the computer camera doens't complain.
                    capacity = New EDSDKDeclares.EdsCapacity
                    capacity.numberOfFreeClusters = Int32.MaxValue
                    capacity.bytesPerSector = 4096
                    capacity.reset = True
                    EDSDK.EdsSetCapacity(m_ipReference, capacity)

                Catch eException As EDSDKException
                    If byteImageData Is Nothing Then ThreadPool.QueueUserWorkItem(Sub(state) OnCaptureFail(eException))
                Catch ex As Exception
                    ThreadPool.QueueUserWorkItem(Sub(state) OnCaptureFail(ex))
                End Try

            Case Else

        End Select

        ' Every event returns 0, including ignored ones and failed downloads.
        Return 0

    End Function
    Private Function Camera_StateCallback(ByVal inEvent As EDSDKDeclares.EdsEventState, ByVal inEventData As Integer, ByVal inContext As IntPtr) As Long

        Select Case inEvent
            Case EDSDKDeclares.EdsEventState.Shutdown

                ' The handlers are not unregistered here. The flag is cleared so a later
                ' CloseDevice does not close the session a second time.
                EDSDK.EdsCloseSession(m_ipReference)
                m_blnSessionOpen = False

            Case EDSDKDeclares.EdsEventState.WillSoonShutDown

                ' This asks the camera to extend its shutdown timer instead of shutting down.
                EDSDK.EdsSendCommand(m_ipReference, EDSDKDeclares.EdsCameraCommand.ExtendShutDownTimer, 0)

            Case CType(775, EDSDKDeclares.EdsEventState)

                'We do this on the thread pool asynchronously to avoid 
                'a dead lock that might be caused by perfing a command in a callback. 
                ThreadPool.QueueUserWorkItem(Sub(state) OnCaptureFail(New EDSDKException(CType(inEventData, EDSDKError))))

            Case Else

        End Select

        Return 0
    End Function
    Private Function DownloadFile(ByVal ipDirectoryInfo As IntPtr) As Byte()

        Dim dirItemInfo As EDSDKDeclares.EdsDirectoryItemInfo
        Dim byteArray() As Byte
        Dim sendSize As Integer
        Dim readSize As Integer
        Dim count As Integer

        dirItemInfo = EDSDK.EdsGetDirectoryItemInfo(ipDirectoryInfo)

        Using stream As New EDSDKFileStream(CType(dirItemInfo.size, Integer))

            Try

                'Open the stream and save the image to the stream.
                EDSDK.EdsDownload(ipDirectoryInfo, dirItemInfo.size, stream.Reference)
                EDSDK.EdsDownloadComplete(ipDirectoryInfo)

            Finally

                ' The directory item is released even when the download fails, so the caller must
                ' not use inRef after this method.
                EDSDK.EdsRelease(ipDirectoryInfo)

            End Try

            'Convert stream data to array of bytes.
            byteArray = New Byte(Convert.ToInt32(dirItemInfo.size - 1)) {}
            count = 0
            sendSize = CType(dirItemInfo.size, Integer)
            stream.Seek(0, SeekOrigin.Begin)
            While sendSize > 0
                ' Read may return fewer bytes than requested, so the loop continues from count
                ' until sendSize reaches zero.
                readSize = stream.Read(byteArray, count, sendSize)
                If readSize = 0 Then
                    ' A zero-byte read means the stream ended early. The object callback reports
                    ' this IOException as a CaptureError.
                    Throw New IOException("Failed to read all data from incomming picture.")
                End If
                sendSize -= readSize
                count += readSize
            End While

        End Using

        Return byteArray

    End Function

    Protected Overrides Sub DoDispose()

        ' The base Dispose calls CloseDevice before this, so the session is closed before its
        ' camera reference is released.
        EDSDK.EdsRelease(m_ipReference)

    End Sub

#End Region

End Class
