/* Stand-in for KHCAPDLL.dll, the document camera SDK (Lib "KHCAPDLL.dll" in 005/006/007).
   Channel A (main) and B (second) each run a device on their own thread that computes its frames:
   the document camera shows the 24-bit BMP file named by DOCCAM_SCENE (re-read when it changes),
   else a drawn test page (a light tilted page with text lines on a dark desk, a red mark at the
   top left, a frame counter at the top right); the second camera shows colour bars and a counter.
   Frames are BGR24, top-down, w*h*3 bytes, about 20 per second; brightness, contrast and manual
   exposure act on them. CloseDeviceA/B return once the thread has stopped. */
#include <math.h>
#include <pthread.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include "doccam.h"

typedef void (*frame_cb)(unsigned char *ptr, int w, int h);
typedef struct { int min, max, step, def, flag, val; } prop;

typedef struct {
    const char *name;
    pthread_t th, cbth;           /* device thread, thread of the frame being handed over */
    int running;
    volatile unsigned run;        /* number of the current run; a device thread of another run stops */
    int id, w, h;
    frame_cb cb;
    unsigned char *frame, *scene; /* w*h*3 each */
    int scene_id, scene_w, scene_h;
    char scene_path[4096];
    struct timespec scene_mtime;
    unsigned counter;
    prop pro[3], exposure;        /* ids 0 brightness, 1 contrast, 2 saturation; ctl id 4 */
    unsigned char *buf;           /* getbuf / getbuf2 */
    size_t cap;
} channel;

#define PROPS .pro = {{-64, 64, 1, 0, 2, 0}, {0, 95, 1, 32, 2, 32}, {0, 99, 1, 60, 2, 60}}, .exposure = {-13, -1, 1, -6, 1, -6}
static channel chA = {"A", PROPS}, chB = {"B", PROPS};

int initdll(void) { return 0; }
int CAM_GetDevCount(void) { return cam_count(); }
int CAM_showDLGA(void) { fprintf(stderr, "KHCAPDLL: CAM_showDLGA\n"); return 0; }
int CAM_showDLGB(void) { fprintf(stderr, "KHCAPDLL: CAM_showDLGB\n"); return 0; }

/* formats gets code, width, height per mode (grouped by code, same order each call); returns the count. */
int CAM_EnumFormat(int id, int *formats, char *path)
{
    if (id < 0 || id >= cam_count()) return 0;
    const cam_desc *c = &cams[id];
    for (int i = 0; i < c->nmodes; i++) {
        formats[i * 3] = c->modes[i].code;
        formats[i * 3 + 1] = c->modes[i].w;
        formats[i * 3 + 2] = c->modes[i].h;
    }
    if (path) strcpy(path, c->path);
    return c->nmodes;
}

/* pid gets 8 ASCII bytes: vendor and product id in lower-case hex. */
int CAM_GetDevPID(int id, char *pid)
{
    if (id < 0 || id >= cam_count()) return -1;
    memcpy(pid, cams[id].pid, 8);
    return 0;
}

static void *getbuf_ch(channel *c, int size)
{
    size_t need = (size_t)(size < 0 ? 0 : size) + 16;
    if (need > c->cap) {
        if (!c->running) free(c->buf); /* a running device may still write into the old one */
        c->buf = calloc(1, need);
        c->cap = need;
    }
    return c->buf;
}
void *getbuf(int size) { return getbuf_ch(&chA, size); }
void *getbuf2(int size) { return getbuf_ch(&chB, size); }

/* Rotations of a ww*hh BGR24 frame into dst, clockwise: 90 and 270 give hh wide, ww high. */
void rora0(const unsigned char *src, int ww, int hh, unsigned char *dst) { memcpy(dst, src, (size_t)ww * hh * 3); }
void rora180(const unsigned char *src, int ww, int hh, unsigned char *dst)
{
    size_t n = (size_t)ww * hh;
    for (size_t i = 0; i < n; i++) memcpy(dst + (n - 1 - i) * 3, src + i * 3, 3);
}
void rora90(const unsigned char *src, int ww, int hh, unsigned char *dst)
{
    for (int y = 0; y < ww; y++)
        for (int x = 0; x < hh; x++) memcpy(dst + ((size_t)y * hh + x) * 3, src + ((size_t)(hh - 1 - x) * ww + y) * 3, 3);
}
void rora270(const unsigned char *src, int ww, int hh, unsigned char *dst)
{
    for (int y = 0; y < ww; y++)
        for (int x = 0; x < hh; x++) memcpy(dst + ((size_t)y * hh + x) * 3, src + ((size_t)x * ww + (ww - 1 - y)) * 3, 3);
}

