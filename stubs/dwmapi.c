/* Stand-in for Windows' dwmapi.dll (the desktop compositor), built as libdwmapi.so for Mono.
   It draws nothing: it hands out thumbnail ids and logs the properties it is given. */
#include <stdint.h>
#include "stublog.h"

typedef struct { int32_t left, top, right, bottom; } RECT;

typedef struct {
    uint32_t dwFlags;
    RECT rcDestination;
    RECT rcSource;
    uint8_t opacity;
    int32_t fVisible;
    int32_t fSourceClientAreaOnly;
} DWM_THUMBNAIL_PROPERTIES;

static intptr_t last_thumbnail;

int DwmRegisterThumbnail(intptr_t dest, intptr_t src, intptr_t *thumb)
{
    *thumb = ++last_thumbnail;
    stub_log("DwmRegisterThumbnail %ld %ld %ld", (long)dest, (long)src, (long)*thumb);
    return 0;
}

int DwmUpdateThumbnailProperties(intptr_t thumb, const DWM_THUMBNAIL_PROPERTIES *props)
{
    stub_log("DwmUpdateThumbnailProperties %ld flags=0x%x dest=%d,%d,%d,%d source=%d,%d,%d,%d opacity=%d visible=%d",
             (long)thumb, props->dwFlags,
             props->rcDestination.left, props->rcDestination.top, props->rcDestination.right, props->rcDestination.bottom,
             props->rcSource.left, props->rcSource.top, props->rcSource.right, props->rcSource.bottom,
             props->opacity, props->fVisible);
    return 0;
}

int DwmUnregisterThumbnail(intptr_t thumb)
{
    stub_log("DwmUnregisterThumbnail %ld", (long)thumb);
    return 0;
}
