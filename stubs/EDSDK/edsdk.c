/*
 * Stand-in for the Canon EDSDK native library and its EOS cameras, which this machine lacks.
 * Built as libEDSDK.so beside SellaVio.exe. It exports only the functions the project reaches
 * and simulates attached cameras: as many as EDSDK_STANDIN_CAMERAS says (one when unset), each
 * with the port name "stand-in N". After an open session, TakePicture draws a real 24-bit BMP
 * from the camera's number and a shot counter, then a thread of its own calls the registered
 * object event handler with DirItemRequestTransfer and a directory item holding that picture.
 * Structure layouts follow EDSDKDeclares; failures answer with EDSDKError codes.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define EDS_ERR_OK 0x0
#define EDS_ERR_MEM_ALLOC_FAILED 0x3
#define EDS_ERR_NOT_SUPPORTED 0x7
#define EDS_ERR_INVALID_PARAMETER 0x60
#define EDS_ERR_INVALID_HANDLE 0x61
#define EDS_ERR_INVALID_POINTER 0x62
#define EDS_ERR_INVALID_INDEX 0x63
#define EDS_ERR_STREAM_SEEK_ERROR 0xA5
#define EDS_ERR_SESSION_NOT_OPEN 0x2003

#define EVENT_OBJECT_ALL 0x200
#define EVENT_OBJECT_DIRITEM_REQUEST_TRANSFER 0x208
#define PROP_SAVE_TO 11
#define SAVE_TO_CAMERA 1
#define COMMAND_TAKE_PICTURE 0
#define COMMAND_EXTEND_SHUTDOWN_TIMER 1
#define SEEK_CUR_ 0
#define SEEK_BEGIN_ 1
#define SEEK_END_ 2

#define MAX_CAMERAS 16
#define PICTURE_WIDTH 640
#define PICTURE_HEIGHT 480

typedef uint32_t EdsError;
typedef int64_t (*EdsObjectEventHandler)(uint32_t inEvent, void *inRef, void *inContext);
typedef int64_t (*EdsStateEventHandler)(uint32_t inEvent, uint32_t inEventData, void *inContext);

typedef struct {
    char szPortName[256];
    char szDeviceDescription[256];
    uint32_t deviceSubType;
    uint32_t reserved;
} EdsDeviceInfo;

typedef struct {
    int32_t numberOfFreeClusters;
    int32_t bytesPerSector;
    int32_t reset;
} EdsCapacity;

typedef struct {
    uint64_t size;
    int32_t isFolder;
    uint32_t groupID;
    uint32_t option;
    char szFileName[256];
    uint32_t format;
    uint32_t dateTime;
} EdsDirectoryItemInfo;

enum ObjectKind { KIND_CAMERA_LIST, KIND_CAMERA, KIND_DIR_ITEM, KIND_MEMORY_STREAM };

typedef struct Object {
    enum ObjectKind kind;
    int refCount;
    struct Object *next;
    /* camera */
    int number;
    int sessionOpen;
    int saveTo;
    unsigned shots;
    EdsCapacity capacity;
    EdsObjectEventHandler objectHandler;
    void *objectContext;
    EdsStateEventHandler stateHandler;
    void *stateContext;
    /* directory item and memory stream */
    unsigned char *data;
    uint64_t length;
    uint64_t capacityBytes;
    uint64_t position;
    char fileName[256];
} Object;

static pthread_mutex_t g_lock = PTHREAD_MUTEX_INITIALIZER;
static Object *g_objects;
static Object g_cameras[MAX_CAMERAS];
static int g_cameraCount;
static int g_initialized;

static Object *NewObject(enum ObjectKind kind)
{
    Object *obj = calloc(1, sizeof(Object));
    if (obj == NULL) return NULL;
    obj->kind = kind;
    obj->refCount = 1;
    obj->next = g_objects;
    g_objects = obj;
    return obj;
}

/* A reference is valid when it is one of the cameras or a live object of the given kind. */
static Object *Find(void *ref, int kind)
{
    Object *obj;
    for (int i = 0; i < g_cameraCount; i++)
        if (ref == &g_cameras[i]) return (kind < 0 || kind == KIND_CAMERA) ? &g_cameras[i] : NULL;
    for (obj = g_objects; obj != NULL; obj = obj->next)
        if (obj == ref) return (kind < 0 || (int)obj->kind == kind) ? obj : NULL;
    return NULL;
}

