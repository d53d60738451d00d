Imports System.Runtime.InteropServices

''' <summary>
''' Represents a camera capable of capturing high quality still images.
''' </summary>
''' <remarks>
''' Inheriting from this class is useful because it makes this library extensible. Other parts of the SDK can use back to control cameras
''' with creating Camera related classes.
''' </remarks>
Public MustInherit Class Camera
    Implements IDisposable

#Region " Events "

    ''' <summary>
    ''' Handles when a photo is taken.
    ''' </summary>
    Public Delegate Sub PhotoTakenEventHandler(ByVal sender As Object, ByVal e As CameraPhotoTakenEventArgs)
    ''' <summary>
    ''' Occurs when a photo is taken.
    ''' </summary>
    Public Event PhotoTaken As PhotoTakenEventHandler
    ''' <summary>
    ''' Handles when a capture error occurs.
    ''' </summary>
    Public Delegate Sub CaptureErrorEventHandler(ByVal sender As Object, ByVal e As CameraCaptureErrorEventArgs)
    ''' <summary>
    ''' Occurs when a capture error occurs.
    ''' </summary>
    Public Event CaptureError As CaptureErrorEventHandler

#End Region


#Region " Factory "

    ''' <summary>
    ''' Gets the list of all cameras attached to the system.
    ''' </summary>
    ''' <returns>A list containing the active cameras attached to the system.</returns>
    Public Shared Function GetCameraList() As List(Of Camera)

        ' The list holds EOS cameras first, then DirectShow devices, then emulators, so a camera's
        ' index depends on which hardware is attached.
        Dim listCameras As New List(Of Camera)

        listCameras.AddRange(CameraEOS.GetCaptureDevices())
        listCameras.AddRange(CameraDirectShow.GetCaptureDevices())
        listCameras.AddRange(CameraEmulator.GetCaptureDevices())

        Return listCameras

    End Function
#End Region

#Region " Methods "

    ''' <summary>
    ''' Opens a connection with the photo device.
    ''' </summary>
    Public MustOverride Sub OpenDevice()
    ''' <summary>
    ''' Closes a connection with the photo device.
    ''' </summary>
    Public MustOverride Sub CloseDevice()
    ''' <summary>
    ''' Takes a photo and stores it on the SD card.
    ''' </summary>
    Public MustOverride Sub TakePhoto()
    ''' <summary>
    ''' Disposes the implementing class.
    ''' </summary>
    Protected MustOverride Sub DoDispose()

#End Region

#Region " Properties "

    Private m_strDeviceName As String
    ''' <summary>
    ''' Gets the name of the capture device.
    ''' </summary>
    ''' <value>The name of the capture device.</value>
    Public Property DeviceName() As String
        Get
            Return m_strDeviceName
        End Get
        Protected Set(ByVal value As String)
            m_strDeviceName = value
        End Set
    End Property

#End Region


#Region " Event Methods "

    ''' <summary>
    ''' Fires the photo taken event.
    ''' </summary>
    ''' <param name="abytImageData">The image data to include within the event call.</param>
    ''' <remarks></remarks>
    Protected Sub OnCaptureSuccess(ByVal abytImageData() As Byte)
        ' Handlers run on the thread that calls this method. CameraEOS calls it from the thread
        ' pool, so handlers that touch Windows Forms controls must marshal to the UI thread
        ' themselves.
        RaiseEvent PhotoTaken(Me, New CameraPhotoTakenEventArgs(abytImageData))
    End Sub
    ''' <summary>
    ''' Fires the capture error event.
    ''' </summary>
    ''' <param name="eException">The exception to raise within the event.</param>
    ''' <remarks></remarks>
    Protected Sub OnCaptureFail(ByVal eException As Exception)
        RaiseEvent CaptureError(Me, New CameraCaptureErrorEventArgs(eException))
    End Sub

#End Region

#Region " Dispose "

    Private m_blnDisposed As Boolean
    ''' <summary>
    ''' Override this as necessary when inheriting, as a way to cleanup native resources in the case of 
    ''' unmanaged code.
    ''' </summary>
    ''' <param name="disposing">Whether to dispose the object or not.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' This guard makes a second Dispose do nothing, so CloseDevice and DoDispose each run at
        ' most once.
        If Not m_blnDisposed Then

            Try

                ' CloseDevice runs before DoDispose so the session is closed while the device
                ' reference is still held. Its exceptions are swallowed so that DoDispose still
                ' runs.
                CloseDevice()

            Catch ex As Exception

            End Try

            Try

                DoDispose()

            Catch ex As Exception

            End Try

        End If

        ' The flag is set on every path because both cleanup calls swallow their exceptions, even
        ' when one of them failed.
        m_blnDisposed = True
    End Sub
    ''' <summary>
    ''' Disposes of the camera object, freeing unmanaged native resources taken by the camera object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Represents that a photo was taken form the camera.
''' </summary>
''' <remarks></remarks>
Public Class CameraPhotoTakenEventArgs
    Inherits EventArgs

    Private m_abytImageData() As Byte
    ''' <summary>
    ''' Gets the image data stored as an array of bytes.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property ImageData() As Byte()
        Get
            Return m_abytImageData
        End Get
    End Property

    Public Sub New(ByVal abytImageData() As Byte)
        ' The array is stored by reference, not copied, so every handler sees the same array
        ' instance.
        m_abytImageData = abytImageData
    End Sub

End Class
''' <summary>
''' Represents that a capture error occured.
''' </summary>
''' <remarks></remarks>
Public Class CameraCaptureErrorEventArgs
    Inherits EventArgs

    Private m_eException As Exception
    ''' <summary>
    ''' Gets the exception.
    ''' </summary>
    ''' <value>The exception.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property Exception() As Exception
        Get
            Return m_eException
        End Get
    End Property

    Public Sub New(ByVal eException As Exception)
        m_eException = eException
    End Sub

End Class
