/* Stand-in for ToBlankWhite.dll, the image routines 005_Scan calls (Lib "ToBlankWhite.dll"):
   gray, Otsu threshold, black and white, buffer address and copy, page corners (deskew),
   8 to 10 megapixel resampling, mean brightness, content box, change against a reference frame.
   Buffers are BGR24 top-down, w*h*3 bytes, changed in place. */
#include <stdlib.h>
#include <string.h>

static int lum(const unsigned char *p) { return (p[2] * 299 + p[1] * 587 + p[0] * 114) / 1000; }

/* B = G = R = luminance. */
int toGray(unsigned char *buf, int w, int h)
{
    for (size_t i = 0, n = (size_t)w * h; i < n; i++, buf += 3) buf[0] = buf[1] = buf[2] = lum(buf);
    return 0;
}

static int otsu_hist(const long long *hist)
{
    long long total = 0, sum = 0, w0 = 0, sum0 = 0;
    for (int i = 0; i < 256; i++) { total += hist[i]; sum += (long long)i * hist[i]; }
    double best = -1;
    int t = 0;
    for (int i = 0; i < 256; i++) {
        w0 += hist[i]; sum0 += (long long)i * hist[i];
        if (w0 == 0 || w0 == total) continue;
        double m0 = (double)sum0 / w0, m1 = (double)(sum - sum0) / (total - w0);
        double between = (double)w0 * (total - w0) * (m0 - m1) * (m0 - m1);
        if (between > best) { best = between; t = i; }
    }
    return t;
}

/* Otsu threshold of the gray rectangle x0,y0 dx*dy: values up to it are dark, above it light. */
int otsu(const unsigned char *buf, int w, int h, int x0, int y0, int dx, int dy)
{
    long long hist[256] = {0};
    int x1 = x0 + dx > w ? w : x0 + dx, y1 = y0 + dy > h ? h : y0 + dy;
    for (int y = y0 < 0 ? 0 : y0; y < y1; y++)
        for (int x = x0 < 0 ? 0 : x0; x < x1; x++) hist[buf[((size_t)y * w + x) * 3]]++;
    return otsu_hist(hist);
}

/* Each pixel becomes white above thr, black otherwise. */
int toBlackWhite(unsigned char *buf, int w, int h, int thr)
{
    for (size_t i = 0, n = (size_t)w * h; i < n; i++, buf += 3) buf[0] = buf[1] = buf[2] = lum(buf) > thr ? 255 : 0;
    return 0;
}

void *getptr(unsigned char *buf) { return buf; }

/* Copies the w*h frame at ptr into buf. */
int getbuf(unsigned char *buf, const unsigned char *ptr, int w, int h)
{
    if (!buf || !ptr) return -1;
    memcpy(buf, ptr, (size_t)w * h * 3);
    return 0;
}

/* Mean luminance, 0 to 255. */
int get_average(const unsigned char *buf, int w, int h)
{
    long long sum = 0;
    size_t n = (size_t)w * h;
    for (size_t i = 0; i < n; i++) sum += lum(buf + i * 3);
    return n ? (int)(sum / n) : 0;
}

/* Box of the pixels whose luminance differs from ave by more than diff: rect = x0, x1, y0, y1.
   Returns how many such pixels there are, -1 (and an empty box) when none. */
int biankuang(const unsigned char *buf, int w, int h, int ave, int diff, int *rect)
{
    int x0 = w, x1 = -1, y0 = h, y1 = -1, n = 0;
    for (int y = 0; y < h; y++)
        for (int x = 0; x < w; x++) {
            int d = lum(buf + ((size_t)y * w + x) * 3) - ave;
            if (d > diff || d < -diff) {
                n++;
                if (x < x0) x0 = x;
                if (x > x1) x1 = x;
                if (y < y0) y0 = y;
                if (y > y1) y1 = y;
            }
        }
    if (!n) x0 = x1 = y0 = y1 = 0;
    rect[0] = x0; rect[1] = x1; rect[2] = y0; rect[3] = y1;
    return n ? n : -1;
}

/* Compares cur with the reference frame ref, then keeps cur as the new reference.
   A pixel has changed when its luminance moved by more than xc percent of full scale; the frame
   has changed when more than (100 - rg) tenths of a percent of its pixels did.
   Returns -1 when it has changed (or there is no reference), else, the same, the changed share
   in tenths of a percent. */
int CompareBuf(const unsigned char *cur, unsigned char *ref, int w, int h, int xc, int rg)
{
    size_t n = (size_t)w * h, changed = 0;
    if (!ref) return -1;
    int thr = xc * 255 / 100;
    for (size_t i = 0; i < n; i++) {
        int d = lum(cur + i * 3) - lum(ref + i * 3);
        if (d > thr || d < -thr) changed++;
    }
    memcpy(ref, cur, n * 3);
    return changed * 1000 > n * (size_t)(100 - rg) ? -1 : (int)(changed * 1000 / n);
}

