''' <summary>
''' Names the 32-bit result codes returned by the camera SDK as Integer values, together with the
''' masks and component IDs that split a code into its fields. The named errors are grouped by
''' subsystem into ranges of the low 16 bits, and OK is zero for success. The enum holds no logic: a
''' raw code is either cast to it and compared with the names, or combined with the masks using And
''' to classify it.
''' </summary>
Public Enum EDSDKError As Integer

    ' /*--------------------------------------------------------------------------------
    '    All Error IDs for the Canon SDK version 2.0
    'Note: When "DEVICE_BUSY" is returned, retry in a little while.

    'Type masks for deciding error status are following.

    'EDS_ISSPECIFIC_MASK       0x80000000
    'EDS_COMPONENTID_MASK      0x7F000000
    'EDS_RESERVED_MASK         0x00FF0000
    'EDS_ERRORID_MASK          0x0000FFFF

    'If you want to decide the kind of error roughly, use masks.
    'Example)
    '  If ( 0!= (err & EDS_ISSPECIFIC_MASK) ) 
    '     ; //SDK specific error
    'Note: Basically, please decide the error kind using following functions or macros.

    '--------------------------------------------------------------------------------*/
    'EDS Error
    ' /*-----------------------------------------------------------------------
    '    EDS common error
    '------------------------------------------------------------------------*/
    ISSPECIFIC_MASK = &H80000000
    ''' <summary>
    ''' ISSPECIFIC_MASK above has no L suffix, so &amp;H80000000 is read as the Integer -2147483648
    ''' and fits the enum's base type. This mask and the literals below are Long constants small
    ''' enough to convert to Integer.
    ''' </summary>
    COMPONENTID_MASK = &H7F000000L
    RESERVED_MASK = &HFF0000L
    ''' <summary>
    ''' Keeps the low 16 bits, where every named error below lies. For example, (&amp;H3000000 Or
    ''' &amp;H81) And ERRORID_MASK gives &amp;H81, which is DEVICE_BUSY, so a code that carries a
    ''' component ID matches a name only after masking.
    ''' </summary>
    ERRORID_MASK = &HFFFFL

    ''' <summary>
    ''' Each ID lies wholly inside COMPONENTID_MASK, so code And COMPONENTID_MASK equal to one of
    ''' these picks out the component; &amp;H2000081 gives &amp;H2000000, the LLSDK one.
    ''' </summary>
    CMP_ID_CLIENT_COMPONENTID = &H1000000L
    CMP_ID_LLSDK_COMPONENTID = &H2000000L
    CMP_ID_HLSDK_COMPONENTID = &H3000000L

    OK = &H0L
    UNIMPLEMENTED = &H1L
    INTERNAL_ERROR = &H2L
    MEM_ALLOC_FAILED = &H3L
    MEM_FREE_FAILED = &H4L
    OPERATION_CANCELLED = &H5L
    INCOMPATIBLE_VERSION = &H6L
    NOT_SUPPORTED = &H7L
    UNEXPECTED_EXCEPTION = &H8L
    PROTECTION_VIOLATION = &H9L
    MISSING_SUBCOMPONENT = &HAL

    SELECTION_UNAVAILABLE = &HBL

    ' /*-----------------------------------------------------------------------
    '    File Stream Error
    '------------------------------------------------------------------------*/
    FILE_IO_ERROR = &H20L
    FILE_TOO_MANY_OPEN = &H21L
    FILE_NOT_FOUND = &H22L
    FILE_OPEN_ERROR = &H23L
    FILE_CLOSE_ERROR = &H24L
    FILE_SEEK_ERROR = &H25L
    FILE_TELL_ERROR = &H26L
    FILE_READ_ERROR = &H27L
    FILE_WRITE_ERROR = &H28L
    FILE_PERMISSION_ERROR = &H29L
    FILE_DISK_FULL_ERROR = &H2AL
    FILE_ALREADY_EXISTS = &H2BL
    FILE_FORMAT_UNRECOGNIZED = &H2CL
    FILE_DATA_CORRUPT = &H2DL
    FILE_NAMING_NA = &H2EL

    ' /*-----------------------------------------------------------------------
    '    Directory Stream Error
    '------------------------------------------------------------------------*/
    DIR_NOT_FOUND = &H40L
    DIR_IO_ERROR = &H41L
    DIR_ENTRY_NOT_FOUND = &H42L
    DIR_ENTRY_EXISTS = &H43L
    DIR_NOT_EMPTY = &H44L

    ' /*-----------------------------------------------------------------------
    '    Property Error
    '------------------------------------------------------------------------*/
    PROPERTIES_UNAVAILABLE = &H50L
    PROPERTIES_MISMATCH = &H51L
    ''' <summary>
    ''' There is no &amp;H52 member, so the values are not contiguous, and ToString on an unnamed
    ''' value returns its digits.
    ''' </summary>
    PROPERTIES_NOT_LOADED = &H53L

    ' /*-----------------------------------------------------------------------
    '    Function Parameter Error
    '------------------------------------------------------------------------*/
    INVALID_PARAMETER = &H60L
    INVALID_HANDLE = &H61L
    INVALID_POINTER = &H62L
    INVALID_INDEX = &H63L
    INVALID_LENGTH = &H64L
    INVALID_FN_POINTER = &H65L
    INVALID_SORT_FN = &H66L

    ' /*-----------------------------------------------------------------------
    '    Device Error
    '------------------------------------------------------------------------*/
    DEVICE_NOT_FOUND = &H80L
    DEVICE_BUSY = &H81L
    DEVICE_INVALID = &H82L
    DEVICE_EMERGENCY = &H83L
    DEVICE_MEMORY_FULL = &H84L
    DEVICE_INTERNAL_ERROR = &H85L
    DEVICE_INVALID_PARAMETER = &H86L
    DEVICE_NO_DISK = &H87L
    DEVICE_DISK_ERROR = &H88L
    DEVICE_CF_GATE_CHANGED = &H89L
    DEVICE_DIAL_CHANGED = &H8AL
    DEVICE_NOT_INSTALLED = &H8BL
    DEVICE_STAY_AWAKE = &H8CL
    DEVICE_NOT_RELEASED = &H8DL

    ' /*-----------------------------------------------------------------------
    '    Stream Error
    '------------------------------------------------------------------------*/
    STREAM_IO_ERROR = &HA0L
    STREAM_NOT_OPEN = &HA1L
    STREAM_ALREADY_OPEN = &HA2L
    STREAM_OPEN_ERROR = &HA3L
    STREAM_CLOSE_ERROR = &HA4L
    STREAM_SEEK_ERROR = &HA5L
    STREAM_TELL_ERROR = &HA6L
    STREAM_READ_ERROR = &HA7L
    STREAM_WRITE_ERROR = &HA8L
    STREAM_PERMISSION_ERROR = &HA9L
    STREAM_COULDNT_BEGIN_THREAD = &HAAL
    STREAM_BAD_OPTIONS = &HABL
    STREAM_END_OF_STREAM = &HACL

    ' /*-----------------------------------------------------------------------
    '    Communications Error
    '------------------------------------------------------------------------*/
    COMM_PORT_IS_IN_USE = &HC0L
    COMM_DISCONNECTED = &HC1L
    COMM_DEVICE_INCOMPATIBLE = &HC2L
    COMM_BUFFER_FULL = &HC3L
    COMM_USB_BUS_ERR = &HC4L

    ' /*-----------------------------------------------------------------------
    '    USB Error
    '------------------------------------------------------------------------*/
    USB_DEVICE_LOCK_ERROR = &HD0L
    USB_DEVICE_UNLOCK_ERROR = &HD1L

    ' /*-----------------------------------------------------------------------
    '    STI/WIA Error
    '------------------------------------------------------------------------*/
    STI_UNKNOWN_ERROR = &HE0L
    STI_INTERNAL_ERROR = &HE1L
    STI_DEVICE_CREATE_ERROR = &HE2L
    STI_DEVICE_RELEASE_ERROR = &HE3L
    ''' <summary>
    ''' DEVICE_NOT_LAUNCHED has a DEVICE_ name, but its value &amp;HE4 sits in the STI/WIA range.
    ''' </summary>
    DEVICE_NOT_LAUNCHED = &HE4L

    ENUM_NA = &HF0L
    INVALID_FN_CALL = &HF1L
    HANDLE_NOT_FOUND = &HF2L
    INVALID_ID = &HF3L
    WAIT_TIMEOUT_ERROR = &HF4L

    ' /*-----------------------------------------------------------------------
    '    PTP Error
    '------------------------------------------------------------------------*/
    '/*PTP Session Error*/
    SESSION_NOT_OPEN = &H2003L
    ''' <summary>
    ''' The session codes start at &amp;H2003 and skip values such as &amp;H2005, &amp;H2006 and
    ''' &amp;H2009.
    ''' </summary>
    INVALID_TRANSACTIONID = &H2004L
    INCOMPLETE_TRANSFER = &H2007L
    INVALID_STRAGEID = &H2008L
    DEVICEPROP_NOT_SUPPORTED = &H200AL
    INVALID_OBJECTFORMATCODE = &H200BL
    SELF_TEST_FAILED = &H2011L
    PARTIAL_DELETION = &H2012L
    SPECIFICATION_BY_FORMAT_UNSUPPORTED = &H2014L
    NO_VALID_OBJECTINFO = &H2015L
    INVALID_CODE_FORMAT = &H2016L
    UNKNOWN_VENDOR_CODE = &H2017L
    CAPTURE_ALREADY_TERMINATED = &H2018L
    ''' <summary>
    ''' This is a separate value from DEVICE_BUSY (&amp;H81), so a test against one does not match
    ''' the other.
    ''' </summary>
    PTP_DEVICE_BUSY = &H2019L
    INVALID_PARENTOBJECT = &H201AL
    INVALID_DEVICEPROP_FORMAT = &H201BL
    INVALID_DEVICEPROP_VALUE = &H201CL
    SESSION_ALREADY_OPEN = &H201EL
    TRANSACTION_CANCELLED = &H201FL
    SPECIFICATION_OF_DESTINATION_UNSUPPORTED = &H2020L
    NOT_CAMERA_SUPPORT_SDK_VERSION = &H2021L

    ' /*PTP General Error*/
    UNKNOWN_COMMAND = &HA001L
    OPERATION_REFUSED = &HA005L
    LENS_COVER_CLOSE = &HA006L
    LOW_BATTERY = &HA101L
    OBJECT_NOTREADY = &HA102L
    CANNOT_MAKE_OBJECT = &HA104L
    MEMORYSTATUS_NOTREADY = &HA106L

    ''' <summary>
    ''' These TAKE_PICTURE_ codes are plain Integer literals. By value, &amp;H8D01 to &amp;H8D0D
    ''' fall between the session codes and the general codes from &amp;HA001, although they are
    ''' listed last.
    ''' </summary>
    TAKE_PICTURE_AF_NG = &H8D01
    TAKE_PICTURE_RESERVED = &H8D02
    TAKE_PICTURE_MIRROR_UP_NG = &H8D03
    TAKE_PICTURE_SENSOR_CLEANING_NG = &H8D04
    TAKE_PICTURE_SILENCE_NG = &H8D05
    TAKE_PICTURE_NO_CARD_NG = &H8D06
    TAKE_PICTURE_CARD_NG = &H8D07
    TAKE_PICTURE_CARD_PROTECT_NG = &H8D08
    TAKE_PICTURE_MOVIE_CROP_NG = &H8D09
    TAKE_PICTURE_STROBO_CHARGE_NG = &H8D0A
    TAKE_PICTURE_NO_LENS_NG = &H8D0B
    TAKE_PICTURE_SPECIAL_MOVIE_MODE_NG = &H8D0C
    TAKE_PICTURE_LV_REL_PROHIBIT_MODE_NG = &H8D0D

End Enum