/* ---- properties ---- */
static int prop_get(prop *p, int *min, int *max, int *step, int *def, int *flag, int *val)
{
    if (!p) return -1;
    *min = p->min; *max = p->max; *step = p->step; *def = p->def; *flag = p->flag; *val = p->val;
    return 0;
}
static int prop_set(prop *p, int val, int flag)
{
    if (!p) return -1;
    p->val = val < p->min ? p->min : val > p->max ? p->max : val;
    p->flag = flag == 1 ? 1 : 2; /* 1 auto, else manual */
    return 0;
}
static prop *pro(channel *c, int id) { return id >= 0 && id < 3 ? &c->pro[id] : NULL; }
static prop *ctl(channel *c, int id) { return id == 4 ? &c->exposure : NULL; }
int CAM_ProGetA(int id, int *mi, int *ma, int *st, int *de, int *fl, int *va) { return prop_get(pro(&chA, id), mi, ma, st, de, fl, va); }
int CAM_CtlGetA(int id, int *mi, int *ma, int *st, int *de, int *fl, int *va) { return prop_get(ctl(&chA, id), mi, ma, st, de, fl, va); }
int CAM_ProSetA(int id, int val, int flag) { return prop_set(pro(&chA, id), val, flag); }
int CAM_CtlSetA(int id, int val, int flag) { return prop_set(ctl(&chA, id), val, flag); }
int CAM_CtlSetB(int id, int val, int flag) { return prop_set(ctl(&chB, id), val, flag); }

/* ---- scenes ---- */
static void fill(unsigned char *img, int w, int x0, int y0, int x1, int y1, int b, int g, int r)
{
    for (int y = y0; y < y1; y++)
        for (int x = x0; x < x1; x++) {
            unsigned char *p = img + ((size_t)y * w + x) * 3;
            p[0] = b; p[1] = g; p[2] = r;
        }
}

/* Light A4 page tilted by 3 degrees on a dark desk, text lines on it, a red mark at the top left. */
static void test_page(unsigned char *img, int w, int h)
{
    double ph = h * 0.80, pw = ph / 1.414, a = 3 * M_PI / 180, ca = cos(a), sa = sin(a);
    for (int y = 0; y < h; y++)
        for (int x = 0; x < w; x++) {
            double dx = x - w / 2.0, dy = y - h / 2.0;
            double u = (dx * ca + dy * sa) / pw + 0.5, v = (-dx * sa + dy * ca) / ph + 0.5;
            unsigned char *p = img + ((size_t)y * w + x) * 3;
            int c = 50 + (x + y) * 20 / (w + h); /* desk */
            if (u >= 0 && u < 1 && v >= 0 && v < 1) {
                c = 236;
                int line = (int)((v - 0.08) / 0.045);
                double in = (v - 0.08) - line * 0.045;
                double len = line == 0 ? 0.55 : 0.6 + 0.4 * ((line * 37) % 10) / 10.0;
                if (v >= 0.08 && v < 0.9 && line % 6 != 5 && in < (line == 0 ? 0.03 : 0.016) && u > 0.1 && u < 0.1 + 0.8 * len)
                    c = 40;
            }
            p[0] = c; p[1] = c; p[2] = c + (c > 200 ? -4 : 0);
        }
    int m = h / 50;
    fill(img, w, m, m, m + h / 16, m + h / 16, 30, 30, 210);
}

static void colour_bars(unsigned char *img, int w, int h)
{
    static const unsigned char bars[8][3] = {{255, 255, 255}, {0, 255, 255}, {255, 255, 0}, {0, 255, 0},
                                             {255, 0, 255}, {0, 0, 255}, {255, 0, 0}, {0, 0, 0}};
    for (int i = 0; i < 8; i++) fill(img, w, i * w / 8, 0, (i + 1) * w / 8, h * 2 / 3, bars[i][0], bars[i][1], bars[i][2]);
    for (int x = 0; x < w; x++) {
        int c = x * 255 / (w - 1);
        fill(img, w, x, h * 2 / 3, x + 1, h, c, c, c);
    }
}

