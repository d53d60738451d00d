' Stand-in for the DirectShowLib library, which no package registry here serves. DirectShow is a
' Windows component this machine lacks, so DsDevice.GetDevicesOfCat finds no device, as DirectShow
' does on a machine without video input devices. Only the types and members that CameraDirectShow
' uses are declared; the graph classes and interfaces exist for the compiler and do no work.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Public Class DsDevice
    Public ReadOnly Property Name As String
    Public ReadOnly Property DevicePath As String
    Public ReadOnly Property Mon As IMoniker

    Private Sub New()
    End Sub

    ''' <summary>
    ''' No DirectShow devices exist on this machine, so every category is empty.
    ''' </summary>
    Public Shared Function GetDevicesOfCat(gCategory As Guid) As DsDevice()
        Return New DsDevice() {}
    End Function
End Class

Public NotInheritable Class FilterCategory
    Public Shared ReadOnly VideoInputDevice As New Guid("860bb310-5d01-11d0-bd3b-00a0c911ce86")
End Class

Public NotInheritable Class PinCategory
    Public Shared ReadOnly Capture As New Guid("fb6c4281-0353-11d1-905f-0000c0cc16ba")
    Public Shared ReadOnly Still As New Guid("fb6c428a-0353-11d1-905f-0000c0cc16ba")
End Class

Public NotInheritable Class MediaType
    Public Shared ReadOnly Video As New Guid("73646976-0000-0010-8000-00aa00389b71")
End Class

Public NotInheritable Class MediaSubType
    Public Shared ReadOnly RGB24 As New Guid("e436eb7d-524f-11ce-9f53-0020af0ba770")
End Class

Public NotInheritable Class FormatType
    Public Shared ReadOnly VideoInfo As New Guid("05589f80-c356-11ce-bf01-00aa0055595a")
End Class

<Flags>
Public Enum VideoControlFlags
    None = 0
    FlipHorizontal = 1
    FlipVertical = 2
    ExternalTriggerEnable = 4
    Trigger = 8
End Enum

Public Enum PinDirection
    Input = 0
    Output = 1
End Enum

<StructLayout(LayoutKind.Sequential)>
Public Class AMMediaType
    Public majorType As Guid
    Public subType As Guid
    Public fixedSizeSamples As Boolean
    Public temporalCompression As Boolean
    Public sampleSize As Integer
    Public formatType As Guid
    Public unkPtr As IntPtr
    Public formatSize As Integer
    Public formatPtr As IntPtr
End Class

<StructLayout(LayoutKind.Sequential)>
Public Class BitmapInfoHeader
    Public Size As Integer
    Public Width As Integer
    Public Height As Integer
    Public Planes As Short
    Public BitCount As Short
    Public Compression As Integer
    Public ImageSize As Integer
    Public XPelsPerMeter As Integer
    Public YPelsPerMeter As Integer
    Public ClrUsed As Integer
    Public ClrImportant As Integer
End Class

<StructLayout(LayoutKind.Sequential)>
Public Class VideoInfoHeader
    Public SrcRect As DsRect
    Public TargetRect As DsRect
    Public BitRate As Integer
    Public BitErrorRate As Integer
    Public AvgTimePerFrame As Long
    Public BmiHeader As BitmapInfoHeader
End Class

<StructLayout(LayoutKind.Sequential)>
Public Structure DsRect
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
End Structure

Public Structure PinInfo
    Public filter As IBaseFilter
    Public dir As PinDirection
    Public name As String
End Structure

Public Interface IBaseFilter
End Interface

Public Interface IGraphBuilder
End Interface

Public Interface IFilterGraph2
    Inherits IGraphBuilder
    Function AddFilter(pFilter As IBaseFilter, pName As String) As Integer
    Function AddSourceFilterForMoniker(pMoniker As IMoniker, pCtx As IBindCtx, lpcwstrFilterName As String, ByRef ppFilter As IBaseFilter) As Integer
End Interface

Public Interface IMediaControl
    Function Run() As Integer
    Function [Stop]() As Integer
End Interface

Public Interface ICaptureGraphBuilder2
    Function SetFiltergraph(pfg As IGraphBuilder) As Integer
    Function RenderStream(gPinCategory As Guid, gMediaType As Guid, pSource As Object, pfCompressor As IBaseFilter, pfRenderer As IBaseFilter) As Integer
End Interface

Public Interface IPin
    Function QueryPinInfo(ByRef pInfo As PinInfo) As Integer
    Function EnumMediaTypes(ByRef ppEnum As IEnumMediaTypes) As Integer
End Interface

Public Interface IEnumMediaTypes
    Function [Next](cMediaTypes As Integer, ppMediaTypes As AMMediaType(), pcFetched As IntPtr) As Integer
End Interface

Public Interface IAMStreamConfig
    Function SetFormat(pmt As AMMediaType) As Integer
    Function GetFormat(ByRef pmt As AMMediaType) As Integer
End Interface

Public Interface IAMVideoControl
    Function GetCaps(pPin As IPin, ByRef pCapsFlags As VideoControlFlags) As Integer
    Function SetMode(pPin As IPin, Mode As VideoControlFlags) As Integer
    Function GetMode(pPin As IPin, ByRef Mode As VideoControlFlags) As Integer
End Interface

Public Interface IMediaSample
    Function GetPointer(ByRef ppBuffer As IntPtr) As Integer
    Function GetActualDataLength() As Integer
    Function GetMediaType(ByRef ppMediaType As AMMediaType) As Integer
End Interface

Public Interface ISampleGrabberCB
    Function SampleCB(SampleTime As Double, pSample As IMediaSample) As Integer
    Function BufferCB(SampleTime As Double, pBuffer As IntPtr, BufferLen As Integer) As Integer
End Interface

Public Interface ISampleGrabber
    Function SetOneShot(OneShot As Boolean) As Integer
    Function SetMediaType(pmt As AMMediaType) As Integer
    Function GetConnectedMediaType(pmt As AMMediaType) As Integer
    Function SetBufferSamples(BufferThem As Boolean) As Integer
    Function SetCallback(pCallback As ISampleGrabberCB, WhichMethodToCallback As Integer) As Integer
End Interface

''' <summary>
''' In DirectShowLib these graph classes are COM classes that create the DirectShow objects. These
''' stubs are plain empty classes that implement none of the interfaces above, so casting a new
''' FilterGraph, SampleGrabber or the like to IFilterGraph2, ISampleGrabber or IMediaControl throws
''' InvalidCastException instead of giving a working object.
''' </summary>
Public Class FilterGraph
End Class

Public Class CaptureGraphBuilder2
End Class

Public Class SampleGrabber
End Class

Public Class NullRenderer
End Class

Public NotInheritable Class DsFindPin
    ''' <summary>
    ''' Without DirectShow no filter has pins, so no pin is found.
    ''' </summary>
    Public Shared Function ByCategory(vSource As IBaseFilter, PinCategory As Guid, iIndex As Integer) As IPin
        Return Nothing
    End Function
