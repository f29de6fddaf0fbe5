/* The stand-in cameras shared by khcapdll.c (KHCAPDLL.dll) and hgbcap2.c (hgbcap2.dll):
   a document camera and a smaller second camera, with the names, device ids and formats the
   programs read. DOCCAM_CAMERAS (0, 1 or 2, default 2) sets how many are plugged in. */
#include <stdlib.h>

typedef struct { int code, w, h; } cam_mode;              /* code 1 MJPG, 2 YUY2, 4 RGB24 */
typedef struct { const char *name, *pid, *path; const cam_mode *modes; int nmodes; } cam_desc;

static const cam_mode doc_modes[] = {
    {1, 1600, 1200}, {1, 1280, 960}, {1, 1024, 768}, {1, 800, 600}, {1, 640, 480},
    {2, 640, 480}, {2, 320, 240}};
static const cam_mode pc_modes[] = {{2, 640, 480}, {2, 352, 288}, {2, 320, 240}};

static const cam_desc cams[] = {
    /* name in GB2312: "高拍仪 USB2.0 Document Camera" */
    {"\xb8\xdf\xc5\xc4\xd2\xc7 USB2.0 Document Camera", "0bda5880",
     "\\\\?\\usb#vid_0bda&pid_5880&mi_00#doccam0", doc_modes, 7},
    {"USB2.0 PC Camera", "0c456366", "\\\\?\\usb#vid_0c45&pid_6366&mi_00#doccam1", pc_modes, 3}};

static int cam_count(void)
{
    const char *s = getenv("DOCCAM_CAMERAS");
    int n = (s && *s) ? atoi(s) : 2;
    return n < 0 ? 0 : n > 2 ? 2 : n;
}
