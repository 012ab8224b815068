/* Stand-in for pcltoimage.dll, the native PCL-to-image library that src/MainForm.vb declares.
   The real one is a Windows DLL and a PCL renderer; this one renders no PCL. Each input holds one
   page per form feed (at least one), and each page is written as a blank white US Letter page
   (8.5 x 11 in) at the resolution set, by libtiff or libjpeg. Only the four functions that
   MainForm calls are here; src/App.config maps their Windows entry names onto these. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <tiffio.h>
#include <jpeglib.h>

/* Option codes and values, as in MainForm's constants region. */
#define OAK_SET_OUTPUT 2101
#define OAK_SET_INPUT 2102
#define OAK_SET_DPI 2103
#define OAK_SET_COLORDEPTH 2104
#define OAK_SET_COMPRESSION 2108
#define OAK_SET_QUALITY 2109
#define OAK_FILE_TIF 105
#define OAK_FILE_JPG 106
#define OAK_COMPRESSION_G4 4
#define OAK_COMPRESSION_LZW 5

typedef struct session {
  int id, format, pages_mode, xdpi, ydpi, depth, compression, quality, ninputs;
  char *output, **inputs;
  struct session *next;
} session;

static session *sessions;
static int last_id;

/* The link that points at session id, or at the list's end when there is none. */
static session **find(int id) {
  session **p = &sessions;
  while (*p && (*p)->id != id) p = &(*p)->next;
  return p;
}

int oakBegin(void) {
  session *s = calloc(1, sizeof *s);
  if (!s) return 0;
  s->id = ++last_id;
  s->xdpi = s->ydpi = 300;
  s->depth = 24;
  s->compression = 1;
  s->quality = 75;
  s->next = sessions;
  sessions = s;
  return s->id;
}

void oakEnd(int id) {
  session **p = find(id), *s = *p;
  if (!s) return;
  *p = s->next;
  for (int i = 0; i < s->ninputs; i++) free(s->inputs[i]);
  free(s->inputs);
  free(s->output);
  free(s);
}

int oakSetOption(int id, int code, int n1, int n2, const char *s1, const char *s2) {
  session *s = *find(id);
  char **inputs;
  if (!s) return 0;
  switch (code) {
  case OAK_SET_OUTPUT:
    free(s->output);
    s->output = strdup(s1);
    s->format = n1;
    s->pages_mode = n2;
    return 1;
  case OAK_SET_INPUT:
    if (!(inputs = realloc(s->inputs, (s->ninputs + 1) * sizeof *inputs))) return 0;
    s->inputs = inputs;
    s->inputs[s->ninputs++] = strdup(s1);
    return 1;
  case OAK_SET_DPI: s->xdpi = n1; s->ydpi = n2; return 1;
  case OAK_SET_COLORDEPTH: s->depth = n1; return 1;
  case OAK_SET_COMPRESSION: s->compression = n1; return 1;
  case OAK_SET_QUALITY: s->quality = n1; return 1;
  }
  return 0;
}

/* Pages in one input: one per form feed, at least one; -1 when it can't be read. */
static int count_pages(const char *name) {
  FILE *f = fopen(name, "rb");
  int c, pages = 0;
  if (!f) return -1;
  while ((c = getc(f)) != EOF)
    if (c == '\f') pages++;
  fclose(f);
  return pages ? pages : 1;
}

static int write_tiff(session *s, int width, int rows, int images) {
  int bilevel = s->depth == 1;
  tsize_t size = bilevel ? (width + 7) / 8 : width * 3;
  unsigned char *row = malloc(size);
  TIFF *tif = TIFFOpen(s->output, "w");
  int ok = row && tif;
  if (ok) memset(row, bilevel ? 0 : 0xFF, size);
  for (int i = 0; ok && i < images; i++) {
    TIFFSetField(tif, TIFFTAG_IMAGEWIDTH, width);
    TIFFSetField(tif, TIFFTAG_IMAGELENGTH, rows);
    TIFFSetField(tif, TIFFTAG_BITSPERSAMPLE, bilevel ? 1 : 8);
    TIFFSetField(tif, TIFFTAG_SAMPLESPERPIXEL, bilevel ? 1 : 3);
    TIFFSetField(tif, TIFFTAG_PHOTOMETRIC, bilevel ? PHOTOMETRIC_MINISWHITE : PHOTOMETRIC_RGB);
    TIFFSetField(tif, TIFFTAG_PLANARCONFIG, PLANARCONFIG_CONTIG);
    TIFFSetField(tif, TIFFTAG_COMPRESSION, s->compression == OAK_COMPRESSION_G4 ? COMPRESSION_CCITTFAX4
                 : s->compression == OAK_COMPRESSION_LZW ? COMPRESSION_LZW : COMPRESSION_NONE);
    TIFFSetField(tif, TIFFTAG_XRESOLUTION, (float)s->xdpi);
    TIFFSetField(tif, TIFFTAG_YRESOLUTION, (float)s->ydpi);
    TIFFSetField(tif, TIFFTAG_RESOLUTIONUNIT, RESUNIT_INCH);
    TIFFSetField(tif, TIFFTAG_ROWSPERSTRIP, TIFFDefaultStripSize(tif, 0));
    for (int y = 0; ok && y < rows; y++) ok = TIFFWriteScanline(tif, row, y, 0) == 1;
    ok = ok && TIFFWriteDirectory(tif);
  }
  if (tif) TIFFClose(tif);
  free(row);
  return ok;
}

static int write_jpeg(session *s, int width, int height) {
  struct jpeg_compress_struct cinfo;
  struct jpeg_error_mgr jerr;
  JSAMPROW row = malloc(width * 3);
  FILE *f = fopen(s->output, "wb");
  if (!row || !f) {
    free(row);
    if (f) fclose(f);
    return 0;
  }
  memset(row, 0xFF, width * 3);
  cinfo.err = jpeg_std_error(&jerr);
  jpeg_create_compress(&cinfo);
  jpeg_stdio_dest(&cinfo, f);
  cinfo.image_width = width;
  cinfo.image_height = height;
  cinfo.input_components = 3;
  cinfo.in_color_space = JCS_RGB;
  jpeg_set_defaults(&cinfo);
  jpeg_set_quality(&cinfo, s->quality, TRUE);
  cinfo.density_unit = 1;
  cinfo.X_density = s->xdpi;
  cinfo.Y_density = s->ydpi;
  jpeg_start_compress(&cinfo, TRUE);
  while (cinfo.next_scanline < cinfo.image_height) jpeg_write_scanlines(&cinfo, &row, 1);
  jpeg_finish_compress(&cinfo);
  jpeg_destroy_compress(&cinfo);
  fclose(f);
  free(row);
  return 1;
}

int oakExport(int id) {
  session *s = *find(id);
  int pages = 0, n, width, height;
  if (!s || !s->output || !s->ninputs) return 0;
  for (int i = 0; i < s->ninputs; i++) {
    if ((n = count_pages(s->inputs[i])) < 0) return 0;
    pages += n;
  }
  width = s->xdpi * 17 / 2;
  height = s->ydpi * 11;
  /* With n2 -1 a TIFF gets one page per directory; otherwise all pages stand one below another. */
  if (s->format == OAK_FILE_TIF && s->pages_mode == -1) return write_tiff(s, width, height, pages);
  if (s->format == OAK_FILE_TIF) return write_tiff(s, width, height * pages, 1);
  if (s->format == OAK_FILE_JPG) return write_jpeg(s, width, height * pages);
  return 0;
}
