' Declares the constants, enumerations, structures and callback delegate types used to exchange
' data with the EDSDK native library. Every enumeration is declared As Integer, so each member
' marshals as a 4-byte value and casts to and from plain integer codes. The structures carry no
' StructLayout attribute, so the default sequential layout with ANSI strings applies, and their
' MarshalAs attributes fix the size of each inline string and array. EDSDKFileStream passes
' EdsFileCreateDisposition and EdsAccess values to the SDK and maps its seek origins onto
' EdsSeekOrigin.
Imports System.Runtime.InteropServices

Namespace EDSDKInternal
''' <summary>
''' A Friend Module makes every member implicitly Shared and usable by bare name anywhere in the
''' assembly, while hiding it from other assemblies.
''' </summary>
Friend Module EDSDKDeclares

#Region "Constant Definitions"
    ''' <summary>
    ''' The character size of the port, description, file name and volume label fields below.
    ''' </summary>
    Public Const EDS_MAX_NAME As Short = 256
    Public Const EDS_TRANSFER_BLOCK_SIZE As Integer = 512
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' The values are not contiguous (15 jumps to 19 and 22 to 25), so check with [Enum].IsDefined
    ''' rather than a range; a code with no member still casts without error, and ToString then
    ''' gives its digits.
    ''' </summary>
    Public Enum EdsAEMode As Integer
        Program = 0
        Tv = 1
        Av = 2
        Manual = 3
        Bulb = 4
        A_DEP = 5
        DEP = 6
        Custom = 7
        Lock = 8
        Green = 9
        NightPortrait = 10
        Sports = 11
        Portrait = 12
        Landscape = 13
        Closeup = 14
        FlashOff = 15
        CreativeAuto = 19
        Movie = 20
        PhotoInMovie = 21
        SceneIntelligentAuto = 22
        SCN = 25
        Unknown = -1
    End Enum

    ''' <summary>
    ''' EDSDKFileStream's CanRead and CanWrite compare against these members; with Error (-1) both
    ''' report False.
    ''' </summary>
    Public Enum EdsAccess As Integer
        Read = 0
        Write = 1
        ReadWrite = 2
        [Error] = -1
    End Enum

    ''' <summary>
    ''' The members are not a continuous scale: a value such as 65 casts to this type without error
    ''' but matches no member, so a Select Case over it needs a Case Else.
    ''' </summary>
    Public Enum EdsBatteryLevel As Integer
        Empty = 1
        Low = 30
        Half = 50
        Normal = 80
        AC = -1
    End Enum

    ''' <summary>
    ''' Every value except Unknown is a distinct power of two, so each occupies its own bit, and an
    ''' Or of several can be split apart again with And.
    ''' </summary>
    Public Enum EdsBracket As Integer
        AEB = 1
        ISOB = 2
        WBB = 4
        FEB = 8
        Unknown = -1
    End Enum

    Public Enum EdsCameraCommand As Integer
        TakePicture = 0
        ExtendShutDownTimer = 1
        BulbStart = 2
        BulbEnd = 3
        PressShutterButton = 4
        DoAfEvf = 258
        DriveLensEvf = 259
        DoClickWBEvf = 260
    End Enum

    Public Enum EdsCameraStatusCommand As Integer
        UILock = 0
        UIUnLock = 1
        EnterDirectTransfer = 2
        ExitDirectTransfer = 3
    End Enum

    Public Enum EdsColorMatrix As Integer
        Custom = 0
        Matrix1 = 1
        Matrix2 = 2
        Matrix3 = 3
        Matrix4 = 4
        Matrix5 = 5
        Matrix6 = 6
        Matrix7 = 7
    End Enum

    Public Enum EdsColorSpace As Integer
        sRGB = 1
        AdobeRGB = 2
        Unknown = -1
    End Enum

    ''' <summary>
    ''' Declaration order is not numeric order (UInt8 = 6 follows Int8 = 3), and the array kinds
    ''' start at 30, so map kinds by value, never by position; [String] and [Double] are bracketed
    ''' because those names are Visual Basic keywords.
    ''' </summary>
    Public Enum EdsDataType As Integer
        Unknown = 0
        Bool = 1
        [String] = 2
        Int8 = 3
        UInt8 = 6
        Int16 = 4
        UInt16 = 7
        Int32 = 8
        UInt32 = 9
        Int64 = 10
        UInt64 = 11
        Float = 12
        [Double] = 13
        ByteBlock = 14
        Rational = 20
        Point = 21
        Rect = 22
        Time = 23
        Bool_Array = 30
        Int8_Array = 31
        Int16_Array = 32
        Int32_Array = 33
        UInt8_Array = 34
        UInt16_Array = 35
        UInt32_Array = 36
        Rational_Array = 37
        FocusInfo = 101
        PictureStyleDesc = 102
    End Enum

    ''' <summary>
    ''' Object events run from 512 to 525 (523 has no member), property events start at 256 and
    ''' state events at 768, so the three groups never share a code; each group's All is its lowest
    ''' value.
    ''' </summary>
    Public Enum EdsEventObject As Integer
        All = 512
        VolumeInfoChanged = 513
        VolumeUpdateItems = 514
        FolderUpdateItems = 515
        DirItemCreated = 516
        DirItemRemoved = 517
        DirItemInfoChanged = 518
        DirItemContentChanged = 519
        DirItemRequestTransfer = 520
        DirItemRequestTransferDT = 521
        DirItemCancelTransferDT = 522
        VolumeAdded = 524
        VolumeRemoved = 525
    End Enum

    Public Enum EdsEventProperty As Integer
        All = 256
        PropertyChanged = 257
        PropertyDescChanged = 258
    End Enum

    Public Enum EdsEventState As Integer
        All = 768
        [Shutdown] = 769
        JobStatusChanged = 770
        WillSoonShutDown = 771
        ShutDownTimerUpdate = 772
        CaptureError = 773
        InternalError = 774
        AfResult = 777
        BulbExposureTime = 784
    End Enum

    Public Enum EdsEvfDepthOfFieldPreview As Integer
        [OFF] = 0
        [ON] = 1
    End Enum

    Public Enum EdsEvfDriveLens As Integer
        Near1 = 1
        Near2 = 2
        Near3 = 3
        Far1 = 32769
        Far2 = 32770
        Far3 = 32771
    End Enum

    Public Enum EdsEvfOutputDevice As Integer
        [Off] = 0
        Camera = 1
        PC = 2
        Filming = 3
        Mobile = 4
        Mobile2 = 6
    End Enum

    Public Enum EdsEvfZoom As Integer
        Fit = 1
        x5 = 5
        x10 = 10
    End Enum

    ''' <summary>
    ''' Normal is 0, so (x And Normal) is always 0; test for it with equality, and test the other
    ''' members with And, since each is a single bit.
    ''' </summary>
    Public Enum EdsFileAttributes As Integer
        Normal = 0
        [ReadOnly] = 1
        Hidden = 2
        System = 4
        Archive = 32
    End Enum

    ''' <summary>
    ''' Passed together with an EdsAccess value to EdsCreateFileStream by the first EDSDKFileStream
    ''' constructor.
    ''' </summary>
    Public Enum EdsFileCreateDisposition As Integer
        CreateNew = 0
        CreateAlways = 1
        OpenExisting = 2
        OpenAlways = 3
        TruncateExsisting = 4
    End Enum

    Public Enum EdsFilterEffect As Integer
        [None] = 0
        Yellow = 1
        Orange = 2
        Red = 3
        Green = 4
    End Enum

    Public Enum EdsImageQuality As Integer
        Normal = 2
        Fine = 3
        Lossless = 4
        SuperFine = 5
        Unknown = -1
    End Enum

    Public Enum EdsImageSize As Integer
        Large = 0
        Middle = 1
        Small = 2
        Middle1 = 5
        Middle2 = 6
        Unknown = -1
    End Enum

    Public Enum EdsImageSource As Integer
        FullView = 0
        Thumbnail = 1
        Preview = 2
        RAWThumbnail = 3
        RAWFullView = 4
    End Enum

    Public Enum EdsImageType As Integer
        Unknown = 0
        Jpeg = 1
        CRW = 2
        RAW = 4
        CR2 = 6
    End Enum

    Public Enum EdsPhotoEffect As Integer
        [Off] = 0
        Monochrome = 5
    End Enum

    ''' <summary>
    ''' The values fall into three separate runs (33–35, 65–67 and 129–136), so a range check
    ''' written for one run rejects the other two.
    ''' </summary>
    Public Enum EdsPictureStyle As Integer
        Standard = 129
        Portrait = 130
        Landscape = 131
        Neutral = 132
        Faithful = 133
        Monochrome = 134
        Auto = 135
        FineDetail = 136
        User1 = 33
        User2 = 34
        User3 = 35
        PC1 = 65
        PC2 = 66
        PC3 = 67
    End Enum

    Public Enum EdsProgressOption As Integer
        NoReport = 0
        Done = 1
        Periodically = 2
    End Enum

    ''' <summary>
    ''' Declaration order is not numeric order (Unknown = 65535 comes first, and BodyIDEx = 21
    ''' precedes OwnerName = 4); an ID with no member, such as 3, still casts without error.
    ''' </summary>
    Public Enum EdsPropertyID As Integer
        Unknown = 65535
        ProductName = 2
        BodyIDEx = 21
        OwnerName = 4
        MakerName = 5
        DateTime = 6
        FirmwareVersion = 7
        BatteryLevel = 8
        CFn = 9
        PFn = 10
        SaveTo = 11
        UserWhiteBalanceData = 513
        UserToneCurveData = 514
        UserPictureStyleData = 515
        UserManualWhiteBalanceData = 516
        BatteryQuality = 16
        BatteryShutterCount = 17
        BatteryCalibration = 18
        BatteryName = 19
        HDDirectoryStructure = 32
        WFTStatus = 33
        QuickReviewTime = 15
        ShutterCounter = 34
        PhotoStudioMode = 48
        SpecialOption = 49
        DataInputTransmission = 80
        Wft_ProfileLockConfig = 82
        Wft_TransmissionConfig = 83
        Wft_TCPIPConfig = 84
        Wft_FTPConfig = 85
        Wft_WirelessConfig = 86
        Wft_WiredConfig = 87
        Wft_SettingsName = 88
        Wft_Info = 89
        ImageQuality = 256
        JpegQuality = 257
        Orientation = 258
        ICCProfile = 259
        FocusInfo = 260
        DigitalExposure = 261
        WhiteBalance = 262
        ColorTemperature = 263
        WhiteBalanceShift = 264
        Contrast = 265
        ColorSaturation = 266
        ColorTone = 267
        Sharpness = 268
        ColorSpace = 269
        ToneCurve = 270
        PhotoEffect = 271
        FilterEffect = 272
        ToningEffect = 273
        ParameterSet = 274
        ColorMatrix = 275
        PictureStyle = 276
        PictureStyleDesc = 277
        PictureStyleCaption = 512
        CustomWBCaption = 516
        Linear = 768
        ClickWBPoint = 769
        WBCoeffs = 770
        ''' <summary>
        ''' This is Integer.MinValue, the only member whose value is just the sign bit. Or-ing it
        ''' with ImageQuality (256) gives -2147483392, which leaves the low bits intact.
        ''' </summary>
        AtCapture_Flag = -2147483648
        AEMode = 1024
        AEModeSelect = 1078
        DriveMode = 1025
        ISOSpeed = 1026
        MeteringMode = 1027
        AFMode = 1028
        Av = 1029
        Tv = 1030
        ExposureCompensation = 1031
        FlashCompensation = 1032
        FocalLength = 1033
        AvailableShots = 1034
        Bracket = 1035
        WhiteBalanceBracket = 1036
        LensName = 1037
        AEBracket = 1038
        FEBracket = 1039
        ISOBracket = 1040
        NoiseReduction = 1041
        FlashOn = 1042
        RedEye = 1043
        FlashMode = 1044
        TempStatus = 1045
        LensStatus = 1046
        Evf_OutputDevice = 1280
        Evf_Mode = 1281
        Evf_WhiteBalance = 1282
        Evf_ColorTemperature = 1283
        Evf_DepthOfFieldPreview = 1284
        Evf_Sharpness = 1285
        Evf_ClickWBCoeffs = 1286
        Evf_Zoom = 1287
        Evf_ZoomPosition = 1288
        Evf_FocusAid = 1289
        Evf_Histogram = 1290
        Evf_ImagePosition = 1291
        Evf_HistogramStatus = 1292
    End Enum

    ''' <summary>
    ''' Both (3) equals Camera Or Host (1 Or 2).
    ''' </summary>
    Public Enum EdsSaveTo As Integer
        Camera = 1
        Host = 2
        Both = 3
    End Enum

    ''' <summary>
    ''' The numbering differs from System.IO.SeekOrigin (Begin 0, Current 1, End 2), so a direct
    ''' cast would seek from the wrong origin; EDSDKFileStream.Seek maps the two by name. [End] is
    ''' bracketed because End is a keyword.
    ''' </summary>
    Public Enum EdsSeekOrigin As Integer
        Cur = 0
        Begin = 1
        [End] = 2
    End Enum

    Public Enum EdsShutterButton As Integer
        [OFF] = 0
        Halfway = 1
        Completely = 3
        Halfway_NonAF = 65537
        Completely_NonAF = 65539
    End Enum

    Public Enum EdsStorageType As Integer
        Non = 0
        CF = 1
        SD = 2
    End Enum

    Public Enum EdsTargetImageType As Integer
        Unknown = 0
        Jpeg = 1
        TIFF = 7
        TIFF16 = 8
        RGB = 9
        RGB16 = 10
    End Enum

    Public Enum EdsTempStatus As Integer
        Normal = 0
        Warning = 1
        Disable_LV = 2
        Disable_Capture = 3
    End Enum

    Public Enum EdsTonigEffect As Integer
        None = 0
        Sepia = 1
        Blue = 2
        Purple = 3
        Green = 4
    End Enum

    Public Enum EdsTransferOption As Integer
        ByDirectTransfer = 1
        ByRelease = 2
        ToDesktop = 256
    End Enum

    ''' <summary>
    ''' No member has the value 7, and Click (-1) and Pasted (-2) are negative, so a test such as
    ''' value &gt;= 0 excludes them.
    ''' </summary>
    Public Enum EdsWhiteBalance As Integer
        Auto = 0
        Daylight = 1
        Cloudy = 2
        Tangsten = 3
        Fluorescent = 4
        Strobe = 5
        WhitePaper = 6
        Shade = 8
        ColorTemp = 9
        PCSet1 = 10
        PCSet2 = 11
        PCSet3 = 12
        Click = -1
        Pasted = -2
    End Enum
#End Region

#Region "Data Types"
    ''' <summary>
    ''' A Boolean field marshals by default as a 4-byte value, so this structure is three 4-byte
    ''' fields, 12 bytes in all.
    ''' </summary>
    Public Structure EdsCapacity
        Public numberOfFreeClusters As Integer
        Public bytesPerSector As Integer
        Public reset As Boolean
    End Structure

    ''' <summary>
    ''' With ANSI strings each ByValTStr field is a 256-byte inline buffer, and a longer string is
    ''' cut to fit; the structure totals 256 + 256 + 4 + 4 = 520 bytes.
    ''' </summary>
    Public Structure EdsDeviceInfo
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=EDS_MAX_NAME)>
        Public szPortName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=EDS_MAX_NAME)>
        Public szDeviceDescription As String
        Public DeviceSubType As Integer
        Public reserved As Integer
    End Structure

    ''' <summary>
    ''' size is the only 8-byte field, and isFolder marshals as a 4-byte Boolean, as in EdsCapacity.
    ''' </summary>
    Public Structure EdsDirectoryItemInfo
        Public size As ULong
        Public isFolder As Boolean
        Public groupID As Integer
        Public opt As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=EDS_MAX_NAME)>
        Public szFileName As String
        Public format As Integer
        Public dateTime As Integer
    End Structure

    ''' <summary>
    ''' focusPoint is an inline array of exactly 128 elements. Marshaling in always yields 128
    ''' entries whatever pointNumber holds, and marshaling out throws an ArgumentException unless
    ''' the managed array also has exactly 128 elements.
    ''' </summary>
    Public Structure EdsFocusInfo
        Public imageRect As EdsRect
        Public pointNumber As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)>
        Public focusPoint() As EdsFocusPoint
    End Structure

    ''' <summary>
    ''' Three Integers, a 16-byte EdsRect and one more Integer make 32 bytes, so EdsFocusInfo is 16
    ''' + 4 + 128 × 32 = 4116 bytes.
    ''' </summary>
    Public Structure EdsFocusPoint
        Public valid As Integer
        Public selected As Integer
        Public justFocus As Integer
        Public rect As EdsRect
        Public reserved As Integer
    End Structure

    Public Structure EdsImageInfo
        Public width As Integer
        Public height As Integer
        Public numOfComponents As Integer
        Public componentDepth As Integer
        Public effectiveRect As EdsRect
        Public reserved1 As Integer
        Public reserved2 As Integer
    End Structure

    Public Structure EdsPictureStyleDesc
        Public contrast As Integer
        Public sharpness As Integer
        Public saturation As Integer
        Public colorTone As Integer
        Public filterEffect As Integer
        Public toningEffect As Integer
        Public sharpFineness As Integer
        Public sharpThreshold As Integer
    End Structure

    Public Structure EdsPoint
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' propDesc always arrives as 128 Integers; nothing here trims it to numElements, and when
    ''' writing, the array must have exactly 128 elements, as with EdsFocusInfo.
    ''' </summary>
    Public Structure EdsPropertyDesc
        Public form As Integer
        Public access As Integer
        Public numElements As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)>
        Public propDesc() As Integer
    End Structure

    ''' <summary>
    ''' A zero denominator makes Integer division (\) throw a DivideByZeroException, while the /
    ''' operator returns Infinity or NaN, so test it before dividing.
    ''' </summary>
    Public Structure EdsRational
        Public numerator As Integer
        Public denominator As Integer
    End Structure

    ''' <summary>
    ''' Two 8-byte structures, point first and then size, make 16 bytes.
    ''' </summary>
    Public Structure EdsRect
        Public point As EdsPoint
        Public size As EdsSize
    End Structure

    ''' <summary>
    ''' iccProfileStream is pointer-sized, so this structure is 12 bytes in a 32-bit process and 24
    ''' bytes, with padding, in a 64-bit one.
    ''' </summary>
    Public Structure EdsSaveImageSetting
        Public JPEGQuality As Integer
        Public iccProfileStream As IntPtr
        Public reserved As Integer
    End Structure

    Public Structure EdsSize
        Public width As Integer
        Public height As Integer
    End Structure

    ''' <summary>
    ''' Seven plain Integers (28 bytes) with no range checks, so an invalid date such as month 13 is
    ''' held without complaint.
    ''' </summary>
    Public Structure EdsTime
        Public year As Integer
        Public month As Integer
        Public day As Integer
        Public hour As Integer
        Public minute As Integer
        Public second As Integer
        Public milliseconds As Integer
    End Structure

    ''' <summary>
    ''' szCaption is a 32-byte ANSI buffer, and data is an inline array of exactly one byte, so
    ''' marshaling carries only that first byte whatever dataSize says; the total of 41 bytes pads
    ''' to 44.
    ''' </summary>
    Public Structure EdsUsersetData
        Public valid As Integer
        Public dataSize As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public szCaption As String
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public data() As Byte
    End Structure

    ''' <summary>
    ''' Two 4-byte Integers, two 8-byte Longs and a 256-byte label add up to 280 bytes.
    ''' </summary>
    Public Structure EdsVolumeInfo
        Public storageType As Integer
        Public access As Integer
        Public maxCapacity As Long
        Public freeSpaceInBytes As Long
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=EDS_MAX_NAME)>
        Public szVolumeLabel As String
    End Structure
#End Region

#Region "Callback Functions"
    ''' <summary>
    ''' Each callback returns a 64-bit Long. Any delegate instance handed to native code must stay
    ''' referenced from managed code for as long as it may be called, because the garbage collector
    ''' does not see the native copy.
    ''' </summary>
    Public Delegate Function EdsCameraAddedHandler(ByVal inContext As IntPtr) As Long

    Public Delegate Function EdsObjectEventHandler(ByVal inEvent As EdsEventObject, ByVal inRef As IntPtr, ByVal inContext As IntPtr) As Long

    ''' <summary>
    ''' outCancel is passed by reference, so a handler that sets it to True writes the value back to
    ''' the caller.
    ''' </summary>
    Public Delegate Function EdsProgressCallback(ByVal inPercent As Integer, ByVal inContext As IntPtr, ByRef outCancel As Boolean) As Long

    Public Delegate Function EdsPropertyEventHandler(ByVal inEvent As EdsEventProperty, ByVal inPropertyID As Integer, ByVal inParam As Integer, ByVal inContext As IntPtr) As Long

    Public Delegate Function EdsStateEventHandler(ByVal inEvent As EdsEventState, ByVal inEventData As Integer, ByVal inContext As IntPtr) As Long
#End Region

End Module
End Namespace
