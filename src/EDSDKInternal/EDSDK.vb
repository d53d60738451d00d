' Exposes the EDSDK native library to the rest of the program through shared wrapper methods. Each
' wrapper makes sure the SDK has been started, runs the raw import inside a lambda passed to
' ms_stThread.Invoke, and turns any status other than EDSDKError.OK into an EDSDKException. The
' raw DllImport declarations sit in the private nested SDK class, so other code can reach the
' library only through these wrappers. Native out-parameters are rebuilt as return values inside
' each lambda, because results have to come back through Invoke. Startup happens on the first
' wrapper call, and shutdown is tied to the Windows Forms ApplicationExit event registered by the
' shared constructor.
Imports System.Runtime.InteropServices

Namespace EDSDKInternal

    ''' <summary>
    ''' A shared-only facade whose only state is the shared field ms_stThread. Every caller in the
    ''' process therefore shares one SDK start and one ms_stThread object.
    ''' </summary>
    Friend Class EDSDK

        ''' <summary>
        ''' This stays Nothing until a wrapper call starts the SDK and becomes Nothing again after
        ''' application exit. InitIfRequired and Application_ApplicationExit are the only places
        ''' that assign it.
        ''' </summary>
        Private Shared ms_stThread As STAThread


        ''' <summary>
        ''' The shared constructor runs once, before the first access to any shared member of EDSDK.
        ''' So the exit handler is registered exactly once, whichever wrapper is called first, and
        ''' before InitIfRequired can start the SDK.
        ''' </summary>
        Shared Sub New()
            AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit
        End Sub


        ''' <summary>
        ''' Tears down in a fixed order. The SDK is terminated through ms_stThread while that object
        ''' is still usable, and only then is the object disposed and the field cleared.
        ''' </summary>
        Private Shared Sub Application_ApplicationExit(sender As Object, e As EventArgs)
            ' Unsubscribing first stops this handler from running again if the event is raised a
            ' second time. The shared constructor cannot add it back, because it never runs twice.
            RemoveHandler Application.ApplicationExit, AddressOf Application_ApplicationExit
            ' Nothing to terminate when the SDK failed to start.
            If ms_stThread Is Nothing Then Return
            ' Any exception from termination is swallowed, including an EDSDKException raised by
            ' ThrowIfError inside the lambda. This lets Dispose and the reset below still run
            ' during shutdown.
            Try
                ms_stThread.Invoke(Sub() EDSDK.SDK.EdsTerminateSDK())
            Catch ex As Exception
            End Try
            ms_stThread.Dispose()
            ' With the field cleared, a wrapper called after exit would go through InitIfRequired
            ' again and start the SDK on a new ms_stThread object.
            ms_stThread = Nothing
        End Sub


        ''' <summary>
        ''' The private constructor means nothing outside this class can create an instance, so
        ''' every member is used through the type name.
        ''' </summary>
        Private Sub New()
        End Sub


