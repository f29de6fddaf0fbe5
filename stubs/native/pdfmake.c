/* Stand-in for the PDF library 005_Scan calls (Lib "pdfmake.dll"): pdf_init starts a document,
   pdf_addPage adds one page per JPEG file (the JPEG is embedded as it is, DCTDecode, page size =
   image size in points), pdf_save writes the PDF. Paths are NUL-terminated GB2312 bytes; as on
   Windows, a backslash separates folders. */
#include <iconv.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct { unsigned char *data; long size; int w, h, comps; } page;
static page *pages;
static int npages;

/* GB2312 path to a UTF-8 one with '/' separators; the result is to be freed. */
static char *local_path(const char *gb)
{
    size_t in = strlen(gb), out = in * 3 + 1;
    char *res = calloc(1, out), *pin = (char *)gb, *pout = res;
    iconv_t cd = iconv_open("UTF-8", "GB2312");
    if (cd == (iconv_t)-1 || iconv(cd, &pin, &in, &pout, &out) == (size_t)-1) strcpy(res, gb);
    if (cd != (iconv_t)-1) iconv_close(cd);
    for (char *p = res; *p; p++)
        if (*p == '\\') *p = '/';
    return res;
}

int pdf_init(void)
{
    for (int i = 0; i < npages; i++) free(pages[i].data);
    free(pages);
    pages = NULL;
    npages = 0;
    return 0;
}

/* Reads the JPEG file; finds width, height and colour components in its frame header. */
int pdf_addPage(const char *gbpath)
{
    char *path = local_path(gbpath);
    FILE *f = fopen(path, "rb");
    page p = {0};
    if (f) {
        fseek(f, 0, SEEK_END);
        p.size = ftell(f);
        fseek(f, 0, SEEK_SET);
        p.data = malloc(p.size > 0 ? p.size : 1);
        if (fread(p.data, 1, p.size, f) != (size_t)p.size) p.size = 0;
        fclose(f);
    }
    const unsigned char *d = p.data;
    for (long i = 2; p.size > 4 && d[0] == 0xFF && d[1] == 0xD8 && i + 9 < p.size;) {
        if (d[i] != 0xFF) break;
        int m = d[i + 1], len = d[i + 2] << 8 | d[i + 3];
        if (m == 0xFF) { i++; continue; }
        if (m >= 0xC0 && m <= 0xCF && m != 0xC4 && m != 0xC8 && m != 0xCC) {
            p.h = d[i + 5] << 8 | d[i + 6];
            p.w = d[i + 7] << 8 | d[i + 8];
            p.comps = d[i + 9];
            break;
        }
        i += (m >= 0xD0 && m <= 0xD9) || m == 0x01 ? 2 : 2 + len;
    }
    if (!p.w || !p.h) {
        fprintf(stderr, "pdfmake: not a JPEG file: %s\n", path);
        free(p.data);
        free(path);
        return -1;
    }
    free(path);
    pages = realloc(pages, (npages + 1) * sizeof(page));
    pages[npages++] = p;
    return 0;
}

/* Objects: 1 catalog, 2 page tree, then per page k: 3+3k page, 4+3k image, 5+3k content. */
int pdf_save(const char *gbpath)
{
    char *path = local_path(gbpath);
    FILE *f = fopen(path, "wb");
    if (!f) { fprintf(stderr, "pdfmake: cannot write %s\n", path); free(path); return -1; }
    free(path);
    int nobj = 2 + npages * 3;
    long *off = calloc(nobj + 1, sizeof(long));
    fprintf(f, "%%PDF-1.4\n%%\xE2\xE3\xCF\xD3\n");
    off[1] = ftell(f);
    fprintf(f, "1 0 obj\n<< /Type /Catalog /Pages 2 0 R >>\nendobj\n");
    off[2] = ftell(f);
    fprintf(f, "2 0 obj\n<< /Type /Pages /Count %d /Kids [", npages);
    for (int k = 0; k < npages; k++) fprintf(f, " %d 0 R", 3 + 3 * k);
    fprintf(f, " ] >>\nendobj\n");
    for (int k = 0; k < npages; k++) {
        page *p = &pages[k];
        int o = 3 + 3 * k;
        char content[128];
        int clen = snprintf(content, sizeof content, "q %d 0 0 %d 0 0 cm /Im0 Do Q\n", p->w, p->h);
        const char *cs = p->comps == 1 ? "/DeviceGray" : p->comps == 4 ? "/DeviceCMYK" : "/DeviceRGB";
        off[o] = ftell(f);
        fprintf(f, "%d 0 obj\n<< /Type /Page /Parent 2 0 R /MediaBox [0 0 %d %d] /Resources << /XObject << /Im0 %d 0 R >> >> /Contents %d 0 R >>\nendobj\n",
                o, p->w, p->h, o + 1, o + 2);
        off[o + 1] = ftell(f);
        fprintf(f, "%d 0 obj\n<< /Type /XObject /Subtype /Image /Width %d /Height %d /ColorSpace %s /BitsPerComponent 8 /Filter /DCTDecode /Length %ld >>\nstream\n",
                o + 1, p->w, p->h, cs, p->size);
        fwrite(p->data, 1, p->size, f);
        fprintf(f, "\nendstream\nendobj\n");
        off[o + 2] = ftell(f);
        fprintf(f, "%d 0 obj\n<< /Length %d >>\nstream\n%sendstream\nendobj\n", o + 2, clen, content);
    }
    long xref = ftell(f);
    fprintf(f, "xref\n0 %d\n0000000000 65535 f \n", nobj + 1);
    for (int i = 1; i <= nobj; i++) fprintf(f, "%010ld 00000 n \n", off[i]);
    fprintf(f, "trailer\n<< /Size %d /Root 1 0 R >>\nstartxref\n%ld\n%%%%EOF\n", nobj + 1, xref);
    free(off);
    int bad = ferror(f);
    fclose(f);
    return bad ? -1 : 0;
}