/* Reads a 24- or 32-bit uncompressed BMP and scales it (nearest pixel) to w*h BGR24 top-down. */
static int load_bmp(const char *path, unsigned char *img, int w, int h)
{
    FILE *f = fopen(path, "rb");
    if (!f) return -1;
    unsigned char hd[54];
    int ok = fread(hd, 1, 54, f) == 54 && hd[0] == 'B' && hd[1] == 'M';
    int off = ok ? hd[10] | hd[11] << 8 | hd[12] << 16 | hd[13] << 24 : 0;
    int bw = ok ? hd[18] | hd[19] << 8 | hd[20] << 16 | hd[21] << 24 : 0;
    int bh = ok ? hd[22] | hd[23] << 8 | hd[24] << 16 | hd[25] << 24 : 0;
    int bpp = hd[28], comp = hd[30];
    int topdown = bh < 0;
    if (bh < 0) bh = -bh;
    if (!ok || bw <= 0 || bh <= 0 || (bpp != 24 && bpp != 32) || (comp != 0 && comp != 3)) { fclose(f); return -1; }
    size_t stride = ((size_t)bw * (bpp / 8) + 3) & ~(size_t)3;
    unsigned char *data = malloc(stride * bh);
    ok = data && fseek(f, off, SEEK_SET) == 0 && fread(data, 1, stride * bh, f) == stride * bh;
    fclose(f);
    if (!ok) { free(data); return -1; }
    for (int y = 0; y < h; y++) {
        int sy = (int)((long long)y * bh / h);
        const unsigned char *row = data + stride * (topdown ? sy : bh - 1 - sy);
        for (int x = 0; x < w; x++) memcpy(img + ((size_t)y * w + x) * 3, row + (size_t)((long long)x * bw / w) * (bpp / 8), 3);
    }
    free(data);
    return 0;
}

/* Keeps c->scene current for the camera, the size and (document camera) the BMP file. */
static void update_scene(channel *c)
{
    const char *path = c->id == 0 ? getenv("DOCCAM_SCENE") : NULL;
    struct stat st;
    int file = path && *path && stat(path, &st) == 0;
    int same = c->scene_id == c->id && c->scene_w == c->w && c->scene_h == c->h;
    if (same && (file ? strcmp(path, c->scene_path) == 0 && st.st_mtim.tv_sec == c->scene_mtime.tv_sec &&
                            st.st_mtim.tv_nsec == c->scene_mtime.tv_nsec
                      : c->scene_path[0] == 0))
        return;
    if (file && load_bmp(path, c->scene, c->w, c->h) == 0) {
        snprintf(c->scene_path, sizeof c->scene_path, "%s", path);
        c->scene_mtime = st.st_mtim;
    } else if (file && same) {
        return; /* unreadable (e.g. half written): keep the last scene, try again next frame */
    } else {
        c->scene_path[0] = 0;
        if (c->id == 0) test_page(c->scene, c->w, c->h); else colour_bars(c->scene, c->w, c->h);
    }
    c->scene_id = c->id; c->scene_w = c->w; c->scene_h = c->h;
}

/* Frame number in white 3x5 digits on black at the top right. */
static void draw_counter(channel *c)
{
    static const unsigned short font[10] = {0x7B6F, 0x2C97, 0x73E7, 0x73CF, 0x5BC9, 0x79CF, 0x79EF, 0x7249, 0x7BEF, 0x7BCF};
    int s = c->h / 100 > 0 ? c->h / 100 : 1, n = 6, x0 = c->w - n * 4 * s - c->h / 50, y0 = c->h / 50;
    fill(c->frame, c->w, x0 - s, y0 - s, x0 + n * 4 * s, y0 + 6 * s, 0, 0, 0);
    unsigned v = c->counter;
    for (int i = n - 1; i >= 0; i--, v /= 10)
        for (int b = 0; b < 15; b++)
            if (font[v % 10] >> (14 - b) & 1) {
                int x = x0 + i * 4 * s + (b % 3) * s, y = y0 + (b / 3) * s;
                fill(c->frame, c->w, x, y, x + s, y + s, 255, 255, 255);
            }
}