#Region "Priv classes"

        ''' <summary>
        ''' Raw P/Invoke declarations against the native library named EDSDK. Because they are
        ''' private, the wrappers below are the only way to reach them, so each native call passes
        ''' through InitIfRequired, ms_stThread and ThrowIfError. Every import returns the native
        ''' status as an EDSDKError value instead of throwing.
        ''' </summary>
        Private Class SDK

            ''' <summary>
            ''' ExactSpelling makes the runtime bind to the entry point exactly as written, without
            ''' trying A or W suffixed variants. SetLastError lets the Win32 last-error code be read
            ''' afterwards with Marshal.GetLastWin32Error.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsInitializeSDK", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsInitializeSDK() As EDSDKError
            End Function

            ''' <summary>
            ''' Called only from Application_ApplicationExit. No wrapper exposes it, so termination
            ''' cannot be triggered by other code.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsTerminateSDK", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsTerminateSDK() As EDSDKError
            End Function

            ''' <summary>
            ''' EdsRetain and EdsRelease take the same opaque IntPtr handles that the other imports
            ''' hand out, such as list, camera, stream and image references.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsRetain", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsRetain(inRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsRelease", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsRelease(inRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' outCount is a ByRef Integer, so the marshaller passes a pointer to a 32-bit slot for
            ''' the native side to fill.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetChildCount", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetChildCount(inCameraListRef As IntPtr, ByRef outCount As Integer) As EDSDKError
            End Function

            ''' <summary>
            ''' The managed side does no range check on inIndex; whether the index is accepted is
            ''' decided only by the native status.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetChildAtIndex", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetChildAtIndex(inRef As IntPtr, inIndex As Integer, ByRef outRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetParent", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetParent(inRef As IntPtr, ByRef outParentRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' The property ID is a plain Integer here, while the wrapper takes the EdsPropertyID
            ''' enum and narrows it with CInt.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetPropertySize", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetPropertySize(inRef As IntPtr, inPropertyID As Integer, inParam As Integer, ByRef outDataType As EDSDKDeclares.EdsDataType, ByRef outSize As Integer) As EDSDKError
            End Function

            ''' <summary>
            ''' outPropertyData is a raw pointer, not ByRef. The caller owns the unmanaged buffer
            ''' behind it, and no managed copy is made.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetPropertyData", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetPropertyData(inRef As IntPtr, inPropertyID As Integer, inParam As Integer, inPropertySize As Integer, outPropertyData As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' UnmanagedType.AsAny makes the marshaller inspect the runtime type of inPropertyData
            ''' and pass it to match, so one signature accepts strings, arrays and value types.
            ''' inPropertySize has to agree with the marshalled size.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetPropertyData", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetPropertyData(inRef As IntPtr, inPropertyID As Integer, inParam As Integer, inPropertySize As Integer, <MarshalAs(UnmanagedType.AsAny)> inPropertyData As Object) As EDSDKError
            End Function

            ''' <summary>
            ''' EdsPropertyDesc is passed ByRef, so the structure is marshalled in both directions
            ''' and its filled contents come back.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetPropertyDesc", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetPropertyDesc(inRef As IntPtr, inPropertyID As Integer, ByRef outPropertyDesc As EDSDKDeclares.EdsPropertyDesc) As EDSDKError
            End Function

            ''' <summary>
            ''' The list handle comes back through outCameraListRef. EdsGetChildCount and
            ''' EdsGetChildAtIndex take this kind of handle as their input.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetCameraList", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetCameraList(ByRef outCameraListRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetDeviceInfo", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetDeviceInfo(inCameraRef As IntPtr, ByRef outDeviceInfo As EDSDKDeclares.EdsDeviceInfo) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsOpenSession", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsOpenSession(inCameraRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCloseSession", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCloseSession(inCameraRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSendCommand", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSendCommand(inCameraRef As IntPtr, inCommandID As Integer, inParam As Integer) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSendStatusCommand", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSendStatusCommand(inCameraRef As IntPtr, inStatusCommand As Integer, inParam As Integer) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetCapacity", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetCapacity(inCameraRef As IntPtr, inCapacity As EDSDKDeclares.EdsCapacity) As EDSDKError
            End Function

            ''' <summary>
            ''' This import uses CharSet.Auto and leaves out ExactSpelling, unlike the others. The
            ''' runtime may therefore also look for A or W suffixed entry point names. Its only
            ''' parameters are a handle and a ByRef structure.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Auto, EntryPoint:="EdsGetVolumeInfo", SetLastError:=True)>
            Public Shared Function EdsGetVolumeInfo(inVolumeRef As IntPtr, ByRef outVolumeInfo As EDSDKDeclares.EdsVolumeInfo) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsFormatVolume", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsFormatVolume(inVolumeRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetDirectoryItemInfo", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetDirectoryItemInfo(inDirItemRefs As IntPtr, ByRef outDirItemInfo As EDSDKDeclares.EdsDirectoryItemInfo) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsDeleteDirectoryItem", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsDeleteDirectoryItem(inDirItemRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' inReadSize is a ULong, an unsigned 64-bit value, matching the size parameters of
            ''' EdsRead, EdsWrite, EdsCopyData and EdsCreateMemoryStream.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsDownload", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsDownload(inDirItemRef As IntPtr, inReadSize As ULong, outStream As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsDownloadCancel", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsDownloadCancel(inDirItemRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsDownloadComplete", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsDownloadComplete(inDirItemRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsDownloadThumbnail", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsDownloadThumbnail(inDirItemRef As IntPtr, outStream As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetAttribute", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetAttribute(inDirItemRef As IntPtr, ByRef outFileAttribute As EDSDKDeclares.EdsFileAttributes) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetAttribute", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetAttribute(inDirItemRef As IntPtr, inFileAttribute As EDSDKDeclares.EdsFileAttributes) As EDSDKError
            End Function

            ''' <summary>
            ''' VBByRefStr passes the String as a writable ANSI buffer and copies the buffer back
            ''' into the managed string after the call, which is why the parameter is ByRef.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCreateFileStream", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCreateFileStream(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef inFileName As String, inCreateDisposition As Integer, inDesiredAccess As Integer, ByRef outStream As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCreateMemoryStream", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCreateMemoryStream(inBufferSize As ULong, ByRef outStream As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' AnsiBStr marshals the path as a length-prefixed single-byte BSTR rather than the
            ''' plain buffer EdsCreateFileStream uses. Disposition and access are typed enums here
            ''' instead of Integers.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCreateFileStreamEx", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCreateFileStreamEx(
                <MarshalAs(UnmanagedType.AnsiBStr)> ByRef inFileName As String,
                inCreateDisposition As EDSDKDeclares.EdsFileCreateDisposition,
                inDesiredAccess As EDSDKDeclares.EdsAccess,
                ByRef outStream As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' Only the pointer crosses the boundary, so inUserBuffer has to stay valid for as long
            ''' as the resulting stream is used.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCreateMemoryStreamFromPointer", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCreateMemoryStreamFromPointer(inUserBuffer As IntPtr, inBufferSize As ULong, ByRef outStream As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetPointer", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetPointer(inStream As IntPtr, ByRef outPointer As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' outBuffer points at caller memory of at least inReadSize bytes, and outReadSize
            ''' receives the count the SDK reports.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsRead", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsRead(inStreamRef As IntPtr, inReadSize As ULong, outBuffer As IntPtr, ByRef outReadSize As ULong) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsWrite", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsWrite(inStreamRef As IntPtr, inWriteSize As ULong, inBuffer As IntPtr, ByRef outWrittenSize As ULong) As EDSDKError
            End Function

            ''' <summary>
            ''' inSeekOffset is a signed 64-bit Long, unlike the unsigned sizes and positions used
            ''' by the other stream imports.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSeek", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSeek(inStreamRef As IntPtr, inSeekOffset As Long, inSeekOrigin As EDSDKDeclares.EdsSeekOrigin) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetPosition", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetPosition(inStreamRef As IntPtr, ByRef outPosition As ULong) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetLength", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetLength(inStreamRef As IntPtr, ByRef outLength As ULong) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCopyData", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCopyData(inStreamRef As IntPtr, inWriteSize As ULong, OutStreamRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' The delegate is marshalled to a native function pointer for this call only. The
            ''' caller must keep the delegate object reachable for as long as the SDK may invoke it,
            ''' or the collector can reclaim it.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetProgressCallback", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetProgressCallback(inRef As IntPtr, inProgressCallback As EDSDKDeclares.EdsProgressCallback, inProgressOption As EDSDKDeclares.EdsProgressOption, inContext As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCreateImageRef", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCreateImageRef(inStreamRef As IntPtr, ByRef outImageRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetImageInfo", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetImageInfo(inImageRef As IntPtr, inImageSource As EDSDKDeclares.EdsImageSource, ByRef outImageInfo As EDSDKDeclares.EdsImageInfo) As EDSDKError
            End Function

            ''' <summary>
            ''' EdsRect and EdsSize are passed by value, so the caller's structures are copied and
            ''' never changed by the call.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsGetImage", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsGetImage(inImageRef As IntPtr, inImageSource As EDSDKDeclares.EdsImageSource, inImageType As EDSDKDeclares.EdsTargetImageType, inSrcRect As EDSDKDeclares.EdsRect, inDstSize As EDSDKDeclares.EdsSize, outStreamRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSaveImage", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSaveImage(inImageRef As IntPtr, inImageType As EDSDKDeclares.EdsTargetImageType, inSaveSetting As EDSDKDeclares.EdsSaveImageSetting, outStreamRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' With no MarshalAs given, the Boolean crosses as the default 4-byte Win32 BOOL.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCacheImage", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCacheImage(inImageRef As IntPtr, inUseCache As Boolean) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsReflectImageProperty", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsReflectImageProperty(inImageRef As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsCreateEvfImageRef", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsCreateEvfImageRef(inStreamRef As IntPtr, ByRef outEvfImageRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' Takes both a camera reference and an image reference made by EdsCreateEvfImageRef.
            ''' Neither handle is checked on the managed side.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsDownloadEvfImage", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsDownloadEvfImage(inCameraRef As IntPtr, inEvfImageRef As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' The same delegate lifetime rule as for EdsSetProgressCallback applies to this
            ''' handler and to the three per-camera handlers below.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetCameraAddedHandler", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetCameraAddedHandler(inCameraAddedHandler As EDSDKDeclares.EdsCameraAddedHandler, inContext As IntPtr) As EDSDKError
            End Function

            ''' <summary>
            ''' inEvnet stays a raw Integer in both the import and its wrapper, whereas commands and
            ''' property IDs are taken as enums by their wrappers.
            ''' </summary>
            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetPropertyEventHandler", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetPropertyEventHandler(inCameraRef As IntPtr, inEvnet As Integer, inPropertyEventHandler As EDSDKDeclares.EdsPropertyEventHandler, inContext As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetObjectEventHandler", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetObjectEventHandler(inCameraRef As IntPtr, inEvnet As Integer, inObjectEventHandler As EDSDKDeclares.EdsObjectEventHandler, inContext As IntPtr) As EDSDKError
            End Function

            <DllImport("EDSDK", CharSet:=CharSet.Ansi, EntryPoint:="EdsSetCameraStateEventHandler", ExactSpelling:=True, SetLastError:=True)>
            Public Shared Function EdsSetCameraStateEventHandler(inCameraRef As IntPtr, inEvnet As Integer, inStateEventHandler As EDSDKDeclares.EdsStateEventHandler, inContext As IntPtr) As EDSDKError
            End Function
        End Class

#End Region


        ''' <summary>
        ''' This pattern repeats in every wrapper below. The status is checked inside the lambda, so
        ''' the EDSDKException is raised within ms_stThread.Invoke and reaches the caller through
        ''' it, the same path InitIfRequired's Catch depends on.
        ''' </summary>
        Public Shared Sub EdsRetain(inRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsRetain(inRef)))
        End Sub

        ''' <summary>
        ''' Nothing here tracks which handles were retained. Pairing EdsRetain and EdsRelease calls
        ''' is left entirely to the caller.
        ''' </summary>
        Public Shared Sub EdsRelease(inRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsRelease(inRef)))
        End Sub

        ''' <summary>
        ''' The native out value is captured in a local and returned through Invoke(Of Integer).
        ''' count starts at 0 but is returned only on OK, because ThrowIfError throws before the
        ''' Return otherwise.
        ''' </summary>
        Public Shared Function EdsGetChildCount(inCameraListRef As IntPtr) As Integer
            InitIfRequired()
            Return ms_stThread.Invoke(Of Integer)(
                Function()
                    Dim count As Integer = 0
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetChildCount(inCameraListRef, count))
                    Return count
                End Function)
        End Function

        ''' <summary>
        ''' child starts as IntPtr.Zero. A successful call returns the handle the SDK wrote, and a
        ''' failed call throws before Zero could be returned.
        ''' </summary>
        Public Shared Function EdsGetChildAtIndex(inRef As IntPtr, inIndex As Integer) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim child As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetChildAtIndex(inRef, inIndex, child))
                    Return child
                End Function)
        End Function

        ''' <summary>
        ''' Goes from a reference up to its parent, the reverse of EdsGetChildAtIndex, using the
        ''' same pattern of starting at Zero and filling by reference.
        ''' </summary>
        Public Shared Function EdsGetParent(inRef As IntPtr) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim parent As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetParent(inRef, parent))
                    Return parent
                End Function)
        End Function

        ''' <summary>
        ''' VB does not allow ByRef parameters inside a lambda. So the two out values are built
        ''' inside the lambda, returned as a Tuple through Invoke, and copied into outDataType and
        ''' outSize on the calling side.
        ''' </summary>
        Public Shared Sub EdsGetPropertySize(inRef As IntPtr, inPropertyID As EDSDKDeclares.EdsPropertyID, inParam As Integer, ByRef outDataType As EDSDKDeclares.EdsDataType, ByRef outSize As Integer)
            InitIfRequired()
            Dim hold As Tuple(Of EDSDKDeclares.EdsDataType, Integer) = ms_stThread.Invoke(Of Tuple(Of EDSDKDeclares.EdsDataType, Integer))(
                Function()
                    ' Unknown and 0 are only placeholders. On a non-OK status the exception leaves
                    ' before they could be returned.
                    Dim dataType As EDSDKDeclares.EdsDataType = EDSDKDeclares.EdsDataType.Unknown
                    Dim size As Integer = 0
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetPropertySize(inRef, CInt(inPropertyID), inParam, dataType, size))
                    Return New Tuple(Of EDSDKDeclares.EdsDataType, Integer)(dataType, size)
                End Function)
            ' The ByRef outputs are assigned only after Invoke returns normally. If an exception
            ' is thrown, both keep whatever values the caller passed in.
            outDataType = hold.Item1
            outSize = hold.Item2
        End Sub

        ''' <summary>
        ''' Pairs with EdsGetPropertySize. If that reports outSize = 4, the caller allocates 4
        ''' unmanaged bytes and passes that pointer here with inPropertySize = 4. This wrapper
        ''' neither allocates nor frees the buffer.
        ''' </summary>
        Public Shared Sub EdsGetPropertyData(inRef As IntPtr, inPropertyID As EDSDKDeclares.EdsPropertyID, inParam As Integer, inPropertySize As Integer, outPropertyData As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsGetPropertyData(inRef, CInt(inPropertyID), inParam, inPropertySize, outPropertyData)))
        End Sub

        ''' <summary>
        ''' inPropertyData goes straight to the AsAny import, so its runtime type decides the
        ''' marshalling. For example, an Integer value goes with inPropertySize = 4.
        ''' </summary>
        Public Shared Sub EdsSetPropertyData(inRef As IntPtr, inPropertyID As EDSDKDeclares.EdsPropertyID, inParam As Integer, inPropertySize As Integer, inPropertyData As Object)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetPropertyData(inRef, CInt(inPropertyID), inParam, inPropertySize, inPropertyData)))
        End Sub

        ''' <summary>
        ''' The descriptor is created zeroed, filled by reference inside the lambda and returned by
        ''' value through Invoke(Of EdsPropertyDesc).
        ''' </summary>
        Public Shared Function EdsGetPropertyDesc(inRef As IntPtr, inPropertyID As EDSDKDeclares.EdsPropertyID) As EDSDKDeclares.EdsPropertyDesc
            InitIfRequired()
            Return ms_stThread.Invoke(Of EDSDKDeclares.EdsPropertyDesc)(
                Function()
                    Dim propertyDesc As New EDSDKDeclares.EdsPropertyDesc()
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetPropertyDesc(inRef, CInt(inPropertyID), propertyDesc))
                    Return propertyDesc
                End Function)
        End Function

        ''' <summary>
        ''' Takes no inputs, so its only precondition is the SDK start done by InitIfRequired. The
        ''' returned list handle is what EdsGetChildCount and EdsGetChildAtIndex take.
        ''' </summary>
        Public Shared Function EdsGetCameraList() As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim list As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetCameraList(list))
                    Return list
                End Function)
        End Function

        ''' <summary>
        ''' Uses the same fill-by-reference pattern as EdsGetPropertyDesc, applied to a camera
        ''' reference.
        ''' </summary>
        Public Shared Function EdsGetDeviceInfo(inCameraRef As IntPtr) As EDSDKDeclares.EdsDeviceInfo
            InitIfRequired()
            Return ms_stThread.Invoke(Of EDSDKDeclares.EdsDeviceInfo)(
                Function()
                    Dim deviceInfo As New EDSDKDeclares.EdsDeviceInfo()
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetDeviceInfo(inCameraRef, deviceInfo))
                    Return deviceInfo
                End Function)
        End Function

        ''' <summary>
        ''' No managed bookkeeping records whether a session is open. Matching this call with
        ''' EdsCloseSession on the same camera reference is up to the caller.
        ''' </summary>
        Public Shared Sub EdsOpenSession(inCameraRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsOpenSession(inCameraRef)))
        End Sub

        Public Shared Sub EdsCloseSession(inCameraRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsCloseSession(inCameraRef)))
        End Sub

        ''' <summary>
        ''' inParam is Optional with a default of 0, so commands without an argument send 0. The
        ''' command enum is narrowed with CInt to the Integer the import takes.
        ''' </summary>
        Public Shared Sub EdsSendCommand(inCameraRef As IntPtr,
            inCommandID As EDSDKDeclares.EdsCameraCommand, Optional inParam As Integer = 0)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSendCommand(inCameraRef, CInt(inCommandID), inParam)))
        End Sub

        ''' <summary>
        ''' Mirrors EdsSendCommand for status commands, with the same Optional default of 0 and the
        ''' same CInt narrowing.
        ''' </summary>
        Public Shared Sub EdsSendStatusCommand(inCameraRef As IntPtr,
            inStatusCommand As EDSDKDeclares.EdsCameraStatusCommand, Optional inParam As Integer = 0)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSendStatusCommand(inCameraRef, CInt(inStatusCommand), inParam)))
        End Sub

        ''' <summary>
        ''' The whole EdsCapacity structure is passed by value to the import.
        ''' </summary>
        Public Shared Sub EdsSetCapacity(inCameraRef As IntPtr, inCapacity As EDSDKDeclares.EdsCapacity)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetCapacity(inCameraRef, inCapacity)))
        End Sub

        ''' <summary>
        ''' Goes through the CharSet.Auto import declared as SDK.EdsGetVolumeInfo; otherwise it uses
        ''' the same fill-and-return pattern.
        ''' </summary>
        Public Shared Function EdsGetVolumeInfo(inVolumeRef As IntPtr) As EDSDKDeclares.EdsVolumeInfo
            InitIfRequired()
            Return ms_stThread.Invoke(Of EDSDKDeclares.EdsVolumeInfo)(
                Function()
                    Dim volumeInfo As New EDSDKDeclares.EdsVolumeInfo()
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetVolumeInfo(inVolumeRef, volumeInfo))
                    Return volumeInfo
                End Function)
        End Function

        Public Shared Sub EdsFormatVolume(inVolumeRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsFormatVolume(inVolumeRef)))
        End Sub

        ''' <summary>
        ''' A fresh structure is built and filled on every call, and nothing is cached between
        ''' calls.
        ''' </summary>
        Public Shared Function EdsGetDirectoryItemInfo(inDirItemRefs As IntPtr) As EDSDKDeclares.EdsDirectoryItemInfo
            InitIfRequired()
            Return ms_stThread.Invoke(Of EDSDKDeclares.EdsDirectoryItemInfo)(
                Function()
                    Dim directoryItemInfo As New EDSDKDeclares.EdsDirectoryItemInfo()
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetDirectoryItemInfo(inDirItemRefs, directoryItemInfo))
                    Return directoryItemInfo
                End Function)
        End Function

        Public Shared Sub EdsDeleteDirectoryItem(inDirItemRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsDeleteDirectoryItem(inDirItemRef)))
        End Sub

        ''' <summary>
        ''' The handle, size and target stream are forwarded unchanged. The wrapper keeps no
        ''' download state of its own.
        ''' </summary>
        Public Shared Sub EdsDownload(inDirItemRef As IntPtr, inReadSize As ULong, outStream As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsDownload(inDirItemRef, inReadSize, outStream)))
        End Sub

        Public Shared Sub EdsDownloadCancel(inDirItemRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsDownloadCancel(inDirItemRef)))
        End Sub

        ''' <summary>
        ''' The wrapper keeps no download state, so whether EdsDownloadComplete or EdsDownloadCancel
        ''' follows EdsDownload is entirely the caller's choice.
        ''' </summary>
        Public Shared Sub EdsDownloadComplete(inDirItemRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsDownloadComplete(inDirItemRef)))
        End Sub

        Public Shared Sub EdsDownloadThumbnail(inDirItemRef As IntPtr, outStream As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsDownloadThumbnail(inDirItemRef, outStream)))
        End Sub

        ''' <summary>
        ''' fileAttribute starts as Nothing, the default value of its type, and is filled by
        ''' reference before being returned.
        ''' </summary>
        Public Shared Function EdsGetAttribute(inDirItemRef As IntPtr) As EDSDKDeclares.EdsFileAttributes
            InitIfRequired()
            Return ms_stThread.Invoke(Of EDSDKDeclares.EdsFileAttributes)(
                Function()
                    Dim fileAttribute As EDSDKDeclares.EdsFileAttributes = Nothing
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetAttribute(inDirItemRef, fileAttribute))
                    Return fileAttribute
                End Function)
        End Function

        Public Shared Sub EdsSetAttribute(inDirItemRef As IntPtr, inFileAttribute As EDSDKDeclares.EdsFileAttributes)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetAttribute(inDirItemRef, inFileAttribute)))
        End Sub

        ''' <summary>
        ''' The wrapper takes inFileName ByVal, and the lambda hands its captured copy to the
        ''' VBByRefStr import. Any write-back therefore lands in that captured variable, not in the
        ''' caller's string.
        ''' </summary>
        Public Shared Function EdsCreateFileStream(inFileName As String, inCreateDisposition As Integer, inDesiredAccess As Integer) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim stream As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsCreateFileStream(inFileName, inCreateDisposition, inDesiredAccess, stream))
                    Return stream
                End Function)
        End Function

        ''' <summary>
        ''' The returned handle is the kind of stream that EdsGetPointer, EdsRead, EdsWrite and the
        ''' download calls take.
        ''' </summary>
        Public Shared Function EdsCreateMemoryStream(inBufferSize As ULong) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim stream As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsCreateMemoryStream(inBufferSize, stream))
                    Return stream
                End Function)
        End Function

        ''' <summary>
        ''' An enum-typed variant of EdsCreateFileStream that sends the name through the AnsiBStr
        ''' import instead.
        ''' </summary>
        Public Shared Function EdsCreateFileStreamEx(inFileName As String, inCreateDisposition As EDSDKDeclares.EdsFileCreateDisposition, inDesiredAccess As EDSDKDeclares.EdsAccess) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim stream As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsCreateFileStreamEx(inFileName, inCreateDisposition, inDesiredAccess, stream))
                    Return stream
                End Function)
        End Function

        ''' <summary>
        ''' Pointer and size are forwarded as given. Keeping inUserBuffer valid while the stream
        ''' exists is up to the caller.
        ''' </summary>
        Public Shared Function EdsCreateMemoryStreamFromPointer(inUserBuffer As IntPtr, inBufferSize As ULong) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim stream As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsCreateMemoryStreamFromPointer(inUserBuffer, inBufferSize, stream))
                    Return stream
                End Function)
        End Function

        ''' <summary>
        ''' Only the pointer comes back, and no bytes are copied into managed memory.
        ''' </summary>
        Public Shared Function EdsGetPointer(inStream As IntPtr) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim buffer As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetPointer(inStream, buffer))
                    Return buffer
                End Function)
        End Function

        ''' <summary>
        ''' Returns the count the SDK reports, not inReadSize. A request of 4096 returns 4096 only
        ''' if the SDK reports that many bytes read.
        ''' </summary>
        Public Shared Function EdsRead(inStreamRef As IntPtr, inReadSize As ULong, outBuffer As IntPtr) As ULong
            InitIfRequired()
            Return ms_stThread.Invoke(Of ULong)(
                Function()
                    Dim readSize As ULong = 0UL
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsRead(inStreamRef, inReadSize, outBuffer, readSize))
                    Return readSize
                End Function)
        End Function

        ''' <summary>
        ''' Works like EdsRead in the other direction. The returned value is the written count from
        ''' the SDK, starting at 0.
        ''' </summary>
        Public Shared Function EdsWrite(inStreamRef As IntPtr, inWriteSize As ULong, inBuffer As IntPtr) As ULong
            InitIfRequired()
            Return ms_stThread.Invoke(Of ULong)(
                Function()
                    Dim writeSize As ULong = 0UL
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsWrite(inStreamRef, inWriteSize, inBuffer, writeSize))
                    Return writeSize
                End Function)
        End Function

        ''' <summary>
        ''' A Sub because the import has no out value. The resulting position can be read back with
        ''' EdsGetPosition.
        ''' </summary>
        Public Shared Sub EdsSeek(inStreamRef As IntPtr, inSeekOffset As Long, inSeekOrigin As EDSDKDeclares.EdsSeekOrigin)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSeek(inStreamRef, inSeekOffset, inSeekOrigin)))
        End Sub

        Public Shared Function EdsGetPosition(inStreamRef As IntPtr) As ULong
            InitIfRequired()
            Return ms_stThread.Invoke(Of ULong)(
                Function()
                    Dim position As ULong = 0UL
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetPosition(inStreamRef, position))
                    Return position
                End Function)
        End Function

        ''' <summary>
        ''' Length and position are unsigned 64-bit values. A value above Long.MaxValue fits here
        ''' but could not be expressed as an offset for EdsSeek.
        ''' </summary>
        Public Shared Function EdsGetLength(inStreamRef As IntPtr) As ULong
            InitIfRequired()
            Return ms_stThread.Invoke(Of ULong)(
                Function()
                    Dim length As ULong = 0UL
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetLength(inStreamRef, length))
                    Return length
                End Function)
        End Function

        ''' <summary>
        ''' Both stream handles and the size go straight to the native call, and no managed buffer
        ''' is involved.
        ''' </summary>
        Public Shared Sub EdsCopyData(inStreamRef As IntPtr, inWriteSize As ULong, OutStreamRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsCopyData(inStreamRef, inWriteSize, OutStreamRef)))
        End Sub

        ''' <summary>
        ''' The delegate and inContext are forwarded unchanged. Nothing in this class stores the
        ''' delegate, so the caller must keep it reachable while the SDK can still call it.
        ''' </summary>
        Public Shared Sub EdsSetProgressCallback(inRef As IntPtr, inProgressCallback As EDSDKDeclares.EdsProgressCallback,
            inProgressOption As EDSDKDeclares.EdsProgressOption, inContext As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetProgressCallback(inRef, inProgressCallback, inProgressOption, inContext)))
        End Sub

        ''' <summary>
        ''' Takes a stream and returns an image reference. That handle is what EdsGetImageInfo,
        ''' EdsGetImage, EdsSaveImage, EdsCacheImage and EdsReflectImageProperty take.
        ''' </summary>
        Public Shared Function EdsCreateImageRef(inStreamRef As IntPtr) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim imageRef As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsCreateImageRef(inStreamRef, imageRef))
                    Return imageRef
                End Function)
        End Function

        ''' <summary>
        ''' inImageSource is passed through unchanged. The info structure is filled by reference and
        ''' returned by value.
        ''' </summary>
        Public Shared Function EdsGetImageInfo(inImageRef As IntPtr, inImageSource As EDSDKDeclares.EdsImageSource) As EDSDKDeclares.EdsImageInfo
            InitIfRequired()
            Return ms_stThread.Invoke(Of EDSDKDeclares.EdsImageInfo)(
                Function()
                    Dim imageInfo As New EDSDKDeclares.EdsImageInfo()
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsGetImageInfo(inImageRef, inImageSource, imageInfo))
                    Return imageInfo
                End Function)
        End Function

        ''' <summary>
        ''' inSrcRect and inDstSize are copied by value into the native call. The output is written
        ''' through the outStreamRef handle, not returned.
        ''' </summary>
        Public Shared Sub EdsGetImage(inImageRef As IntPtr, inImageSource As EDSDKDeclares.EdsImageSource, inImageType As EDSDKDeclares.EdsTargetImageType,
            inSrcRect As EDSDKDeclares.EdsRect, inDstSize As EDSDKDeclares.EdsSize, outStreamRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsGetImage(inImageRef, inImageSource, inImageType, inSrcRect, inDstSize, outStreamRef)))
        End Sub

        ''' <summary>
        ''' The EdsSaveImageSetting structure is also passed by value, so the caller's copy is
        ''' untouched.
        ''' </summary>
        Public Shared Sub EdsSaveImage(inImageRef As IntPtr,
            inImageType As EDSDKDeclares.EdsTargetImageType, inSaveSetting As EDSDKDeclares.EdsSaveImageSetting, outStreamRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSaveImage(inImageRef, inImageType, inSaveSetting, outStreamRef)))
        End Sub

        ''' <summary>
        ''' inUseCache crosses the boundary as a 4-byte BOOL.
        ''' </summary>
        Public Shared Sub EdsCacheImage(inImageRef As IntPtr, inUseCache As Boolean)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsCacheImage(inImageRef, inUseCache)))
        End Sub

        Public Shared Sub EdsReflectImageProperty(inImageRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsReflectImageProperty(inImageRef)))
        End Sub

        ''' <summary>
        ''' Uses the same pattern as EdsCreateImageRef, taking a stream and returning a handle, for
        ''' the reference that EdsDownloadEvfImage takes.
        ''' </summary>
        Public Shared Function EdsCreateEvfImageRef(inStreamRef As IntPtr) As IntPtr
            InitIfRequired()
            Return ms_stThread.Invoke(Of IntPtr)(
                Function()
                    Dim evfImageRef As IntPtr = IntPtr.Zero
                    EDSDK.ThrowIfError(EDSDK.SDK.EdsCreateEvfImageRef(inStreamRef, evfImageRef))
                    Return evfImageRef
                End Function)
        End Function

        Public Shared Sub EdsDownloadEvfImage(inCameraRef As IntPtr, inEvfImageRef As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsDownloadEvfImage(inCameraRef, inEvfImageRef)))
        End Sub

        ''' <summary>
        ''' Takes no camera reference, unlike the three handlers below, which are set per camera.
        ''' The delegate again has to be kept reachable by the caller.
        ''' </summary>
        Public Shared Sub EdsSetCameraAddedHandler(inCameraAddedHandler As EDSDKDeclares.EdsCameraAddedHandler, inContext As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetCameraAddedHandler(inCameraAddedHandler, inContext)))
        End Sub

        ''' <summary>
        ''' inEvnet is forwarded as a raw Integer with no check against any enum on the managed
        ''' side.
        ''' </summary>
        Public Shared Sub EdsSetPropertyEventHandler(inCameraRef As IntPtr, inEvnet As Integer, inPropertyEventHandler As EDSDKDeclares.EdsPropertyEventHandler, inContext As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetPropertyEventHandler(inCameraRef, inEvnet, inPropertyEventHandler, inContext)))
        End Sub

        Public Shared Sub EdsSetObjectEventHandler(inCameraRef As IntPtr, inEvnet As Integer, inObjectEventHandler As EDSDKDeclares.EdsObjectEventHandler, inContext As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetObjectEventHandler(inCameraRef, inEvnet, inObjectEventHandler, inContext)))
        End Sub

        Public Shared Sub EdsSetCameraStateEventHandler(inCameraRef As IntPtr, inEvnet As Integer, inStateEventHandler As EDSDKDeclares.EdsStateEventHandler, inContext As IntPtr)
            InitIfRequired()
            ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsSetCameraStateEventHandler(inCameraRef, inEvnet, inStateEventHandler, inContext)))
        End Sub

        ''' <summary>
        ''' The thread is created before EdsInitializeSDK is called, so initialisation goes through
        ''' the same ms_stThread as every later call. Each public wrapper calls this first, which
        ''' means the SDK starts on whichever call comes first. A non-OK result from initialisation
        ''' goes through ThrowIfError like any other call, and the thread is let go so that the next
        ''' call tries again.
        ''' </summary>
        Private Shared Sub InitIfRequired()
            ' The field doubles as the started flag: Nothing means the SDK has not been
            ' initialised yet, failed to start, or was shut down at exit.
            If ms_stThread Is Nothing Then
                ' The object has to exist before initialisation, because EdsInitializeSDK itself
                ' is sent through its Invoke.
                ms_stThread = New STAThread()
                Try
                    ' If EdsInitializeSDK returns anything but OK, ThrowIfError throws inside the
                    ' lambda, and the exception reaches the Catch below through Invoke.
                    ms_stThread.Invoke(Sub() EDSDK.ThrowIfError(EDSDK.SDK.EdsInitializeSDK()))
                Catch
                    ' Clearing the field before rethrowing stops it from pointing at an object
                    ' whose SDK never started. Application_ApplicationExit then returns early
                    ' instead of calling EdsTerminateSDK.
                    ms_stThread.Dispose()
                    ms_stThread = Nothing
                    ' Throw with no argument rethrows the original exception with its stack trace.
                    ' The wrapper's caller therefore sees the EDSDKException from initialisation,
                    ' not a new one.
                    Throw
                End Try
            End If
        End Sub

        ''' <summary>
        ''' The status check used inside every Invoke lambda in this class. The imports return
        ''' statuses instead of throwing, and this is the only place in the class that turns them
        ''' into exceptions.
        ''' </summary>
        Private Shared Sub ThrowIfError(eeError As EDSDKError)
            ' Only EDSDKError.OK counts as success. Every other value becomes an EDSDKException
            ' that carries the value it was given.
            If eeError <> EDSDKError.OK Then
                Throw New EDSDKException(eeError)
            End If
        End Sub


    End Class
End Namespace