static void FreeObject(Object *target)
{
    Object **link;
    for (link = &g_objects; *link != NULL; link = &(*link)->next) {
        if (*link == target) {
            *link = target->next;
            free(target->data);
            free(target);
            return;
        }
    }
}

EdsError EdsInitializeSDK(void)
{
    pthread_mutex_lock(&g_lock);
    if (!g_initialized) {
        const char *count = getenv("EDSDK_STANDIN_CAMERAS");
        g_cameraCount = count != NULL ? atoi(count) : 1;
        if (g_cameraCount < 0) g_cameraCount = 0;
        if (g_cameraCount > MAX_CAMERAS) g_cameraCount = MAX_CAMERAS;
        for (int i = 0; i < g_cameraCount; i++) {
            memset(&g_cameras[i], 0, sizeof(Object));
            g_cameras[i].kind = KIND_CAMERA;
            g_cameras[i].number = i + 1;
            g_cameras[i].saveTo = SAVE_TO_CAMERA;
        }
        g_initialized = 1;
    }
    pthread_mutex_unlock(&g_lock);
    return EDS_ERR_OK;
}

EdsError EdsTerminateSDK(void)
{
    pthread_mutex_lock(&g_lock);
    while (g_objects != NULL) FreeObject(g_objects);
    g_cameraCount = 0;
    g_initialized = 0;
    pthread_mutex_unlock(&g_lock);
    return EDS_ERR_OK;
}