/* Bilinear resampling of the w*h frame to 3672*2856 (dd = 1: turned, 2856*3672). */
int insert_800to1000(const unsigned char *src, unsigned char *dst, int w, int h, int dd)
{
    int dw = dd ? 2856 : 3672, dh = dd ? 3672 : 2856;
    if (!src || !dst || w < 2 || h < 2) return -1;
    for (int y = 0; y < dh; y++) {
        long long fy = (long long)y * (h - 1) * 256 / (dh - 1);
        int sy = (int)(fy >> 8), ay = (int)(fy & 255);
        if (sy >= h - 1) { sy = h - 2; ay = 256; }
        for (int x = 0; x < dw; x++) {
            long long fx = (long long)x * (w - 1) * 256 / (dw - 1);
            int sx = (int)(fx >> 8), ax = (int)(fx & 255);
            if (sx >= w - 1) { sx = w - 2; ax = 256; }
            const unsigned char *p = src + ((size_t)sy * w + sx) * 3, *q = p + (size_t)w * 3;
            for (int c = 0; c < 3; c++) {
                int top = p[c] * (256 - ax) + p[c + 3] * ax, bot = q[c] * (256 - ax) + q[c + 3] * ax;
                dst[((size_t)y * dw + x) * 3 + c] = (unsigned char)((top * (256 - ay) + bot * ay) >> 16);
            }
        }
    }
    return 0;
}

/* Finds up to 5 light pages on the darker desk in the frame src (w*h), on a grid of one sample
   per step pixels (kept as gray in tmp). A page is a light region of at least area cells whose
   brightness stands out from the desk by contrast, covering at least fill percent of its
   quadrilateral, each side at least side cells. ret gets, largest page first, the corners
   top-left, top-right, bottom-right, bottom-left as (w - x) / step, y / step pairs; unused
   entries are 0. Returns 0 when a page was found. */
int jiupian5_sub(const unsigned char *src, unsigned char *tmp, int *ret, int w, int h, int step, int contrast,
                 int area, int fill, int side)
{
    if (step < 1) step = 1;
    int gw = w / step, gh = h / step, n = gw * gh, found = 0;
    memset(ret, 0, 40 * sizeof(int));
    if (n <= 0) return -1;
    unsigned char *g = malloc(n);
    int *label = calloc(n, sizeof(int)), *stack = malloc(n * sizeof(int));
    long long hist[256] = {0};
    for (int y = 0; y < gh; y++)
        for (int x = 0; x < gw; x++) {
            int v = lum(src + ((size_t)(y * step + step / 2) * w + x * step + step / 2) * 3);
            g[y * gw + x] = v;
            hist[v]++;
            if (tmp) memset(tmp + (size_t)(y * gw + x) * 3, v, 3);
        }
    int t = otsu_hist(hist);
    long long s0 = 0, c0 = 0, s1 = 0, c1 = 0;
    for (int i = 0; i < 256; i++) {
        if (i <= t) { s0 += i * hist[i]; c0 += hist[i]; } else { s1 += i * hist[i]; c1 += hist[i]; }
    }
    struct { int area, c[8]; } best[5] = {{0}};
    if (c0 && c1 && s1 / c1 - s0 / c0 >= contrast)
        for (int start = 0, id = 0; start < n; start++) {
            if (g[start] <= t || label[start]) continue;
            int sp = 0, cnt = 0, c[8];
            int tl = 1 << 30, tr = -(1 << 30), br = -(1 << 30), bl = 1 << 30;
            label[start] = ++id;
            stack[sp++] = start;
            while (sp) {
                int i = stack[--sp], x = i % gw, y = i / gw;
                cnt++;
                if (x + y < tl) { tl = x + y; c[0] = x; c[1] = y; }
                if (x - y > tr) { tr = x - y; c[2] = x; c[3] = y; }
                if (x + y > br) { br = x + y; c[4] = x; c[5] = y; }
                if (x - y < bl) { bl = x - y; c[6] = x; c[7] = y; }
                int nb[4] = {x > 0 ? i - 1 : -1, x < gw - 1 ? i + 1 : -1, y > 0 ? i - gw : -1, y < gh - 1 ? i + gw : -1};
                for (int k = 0; k < 4; k++)
                    if (nb[k] >= 0 && !label[nb[k]] && g[nb[k]] > t) { label[nb[k]] = id; stack[sp++] = nb[k]; }
            }
            /* quadrilateral area (shoelace) and its sides */
            double q = 0;
            int shortest = 1 << 30;
            for (int k = 0; k < 4; k++) {
                int x0 = c[k * 2], y0 = c[k * 2 + 1], x1 = c[(k * 2 + 2) % 8], y1 = c[(k * 2 + 3) % 8];
                q += (double)x0 * y1 - (double)x1 * y0;
                int d2 = (x1 - x0) * (x1 - x0) + (y1 - y0) * (y1 - y0);
                if (d2 < shortest) shortest = d2;
            }
            q = q < 0 ? -q / 2 : q / 2;
            if (cnt < area || shortest < side * side || cnt * 100.0 < fill * q) continue;
            for (int k = 0; k < 5; k++)
                if (cnt > best[k].area) {
                    memmove(&best[k + 1], &best[k], (4 - k) * sizeof best[0]);
                    best[k].area = cnt;
                    memcpy(best[k].c, c, sizeof c);
                    break;
                }
        }
    for (int k = 0; k < 5 && best[k].area; k++, found++)
        for (int j = 0; j < 4; j++) {
            ret[k * 8 + j * 2] = (w - best[k].c[j * 2] * step) / step;
            ret[k * 8 + j * 2 + 1] = best[k].c[j * 2 + 1];
        }
    free(g); free(label); free(stack);
    return found ? 0 : 1;
}
