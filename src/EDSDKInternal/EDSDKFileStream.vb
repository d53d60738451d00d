' Wraps an EDSDK stream handle in a .NET Stream, so code written against Stream can read, write
' and seek SDK file or memory streams. Each constructor gets the handle from the SDK. Read and
' Write move data through a temporary unmanaged buffer the size of the request, Seek and Position
' forward to the SDK, and Dispose releases the handle once.
Imports System.IO
Namespace EDSDKInternal
Friend Class EDSDKFileStream : Inherits Stream

   ''' <summary>
   ''' The handle comes from EdsCreateFileStream or EdsCreateMemoryStream; Dispose resets it to
   ''' IntPtr.Zero, which marks the stream as released.
   ''' </summary>
   Private m_ipReference As IntPtr
   Private m_strFileName As String
   Private m_fcdDisposition As EDSDKDeclares.EdsFileCreateDisposition
   ''' <summary>
   ''' Drives CanRead and CanWrite; the memory-stream constructor fixes it at ReadWrite.
   ''' </summary>
   Private m_aAccess As EDSDKDeclares.EdsAccess

   Public ReadOnly Property Reference() As IntPtr
      Get
         Reference = m_ipReference
      End Get
   End Property

   Public Sub New(ByVal strFileName As String, ByVal fcdDisposition As EDSDKDeclares.EdsFileCreateDisposition, ByVal aAccess As EDSDKDeclares.EdsAccess)
      MyBase.New()
      m_strFileName = strFileName
      m_fcdDisposition = fcdDisposition
      m_aAccess = aAccess

      m_ipReference = EDSDK.EdsCreateFileStream(strFileName, fcdDisposition, aAccess)
   End Sub

   ''' <summary>
   ''' Opens an SDK memory stream of the given size, readable and writable.
   ''' </summary>
   Public Sub New(ByVal intBufferSize As Integer)
      MyBase.New()
      m_aAccess = EDSDKDeclares.EdsAccess.ReadWrite

      m_ipReference = EDSDK.EdsCreateMemoryStream(CULng(intBufferSize))
   End Sub

   Public Overrides ReadOnly Property CanRead() As Boolean
      Get
            Return (m_aAccess = EDSDKDeclares.EdsAccess.Read) Or (m_aAccess = EDSDKDeclares.EdsAccess.ReadWrite)
        End Get
    End Property

   Public Overrides ReadOnly Property CanSeek() As Boolean
      Get
         Return True
      End Get
   End Property

   Public Overrides ReadOnly Property CanWrite() As Boolean
      Get
            Return (m_aAccess = EDSDKDeclares.EdsAccess.Write) Or (m_aAccess = EDSDKDeclares.EdsAccess.ReadWrite)
        End Get
    End Property

    Public Overrides Sub Flush()
        ' noop
    End Sub

   Public Overrides ReadOnly Property Length() As Long
      Get
         Return CLng(EDSDK.EdsGetLength(m_ipReference))
      End Get
   End Property

   Public Overrides Property Position() As Long
      Get
         Return CLng(EDSDK.EdsGetPosition(m_ipReference))
      End Get
      Set(ByVal Value As Long)
         ' Goes through Seek from Begin, so setting Position to 10 puts the SDK stream 10 bytes
         ' from the start.
         Seek(Value, SeekOrigin.Begin)
      End Set
   End Property

   Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
      ' For a 100-byte buffer, offset 90 and count 20 ask for bytes up to 110, so the call throws
      ' before any unmanaged memory is allocated.
      If (buffer.Length < (offset + count)) Then
         'Buffer not sufficiently large
         Throw New ArgumentOutOfRangeException()
      End If

      ' This staging buffer holds exactly count bytes and is freed at the end of Read.
      Dim ipBuffer As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(count)
      If (ipBuffer = IntPtr.Zero) Then _
         Throw New OutOfMemoryException()

      ' EdsRead's result, converted with CInt, becomes the return value.
      Read = CInt(EDSDK.EdsRead(m_ipReference, CULng(count), ipBuffer))
        ' Transfer unmanaged buffer directly into passed byte array
      Runtime.InteropServices.Marshal.Copy(ipBuffer, buffer, offset, count)

      Runtime.InteropServices.Marshal.FreeHGlobal(ipBuffer)
   End Function

   Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
      ' The cases map each origin by name because the SDK numbers its origins differently; an
      ' origin matching none of the cases skips the seek and simply reports the current position.
      Select Case origin
         Case SeekOrigin.Begin
            EDSDK.EdsSeek(m_ipReference, offset, EDSDKDeclares.EdsSeekOrigin.Begin)
         Case SeekOrigin.Current
            EDSDK.EdsSeek(m_ipReference, offset, EDSDKDeclares.EdsSeekOrigin.Cur)
         Case SeekOrigin.End
            EDSDK.EdsSeek(m_ipReference, offset, EDSDKDeclares.EdsSeekOrigin.End)
      End Select

      ' Position is read back from the SDK, so the result is wherever the SDK actually ended up.
      Return Position
   End Function

   Public Overrides Sub SetLength(ByVal value As Long)
        Throw New NotSupportedException()
    End Sub

   Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
      ' The same staging pattern as Read, in reverse: copy the managed bytes out, then hand the
      ' pointer to EdsWrite.
      Dim ipBuffer As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(count)
      If (ipBuffer = IntPtr.Zero) Then _
         Throw New OutOfMemoryException()

        ' Transfer managed buffer into unmanaged memory
      Runtime.InteropServices.Marshal.Copy(buffer, offset, ipBuffer, count)
      ' Write unmanaged buffer to camera file stream
      EDSDK.EdsWrite(m_ipReference, CULng(count), ipBuffer)
      Runtime.InteropServices.Marshal.FreeHGlobal(ipBuffer)
   End Sub

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
      If (m_ipReference = IntPtr.Zero) Then _
         Return

      ' Both branches release the handle, but only the finalizer path catches, because an
      ' exception escaping a finalizer would end the process.
      If (disposing) Then
         EDSDK.EdsRelease(m_ipReference)
      Else ' finalizing
         Try
            EDSDK.EdsRelease(m_ipReference)
         Catch ex As Exception
            ' EDSDKlib may already have been released. No problem.
         End Try
      End If
      ' Close and a later Dispose both come here, and the handle is released only once.
      m_ipReference = IntPtr.Zero
    End Sub

End Class
End Namespace