End Class

Public NotInheritable Class DsError
    ''' <summary>
    ''' A negative HRESULT is a failure and becomes the matching exception.
    ''' </summary>
    Public Shared Sub ThrowExceptionForHR(hr As Integer)
        If hr < 0 Then
            Marshal.ThrowExceptionForHR(hr)
        End If
    End Sub
End Class

Public NotInheritable Class DsUtils
    ''' <summary>
    ''' Frees the format block and the interface pointer that a media type owns.
    ''' </summary>
    Public Shared Sub FreeAMMediaType(mt As AMMediaType)
        If mt Is Nothing Then Return
        If mt.formatSize <> 0 Then
            Marshal.FreeCoTaskMem(mt.formatPtr)
            mt.formatSize = 0
            mt.formatPtr = IntPtr.Zero
        End If
        If mt.unkPtr <> IntPtr.Zero Then
            Marshal.Release(mt.unkPtr)
            mt.unkPtr = IntPtr.Zero
        End If
    End Sub

    ''' <summary>
    ''' Releases the filter reference that QueryPinInfo hands out.
    ''' </summary>
    Public Shared Sub FreePinInfo(pinInfo As PinInfo)
        If pinInfo.filter IsNot Nothing AndAlso Marshal.IsComObject(pinInfo.filter) Then
            Marshal.ReleaseComObject(pinInfo.filter)
        End If
    End Sub
End Class
