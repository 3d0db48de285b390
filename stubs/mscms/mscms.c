/* Stand-in for Windows' colour management DLL (mscms.dll), as the imaging core's ICC colour profiles call it (121:
   ColorProfile.IccNative): profiles opened from memory, their header and tags, transforms between profiles and the
   translation of pixel rows. The colour work is Little CMS 2's. */
#include <errno.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <lcms2.h>

typedef int BOOL;
typedef uint32_t DWORD;

#define PROFILE_MEMBUFFER 2

/* The profile description that OpenColorProfile is given (PROFILE). */
typedef struct {
    DWORD dwType;
    void *pProfileData;
    DWORD cbDataSize;
} PROFILE;

/* The profile header, fields in this machine's byte order (PROFILEHEADER). */
typedef struct {
    DWORD phSize, phCMMType, phVersion, phClass, phDataColorSpace, phConnectionSpace;
    DWORD phDateTime[3];
    DWORD phSignature, phPlatform, phProfileFlags, phManufacturer, phModel;
    DWORD phAttributes[2];
    DWORD phRenderingIntent;
    DWORD phIlluminant[3];
    DWORD phCreator;
    unsigned char phReserved[44];
} PROFILEHEADER;

typedef struct {
    cmsHPROFILE profile;
    unsigned char *data;
    DWORD size;
} Profile;

typedef struct {
    cmsHPROFILE *profiles;
    DWORD count;
    DWORD intent;
    DWORD flags;
    cmsHTRANSFORM transform;
    cmsUInt32Number inputFormat, outputFormat;
} Transform;

/* Bitmap formats (BMFORMAT) and the bytes a pixel takes. */
#define BM_RGBTRIPLETS 0x0002
#define BM_BGRTRIPLETS 0x0004
#define BM_CMYKQUADS 0x0020
#define BM_TRICOLOR 0x0024
#define BM_LabTRIPLETS 0x0203
#define BM_GRAY 0x0209
#define BM_KYMCQUADS 0x0305

static cmsUInt32Number PixelType(DWORD format, int *bytes)
{
    switch (format) {
    case BM_RGBTRIPLETS: *bytes = 3; return TYPE_RGB_8;
    case BM_BGRTRIPLETS: *bytes = 3; return TYPE_BGR_8;
    case BM_LabTRIPLETS: *bytes = 3; return TYPE_Lab_8;
    case BM_TRICOLOR: *bytes = 3; return COLORSPACE_SH(PT_ANY) | CHANNELS_SH(3) | BYTES_SH(1);
    case BM_GRAY: *bytes = 1; return TYPE_GRAY_8;
    case BM_CMYKQUADS: *bytes = 4; return TYPE_CMYK_8;
    case BM_KYMCQUADS: *bytes = 4; return TYPE_KYMC_8;
    }
    *bytes = 0;
    return 0;
}

static DWORD BigEndian(const unsigned char *p)
{
    return ((DWORD)p[0] << 24) | ((DWORD)p[1] << 16) | ((DWORD)p[2] << 8) | (DWORD)p[3];
}

void *OpenColorProfile(PROFILE *description, DWORD desiredAccess, DWORD shareMode, DWORD creationMode)
{
    Profile *result;
    if (description == NULL || description->dwType != PROFILE_MEMBUFFER || description->pProfileData == NULL || description->cbDataSize < 128) {
        errno = EINVAL;
        return NULL;
    }
    result = calloc(1, sizeof(Profile));
    result->size = description->cbDataSize;
    result->data = malloc(result->size);
    memcpy(result->data, description->pProfileData, result->size);
    result->profile = cmsOpenProfileFromMem(result->data, result->size);
    if (result->profile == NULL) {
        free(result->data);
        free(result);
        errno = EINVAL;
        return NULL;
    }
    return result;
}

BOOL CloseColorProfile(Profile *profile)
{
    if (profile == NULL)
        return 0;
    cmsCloseProfile(profile->profile);
    free(profile->data);
    free(profile);
    return 1;
}

BOOL GetColorProfileHeader(Profile *profile, PROFILEHEADER *header)
{
    DWORD fields[21];
    int i;
    if (profile == NULL || header == NULL)
        return 0;
    for (i = 0; i < 21; i++)
        fields[i] = BigEndian(profile->data + 4 * i);
    memcpy(header, fields, sizeof(fields));
    memcpy(header->phReserved, profile->data + 84, sizeof(header->phReserved));
    return 1;
}

