/* Stand-in for hgbcap2.dll (camera enumeration, Lib "hgbcap2.dll" in 005/006/007):
   CAMAPI_CameraCount and CAMAPI_CameraName over the cameras of doccam.h. */
#include <string.h>
#include "doccam.h"

int CAMAPI_CameraCount(void) { return cam_count(); }

/* Writes the NUL-terminated GB2312 name of camera id into name (size bytes), zeroing the rest. */
int CAMAPI_CameraName(int id, char *name, int size)
{
    if (!name || size <= 0) return -1;
    memset(name, 0, size);
    if (id < 0 || id >= cam_count()) return -1;
    strncpy(name, cams[id].name, size - 1);
    return 0;
}