EdsError EdsGetCameraList(void **outCameraListRef)
{
    EdsError result = EDS_ERR_OK;
    if (outCameraListRef == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    *outCameraListRef = NewObject(KIND_CAMERA_LIST);
    if (*outCameraListRef == NULL) result = EDS_ERR_MEM_ALLOC_FAILED;
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsGetChildCount(void *inRef, int32_t *outCount)
{
    EdsError result = EDS_ERR_OK;
    if (outCount == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    if (Find(inRef, KIND_CAMERA_LIST) == NULL) result = EDS_ERR_INVALID_HANDLE;
    else *outCount = g_cameraCount;
    pthread_mutex_unlock(&g_lock);
    return result;
}

/* The child reference is retained for the caller, who releases it. */
EdsError EdsGetChildAtIndex(void *inRef, int32_t inIndex, void **outRef)
{
    EdsError result = EDS_ERR_OK;
    if (outRef == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    if (Find(inRef, KIND_CAMERA_LIST) == NULL) result = EDS_ERR_INVALID_HANDLE;
    else if (inIndex < 0 || inIndex >= g_cameraCount) result = EDS_ERR_INVALID_INDEX;
    else {
        g_cameras[inIndex].refCount++;
        *outRef = &g_cameras[inIndex];
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsRelease(void *inRef)
{
    EdsError result = EDS_ERR_OK;
    pthread_mutex_lock(&g_lock);
    Object *obj = Find(inRef, -1);
    if (obj == NULL) result = EDS_ERR_INVALID_HANDLE;
    else if (obj->kind == KIND_CAMERA) {
        if (obj->refCount > 0) obj->refCount--;
    } else if (--obj->refCount <= 0) {
        FreeObject(obj);
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsGetDeviceInfo(void *inCameraRef, EdsDeviceInfo *outDeviceInfo)
{
    EdsError result = EDS_ERR_OK;
    if (outDeviceInfo == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    Object *camera = Find(inCameraRef, KIND_CAMERA);
    if (camera == NULL) result = EDS_ERR_INVALID_HANDLE;
    else {
        memset(outDeviceInfo, 0, sizeof(EdsDeviceInfo));
        snprintf(outDeviceInfo->szPortName, sizeof(outDeviceInfo->szPortName), "stand-in %d", camera->number);
        snprintf(outDeviceInfo->szDeviceDescription, sizeof(outDeviceInfo->szDeviceDescription), "EOS stand-in camera %d", camera->number);
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsOpenSession(void *inCameraRef)
{
    EdsError result = EDS_ERR_OK;
    pthread_mutex_lock(&g_lock);
    Object *camera = Find(inCameraRef, KIND_CAMERA);
    if (camera == NULL) result = EDS_ERR_INVALID_HANDLE;
    else camera->sessionOpen = 1;
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsCloseSession(void *inCameraRef)
{
    EdsError result = EDS_ERR_OK;
    pthread_mutex_lock(&g_lock);
    Object *camera = Find(inCameraRef, KIND_CAMERA);
    if (camera == NULL) result = EDS_ERR_INVALID_HANDLE;
    else if (!camera->sessionOpen) result = EDS_ERR_SESSION_NOT_OPEN;
    else camera->sessionOpen = 0;
    pthread_mutex_unlock(&g_lock);
    return result;
}

/* Looks up an open camera; the caller holds the lock. */
static EdsError OpenCamera(void *inCameraRef, Object **outCamera)
{
    *outCamera = Find(inCameraRef, KIND_CAMERA);
    if (*outCamera == NULL) return EDS_ERR_INVALID_HANDLE;
    if (!(*outCamera)->sessionOpen) return EDS_ERR_SESSION_NOT_OPEN;
    return EDS_ERR_OK;
}

/* One object handler a camera: a NULL handler unregisters it. */
EdsError EdsSetObjectEventHandler(void *inCameraRef, uint32_t inEvent, EdsObjectEventHandler inHandler, void *inContext)
{
    Object *camera;
    pthread_mutex_lock(&g_lock);
    EdsError result = OpenCamera(inCameraRef, &camera);
    if (result == EDS_ERR_OK) {
        if (inEvent != EVENT_OBJECT_ALL && inEvent != EVENT_OBJECT_DIRITEM_REQUEST_TRANSFER && inHandler != NULL) result = EDS_ERR_NOT_SUPPORTED;
        else {
            camera->objectHandler = inHandler;
            camera->objectContext = inContext;
        }
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsSetCameraStateEventHandler(void *inCameraRef, uint32_t inEvent, EdsStateEventHandler inHandler, void *inContext)
{
    Object *camera;
    (void)inEvent;
    pthread_mutex_lock(&g_lock);
    EdsError result = OpenCamera(inCameraRef, &camera);
    if (result == EDS_ERR_OK) {
        camera->stateHandler = inHandler;
        camera->stateContext = inContext;
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsSetPropertyData(void *inRef, int32_t inPropertyID, int32_t inParam, int32_t inPropertySize, const void *inPropertyData)
{
    Object *camera;
    (void)inParam;
    if (inPropertyData == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    EdsError result = OpenCamera(inRef, &camera);
    if (result == EDS_ERR_OK && inPropertyID == PROP_SAVE_TO) {
        if (inPropertySize != (int32_t)sizeof(int32_t)) result = EDS_ERR_INVALID_PARAMETER;
        else camera->saveTo = *(const int32_t *)inPropertyData;
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsSetCapacity(void *inCameraRef, EdsCapacity inCapacity)
{
    Object *camera;
    pthread_mutex_lock(&g_lock);
    EdsError result = OpenCamera(inCameraRef, &camera);
    if (result == EDS_ERR_OK) camera->capacity = inCapacity;
    pthread_mutex_unlock(&g_lock);
    return result;
}

static void PutLE(unsigned char *at, uint32_t value, int bytes)
{
    for (int i = 0; i < bytes; i++) at[i] = (unsigned char)(value >> (8 * i));
}

/*
 * Draws a 24-bit BMP: a background tinted by the camera's number, a diagonal gradient, one white
 * square for each camera number and a row of squares giving the shot counter in binary.
 */
static unsigned char *DrawPicture(int number, unsigned shot, uint64_t *outSize)
{
    const int rowBytes = PICTURE_WIDTH * 3;
    const uint32_t pixelBytes = (uint32_t)rowBytes * PICTURE_HEIGHT;
    unsigned char *bmp = malloc(54 + pixelBytes);
    if (bmp == NULL) return NULL;
    memset(bmp, 0, 54);
    bmp[0] = 'B';
    bmp[1] = 'M';
    PutLE(bmp + 2, 54 + pixelBytes, 4);
    PutLE(bmp + 10, 54, 4);
    PutLE(bmp + 14, 40, 4);
    PutLE(bmp + 18, PICTURE_WIDTH, 4);
    PutLE(bmp + 22, PICTURE_HEIGHT, 4);
    PutLE(bmp + 26, 1, 2);
    PutLE(bmp + 28, 24, 2);
    PutLE(bmp + 34, pixelBytes, 4);
    for (int y = 0; y < PICTURE_HEIGHT; y++) {
        int top = PICTURE_HEIGHT - 1 - y; /* rows are stored bottom-up */
        unsigned char *row = bmp + 54 + (size_t)y * rowBytes;
        for (int x = 0; x < PICTURE_WIDTH; x++) {
            unsigned char *pixel = row + x * 3;
            int shade = (x + top + (int)shot * 16) % 256;
            pixel[0] = (unsigned char)((number * 70 + shade / 2) % 256);
            pixel[1] = (unsigned char)((number * 40 + shade / 3) % 256);
            pixel[2] = (unsigned char)((number * 110) % 256);
            int cell = x / 40, inCell = (x % 40) >= 4 && (top % 40) >= 4;
            if (top / 40 == 1 && cell >= 1 && cell <= number && inCell) pixel[0] = pixel[1] = pixel[2] = 255;
            if (top / 40 == 10 && cell >= 1 && cell <= 15 && inCell)
                pixel[0] = pixel[1] = pixel[2] = ((shot >> (15 - cell)) & 1) ? 255 : 0;
        }
    }
    *outSize = 54 + pixelBytes;
    return bmp;
}

typedef struct {
    EdsObjectEventHandler handler;
    void *item;
    void *context;
} Transfer;

static void *TransferThread(void *arg)
{
    Transfer *transfer = arg;
    transfer->handler(EVENT_OBJECT_DIRITEM_REQUEST_TRANSFER, transfer->item, transfer->context);
    free(transfer);
    return NULL;
}

/* The handler is called from a thread of its own: the caller's thread may be the one that serves it. */
static EdsError TakePicture(Object *camera)
{
    pthread_t thread;
    Object *item;
    Transfer *transfer;

    camera->shots++;
    if (camera->saveTo == SAVE_TO_CAMERA || camera->objectHandler == NULL) return EDS_ERR_OK;
    item = NewObject(KIND_DIR_ITEM);
    transfer = malloc(sizeof(Transfer));
    if (item == NULL || transfer == NULL) {
        if (item != NULL) FreeObject(item);
        free(transfer);
        return EDS_ERR_MEM_ALLOC_FAILED;
    }
    item->data = DrawPicture(camera->number, camera->shots, &item->length);
    if (item->data == NULL) {
        FreeObject(item);
        free(transfer);
        return EDS_ERR_MEM_ALLOC_FAILED;
    }
    snprintf(item->fileName, sizeof(item->fileName), "IMG_%04u.BMP", camera->shots);
    transfer->handler = camera->objectHandler;
    transfer->item = item;
    transfer->context = camera->objectContext;
    if (pthread_create(&thread, NULL, TransferThread, transfer) != 0) {
        FreeObject(item);
        free(transfer);
        return EDS_ERR_MEM_ALLOC_FAILED;
    }
    pthread_detach(thread);
    return EDS_ERR_OK;
}

EdsError EdsSendCommand(void *inCameraRef, int32_t inCommand, int32_t inParam)
{
    Object *camera;
    (void)inParam;
    pthread_mutex_lock(&g_lock);
    EdsError result = OpenCamera(inCameraRef, &camera);
    if (result == EDS_ERR_OK) {
        if (inCommand == COMMAND_TAKE_PICTURE) result = TakePicture(camera);
        else if (inCommand != COMMAND_EXTEND_SHUTDOWN_TIMER) result = EDS_ERR_NOT_SUPPORTED;
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsGetDirectoryItemInfo(void *inDirItemRef, EdsDirectoryItemInfo *outDirItemInfo)
{
    EdsError result = EDS_ERR_OK;
    if (outDirItemInfo == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    Object *item = Find(inDirItemRef, KIND_DIR_ITEM);
    if (item == NULL) result = EDS_ERR_INVALID_HANDLE;
    else {
        memset(outDirItemInfo, 0, sizeof(EdsDirectoryItemInfo));
        outDirItemInfo->size = item->length;
        snprintf(outDirItemInfo->szFileName, sizeof(outDirItemInfo->szFileName), "%s", item->fileName);
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsCreateMemoryStream(uint64_t inBufferSize, void **outStream)
{
    EdsError result = EDS_ERR_OK;
    if (outStream == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    Object *stream = NewObject(KIND_MEMORY_STREAM);
    if (stream != NULL) {
        stream->data = malloc(inBufferSize > 0 ? inBufferSize : 1);
        stream->capacityBytes = inBufferSize;
        if (stream->data == NULL) {
            FreeObject(stream);
            stream = NULL;
        }
    }
    if (stream == NULL) result = EDS_ERR_MEM_ALLOC_FAILED;
    *outStream = stream;
    pthread_mutex_unlock(&g_lock);
    return result;
}

/* Copies the item's bytes into the stream at its position, growing the stream as needed. */
EdsError EdsDownload(void *inDirItemRef, uint64_t inReadSize, void *outStream)
{
    EdsError result = EDS_ERR_OK;
    pthread_mutex_lock(&g_lock);
    Object *item = Find(inDirItemRef, KIND_DIR_ITEM);
    Object *stream = Find(outStream, KIND_MEMORY_STREAM);
    if (item == NULL || stream == NULL) result = EDS_ERR_INVALID_HANDLE;
    else {
        uint64_t size = inReadSize < item->length ? inReadSize : item->length;
        if (stream->position + size > stream->capacityBytes) {
            unsigned char *grown = realloc(stream->data, stream->position + size);
            if (grown == NULL) result = EDS_ERR_MEM_ALLOC_FAILED;
            else {
                stream->data = grown;
                stream->capacityBytes = stream->position + size;
            }
        }
        if (result == EDS_ERR_OK) {
            memcpy(stream->data + stream->position, item->data, size);
            stream->position += size;
            if (stream->position > stream->length) stream->length = stream->position;
        }
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsDownloadComplete(void *inDirItemRef)
{
    pthread_mutex_lock(&g_lock);
    EdsError result = Find(inDirItemRef, KIND_DIR_ITEM) == NULL ? EDS_ERR_INVALID_HANDLE : EDS_ERR_OK;
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsSeek(void *inStreamRef, int64_t inSeekOffset, int32_t inSeekOrigin)
{
    EdsError result = EDS_ERR_OK;
    pthread_mutex_lock(&g_lock);
    Object *stream = Find(inStreamRef, KIND_MEMORY_STREAM);
    if (stream == NULL) result = EDS_ERR_INVALID_HANDLE;
    else {
        int64_t base = inSeekOrigin == SEEK_BEGIN_ ? 0 : inSeekOrigin == SEEK_END_ ? (int64_t)stream->length : inSeekOrigin == SEEK_CUR_ ? (int64_t)stream->position : -1;
        if (base < 0 || base + inSeekOffset < 0 || base + inSeekOffset > (int64_t)stream->length) result = EDS_ERR_STREAM_SEEK_ERROR;
        else stream->position = (uint64_t)(base + inSeekOffset);
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsGetPosition(void *inStreamRef, uint64_t *outPosition)
{
    EdsError result = EDS_ERR_OK;
    if (outPosition == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    Object *stream = Find(inStreamRef, KIND_MEMORY_STREAM);
    if (stream == NULL) result = EDS_ERR_INVALID_HANDLE;
    else *outPosition = stream->position;
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsGetLength(void *inStreamRef, uint64_t *outLength)
{
    EdsError result = EDS_ERR_OK;
    if (outLength == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    Object *stream = Find(inStreamRef, KIND_MEMORY_STREAM);
    if (stream == NULL) result = EDS_ERR_INVALID_HANDLE;
    else *outLength = stream->length;
    pthread_mutex_unlock(&g_lock);
    return result;
}

EdsError EdsRead(void *inStreamRef, uint64_t inReadSize, void *outBuffer, uint64_t *outReadSize)
{
    EdsError result = EDS_ERR_OK;
    if (outBuffer == NULL || outReadSize == NULL) return EDS_ERR_INVALID_POINTER;
    pthread_mutex_lock(&g_lock);
    Object *stream = Find(inStreamRef, KIND_MEMORY_STREAM);
    if (stream == NULL) result = EDS_ERR_INVALID_HANDLE;
    else {
        uint64_t left = stream->length - stream->position;
        uint64_t size = inReadSize < left ? inReadSize : left;
        memcpy(outBuffer, stream->data + stream->position, size);
        stream->position += size;
        *outReadSize = size;
    }
    pthread_mutex_unlock(&g_lock);
    return result;
}