/* A tag's data as stored: with no buffer, the size it takes; else as much as the buffer holds from the offset. */
BOOL GetColorProfileElement(Profile *profile, DWORD tag, DWORD offset, DWORD *size, void *buffer, BOOL *reference)
{
    cmsUInt32Number length;
    unsigned char *data;
    DWORD count;
    if (profile == NULL || size == NULL || !cmsIsTag(profile->profile, (cmsTagSignature)tag)) {
        errno = EINVAL;
        return 0;
    }
    length = cmsReadRawTag(profile->profile, (cmsTagSignature)tag, NULL, 0);
    if (reference != NULL)
        *reference = cmsTagLinkedTo(profile->profile, (cmsTagSignature)tag) != 0;
    if (offset > length) {
        errno = EINVAL;
        return 0;
    }
    if (buffer == NULL) {
        *size = length - offset;
        return 1;
    }
    data = malloc(length);
    cmsReadRawTag(profile->profile, (cmsTagSignature)tag, data, length);
    count = length - offset < *size ? length - offset : *size;
    memcpy(buffer, data + offset, count);
    free(data);
    *size = count;
    return 1;
}

static cmsHTRANSFORM MakeTransform(Transform *t, cmsUInt32Number inputFormat, cmsUInt32Number outputFormat)
{
    cmsUInt32Number flags = 0;
    switch (t->flags & 0xFFFF) {
    case 1: flags = cmsFLAGS_LOWRESPRECALC; break;   /* PROOF_MODE */
    case 3: flags = cmsFLAGS_HIGHRESPRECALC; break;  /* BEST_MODE */
    }
    return cmsCreateMultiprofileTransform(t->profiles, t->count, inputFormat, outputFormat, t->intent, flags);
}

void *CreateMultiProfileTransform(Profile **profiles, DWORD count, DWORD *intents, DWORD intentCount, DWORD flags, DWORD preferredCmm)
{
    Transform *t;
    DWORD i;
    if (profiles == NULL || count < 1 || count > 255 || intents == NULL || intentCount < 1) {
        errno = EINVAL;
        return NULL;
    }
    t = calloc(1, sizeof(Transform));
    t->profiles = calloc(count, sizeof(cmsHPROFILE));
    for (i = 0; i < count; i++)
        t->profiles[i] = profiles[i]->profile;
    t->count = count;
    t->intent = intents[0];
    t->flags = flags;
    /* Made now for 8-bit pixels of the end spaces, so profiles that can't be joined are refused here. */
    t->inputFormat = cmsFormatterForColorspaceOfProfile(t->profiles[0], 1, 0);
    t->outputFormat = cmsGetDeviceClass(t->profiles[count - 1]) == cmsSigLinkClass
        ? cmsFormatterForPCSOfProfile(t->profiles[count - 1], 1, 0)
        : cmsFormatterForColorspaceOfProfile(t->profiles[count - 1], 1, 0);
    t->transform = MakeTransform(t, t->inputFormat, t->outputFormat);
    if (t->transform == NULL) {
        free(t->profiles);
        free(t);
        errno = EINVAL;
        return NULL;
    }
    return t;
}

BOOL DeleteColorTransform(Transform *t)
{
    if (t == NULL)
        return 0;
    if (t->transform != NULL)
        cmsDeleteTransform(t->transform);
    free(t->profiles);
    free(t);
    return 1;
}

BOOL TranslateBitmapBits(Transform *t, void *source, DWORD sourceFormat, DWORD width, DWORD height, DWORD sourceStride,
                         void *target, DWORD targetFormat, DWORD targetStride, void *callback, void *callbackData)
{
    int inBytes, outBytes;
    cmsUInt32Number inputFormat = PixelType(sourceFormat, &inBytes);
    cmsUInt32Number outputFormat = PixelType(targetFormat, &outBytes);
    if (t == NULL || source == NULL || target == NULL || inBytes == 0 || outBytes == 0) {
        errno = EINVAL;
        return 0;
    }
    if (inputFormat != t->inputFormat || outputFormat != t->outputFormat) {
        cmsHTRANSFORM transform = MakeTransform(t, inputFormat, outputFormat);
        if (transform == NULL) {
            errno = EINVAL;
            return 0;
        }
        if (t->transform != NULL)
            cmsDeleteTransform(t->transform);
        t->transform = transform;
        t->inputFormat = inputFormat;
        t->outputFormat = outputFormat;
    }
    /* A stride of 0: rows padded to a multiple of four bytes. */
    if (sourceStride == 0)
        sourceStride = (width * inBytes + 3) & ~3u;
    if (targetStride == 0)
        targetStride = (width * outBytes + 3) & ~3u;
    cmsDoTransformLineStride(t->transform, source, target, width, height, sourceStride, targetStride, 0, 0);
    return 1;
}