static void render(channel *c)
{
    size_t n = (size_t)c->w * c->h * 3;
    update_scene(c);
    memcpy(c->frame, c->scene, n);
    if (!c->scene_path[0]) draw_counter(c);
    c->counter++;
    prop *br = &c->pro[0], *co = &c->pro[1], *ex = &c->exposure;
    int manual = ex->flag != 1 && ex->val != ex->def;
    if (br->val == br->def && co->val == co->def && !manual) return;
    double gain = manual ? pow(2, (ex->val - ex->def) * 0.5) : 1, k = (double)co->val / co->def;
    unsigned char lut[256];
    for (int i = 0; i < 256; i++) {
        double v = (i * gain - 128) * k + 128 + br->val - br->def;
        lut[i] = v < 0 ? 0 : v > 255 ? 255 : (unsigned char)v;
    }
    for (size_t i = 0; i < n; i++) c->frame[i] = lut[c->frame[i]];
}

/* Each frame is handed over on a thread of its own that ends after the callback: the runtime
   only knows a thread while it calls in, so it never waits at exit for a device left open. */
static void *deliver(void *arg)
{
    channel *c = arg;
    c->cbth = pthread_self();
    c->cb(c->frame, c->w, c->h);
    return NULL;
}

typedef struct { channel *c; unsigned run; } device_run;

static void *device(void *arg)
{
    device_run r = *(device_run *)arg;
    channel *c = r.c;
    struct timespec next, now;
    pthread_t t;
    free(arg);
    clock_gettime(CLOCK_MONOTONIC, &next);
    while (c->run == r.run) {
        if (c->id < cam_count()) { /* unplugged: no frames */
            render(c);
            if (c->run == r.run && pthread_create(&t, NULL, deliver, c) == 0) pthread_join(t, NULL);
        }
        next.tv_nsec += 50000000;
        if (next.tv_nsec >= 1000000000) { next.tv_sec++; next.tv_nsec -= 1000000000; }
        clock_gettime(CLOCK_MONOTONIC, &now);
        if (now.tv_sec > next.tv_sec || (now.tv_sec == next.tv_sec && now.tv_nsec > next.tv_nsec)) next = now;
        clock_nanosleep(CLOCK_MONOTONIC, TIMER_ABSTIME, &next, NULL);
    }
    return NULL;
}

static int close_ch(channel *c)
{
    if (!c->running) return 0;
    c->run++;
    if (pthread_equal(pthread_self(), c->cbth)) pthread_detach(c->th); /* closed from the callback */
    else pthread_join(c->th, NULL);
    c->running = 0;
    fprintf(stderr, "KHCAPDLL: CloseDevice%s\n", c->name);
    return 0;
}

/* Starts camera id at w*h on the channel; 0 = success. isJpg only picks the stream; frames are BGR24. */
static int preview(channel *c, int id, int isJpg, int w, int h, frame_cb cb)
{
    int found = 0;
    close_ch(c);
    if (id >= 0 && id < cam_count() && cb)
        for (int i = 0; i < cams[id].nmodes; i++)
            found |= cams[id].modes[i].w == w && cams[id].modes[i].h == h;
    fprintf(stderr, "KHCAPDLL: previewDevice%s(%d, %d, %dx%d) = %d\n", c->name, id, isJpg, w, h, found ? 0 : -1);
    if (!found) return -1;
    if (c->w * c->h != w * h || !c->frame) {
        free(c->frame); free(c->scene);
        c->frame = malloc((size_t)w * h * 3);
        c->scene = malloc((size_t)w * h * 3);
        c->scene_w = 0;
    }
    c->id = id; c->w = w; c->h = h; c->cb = cb;
    device_run *r = malloc(sizeof *r);
    r->c = c; r->run = ++c->run;
    if (pthread_create(&c->th, NULL, device, r) != 0) { free(r); return -1; }
    c->running = 1;
    return 0;
}
int previewDeviceA(int id, int isJpg, int w, int h, frame_cb cb) { return preview(&chA, id, isJpg, w, h, cb); }
int previewDeviceB(int id, int isJpg, int w, int h, frame_cb cb) { return preview(&chB, id, isJpg, w, h, cb); }
int CloseDeviceA(void) { return close_ch(&chA); }
int CloseDeviceB(void) { return close_ch(&chB); }
