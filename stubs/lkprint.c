/*
 * Stand-in for the receipt printer's native library (imported as CITIZEN3.dll and LKESCAPI.dll).
 * A small working replacement written from its callers: it opens the port, turns every call into
 * ESC/POS-style printer commands and talks to the printer (stubs/printer-standin.c) over TCP, a
 * serial device or the USB printer device. Return codes are LKPrint's LK_* constants.
 *
 * Wire protocol towards the printer, besides the print commands:
 *   DLE EOT 1       status query; the printer answers one byte of LK_STS_* bits
 *   FS 'm' 'S' n    card reader: read mode for the tracks in mask n (1, 2, 4)
 *   FS 'm' 'R'      read a card; answer 2 (no card) or 0 followed by three tracks,
 *                   each as length byte, data, and the XOR of the data bytes
 *   FS 'm' 'C'      card reader: leave read mode
 */
#include <errno.h>
#include <fcntl.h>
#include <math.h>
#include <netdb.h>
#include <poll.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <termios.h>
#include <unistd.h>
#include <cairo.h>
#define STB_IMAGE_IMPLEMENTATION
#define STBI_ONLY_BMP
#include <stb/stb_image.h>

#define LK_SUCCESS 0
#define LK_NOT_OPENED 2
#define LK_FAIL (-1)
#define LK_CHECKSUM_ERROR 1
#define LK_TIMEOUT_ERROR 2
#define ESC 0x1b
#define GS 0x1d
#define PAPER_DOTS 576

static int fd = -1, werr, sts;

struct state { int align, fontb, bold, underline, size; };
static struct state cur;

static void out(const void *data, size_t n)
{
	const char *p = data;
	while (n > 0 && !werr) {
		ssize_t w = write(fd, p, n);
		if (w < 0 && errno == EINTR)
			continue;
		if (w <= 0)
			werr = 1;
		else
			p += w, n -= w;
	}
}

static void cmd(int a, int b, int c)
{
	unsigned char d[3] = { a, b, c };
	out(d, 3);
}

/* Sends only the settings that differ from what the printer has now. */
static void set_state(struct state s)
{
	if (s.align != cur.align)
		cmd(ESC, 'a', s.align);
	if (s.fontb != cur.fontb)
		cmd(ESC, 'M', s.fontb);
	if (s.bold != cur.bold)
		cmd(ESC, 'E', s.bold);
	if (s.underline != cur.underline)
		cmd(ESC, '-', s.underline);
	if (s.size != cur.size)
		cmd(GS, '!', s.size);
	cur = s;
}

static void reset_state(void)
{
	struct state plain = { 0 };
	set_state(plain);
}

static int begin(void)
{
	werr = 0;
	return fd < 0 ? LK_NOT_OPENED : LK_SUCCESS;
}

static int done(void)
{
	return werr ? LK_FAIL : LK_SUCCESS;
}

/* A call that is one command: sends it to the open port. */
static int one_command(const void *command, size_t n)
{
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	out(command, n);
	return done();
}

/* Reads exactly n bytes within ms milliseconds; 0 on success. */
static int rd(unsigned char *b, int n, int ms)
{
	struct pollfd p = { fd, POLLIN, 0 };
	while (n > 0) {
		if (poll(&p, 1, ms) <= 0)
			return -1;
		ssize_t r = read(fd, b, n);
		if (r <= 0)
			return -1;
		b += r, n -= r;
	}
	return 0;
}

static void drain(void)
{
	unsigned char junk[256];
	struct pollfd p = { fd, POLLIN, 0 };
	while (poll(&p, 1, 0) > 0 && (p.revents & POLLIN) && read(fd, junk, sizeof junk) > 0)
		;
}

static speed_t baud(int n)
{
	switch (n) {
	case 9600: return B9600;
	case 38400: return B38400;
	case 57600: return B57600;
	case 115200: return B115200;
	default: return B19200;
	}
}

static int open_device(const char *path, int rate, int serial)
{
	struct termios t;
	int d = open(path, O_RDWR | O_NOCTTY);
	if (d < 0)
		return -1;
	if (serial && tcgetattr(d, &t) == 0) {
		cfmakeraw(&t);
		cfsetspeed(&t, baud(rate));
		tcsetattr(d, TCSANOW, &t);
	}
	return d;
}

static int open_tcp(const char *host, int port)
{
	struct addrinfo hints = { 0 }, *res, *a;
	char service[16];
	int d = -1;
	hints.ai_socktype = SOCK_STREAM;
	snprintf(service, sizeof service, "%d", port);
	if (getaddrinfo(host, service, &hints, &res) != 0)
		return -1;
	for (a = res; a && d < 0; a = a->ai_next) {
		d = socket(a->ai_family, a->ai_socktype, a->ai_protocol);
		if (d >= 0 && connect(d, a->ai_addr, a->ai_addrlen) != 0) {
			close(d);
			d = -1;
		}
	}
	freeaddrinfo(res);
	return d;
}

int ClosePort(void)
{
	if (fd < 0)
		return LK_NOT_OPENED;
	close(fd);
	fd = -1;
	return LK_SUCCESS;
}

/* COM1: to COM9: are /dev/ttyS0 to /dev/ttyS8, USB is /dev/usb/lp0, anything else a host. */
int OpenPort(const char *name, int n)
{
	char dev[32];
	if (fd >= 0)
		ClosePort();
	if (!strncmp(name, "COM", 3) && name[3] >= '1' && name[3] <= '9' && (!name[4] || !strcmp(name + 4, ":"))) {
		snprintf(dev, sizeof dev, "/dev/ttyS%d", name[3] - '1');
		fd = open_device(dev, n, 1);
	} else if (!strcmp(name, "USB")) {
		fd = open_device("/dev/usb/lp0", n, 0);
	} else {
		fd = open_tcp(name, n);
	}
	if (fd < 0)
		return LK_FAIL;
	memset(&cur, 0, sizeof cur);
	sts = 0;
	werr = 0;
	out((unsigned char[]) { ESC, '@' }, 2);
	return werr ? (ClosePort(), LK_FAIL) : LK_SUCCESS;
}

int PrinterCheck(void)
{
	unsigned char b;
	if (begin() != LK_SUCCESS)
		return -1;
	drain();
	cmd(0x10, 0x04, 1);
	if (werr)
		return -1;
	if (rd(&b, 1, 2000) != 0)
		return -2;
	sts = b;
	return 0;
}

int status(void)
{
	return sts;
}

/* Text with ESC|cA, ESC|rA, ESC|bC, ESC|uC, ESC|2C, ESC|3C and ESC|fP; settings end with the line. */
int PrintNormal(const char *data)
{
	struct state s = cur;
	const char *p;
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	for (p = data; *p && !werr; p++) {
		if (*p == ESC && p[1] == '|' && p[2] && p[3]) {
			char a = p[2], b = p[3];
			p += 3;
			if (a == 'c' && b == 'A')
				s.align = 1;
			else if (a == 'r' && b == 'A')
				s.align = 2;
			else if (a == 'b' && b == 'C')
				s.bold = 1;
			else if (a == 'u' && b == 'C')
				s.underline = 1;
			else if (a == '2' && b == 'C')
				s.size |= 0x10;
			else if (a == '3' && b == 'C')
				s.size |= 0x01;
			else if (a == 'f' && b == 'P')
				out((unsigned char[]) { GS, 'V', 65, 0 }, 4);
			else
				out(p - 3, 4);
			set_state(s);
		} else {
			out(p, 1);
			if (*p == '\n') {
				reset_state();
				s = cur;
			}
		}
	}
	return done();
}

int PrintText(const char *data, int alignment, int attribute, int size)
{
	struct state s = { alignment, attribute & 1, (attribute & 8) != 0, (attribute & 0x80) != 0, size & 0x77 };
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	set_state(s);
	out(data, strlen(data));
	reset_state();
	return done();
}

/* The modules that a symbol of this data takes, to fit it into the width in dots. */
static int modules(int m, const char *d)
{
	int n = strlen(d), syms = 0, set = 'B';
	switch (m) {
	case 65: case 67: return 95;
	case 66: return 51;
	case 68: return 67;
	case 69: return (n + 2) * 16;
	case 70: return n * 9 + 9;
	case 71: return n * 13;
	case 72: return (n + 4) * 9 + 1;
	}
	for (; *d; d++, syms++) {
		if (d[0] == '{' && d[1]) {
			set = *++d;
		} else if (set == 'C' && d[1]) {
			d++;
		}
	}
	return (syms + 1) * 11 + 13;
}

int PrintBarCode(const char *data, int symbology, int height, int width, int alignment, int hri)
{
	static const int map[][2] = { { 101, 65 }, { 102, 66 }, { 103, 68 }, { 104, 67 }, { 105, 68 }, { 106, 67 },
		{ 107, 70 }, { 108, 71 }, { 109, 69 }, { 110, 72 }, { 111, 73 } };
	struct state s = { alignment };
	int i, m = 0, mw, n = strlen(data);
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	for (i = 0; i < (int)(sizeof map / sizeof map[0]); i++)
		if (map[i][0] == symbology)
			m = map[i][1];
	if (!m || n > 255)
		return LK_FAIL;
	mw = width / modules(m, data);
	mw = mw < 1 ? 1 : mw > 6 ? 6 : mw;
	set_state(s);
	cmd(GS, 'h', height);
	cmd(GS, 'w', mw);
	cmd(GS, 'H', hri);
	cmd(GS, 'k', m);
	out((unsigned char[]) { n }, 1);
	out(data, n);
	reset_state();
	return done();
}

/* GS ( k: function fn of symbol cn with its parameter byte m, followed by n bytes of data. */
static void sym2d(int cn, int fn, int m, const char *data, int n)
{
	unsigned char h[8] = { GS, '(', 'k', (n + 3) & 0xff, (n + 3) >> 8, cn, fn, m };
	out(h, 8);
	out(data, n);
}

/* Sets functions fa and fb of symbol cn to a and b, stores the data and prints the symbol. */
static int print2d(int cn, const char *data, int length, int fa, int a, int fb, int b, int alignment)
{
	struct state s = { alignment };
	int n = length > 0 && length < (int)strlen(data) ? length : (int)strlen(data);
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	set_state(s);
	sym2d(cn, fa, a, NULL, 0);
	sym2d(cn, fb, b, NULL, 0);
	sym2d(cn, 80, '0', data, n);
	sym2d(cn, 81, '0', NULL, 0);
	out("\n", 1);
	reset_state();
	return done();
}

int PrintPDF417(const char *data, int length, int columns, int cellwidth, int alignment)
{
	return print2d('0', data, length, 65, columns, 67, cellwidth, alignment);
}

int PrintQRCode(const char *data, int length, int modulesize, int eclevel, int alignment)
{
	return print2d('1', data, length, 67, modulesize, 69, '0' + eclevel, alignment);
}

/* Sends a 1-bit raster (rows of (w+7)/8 bytes) with GS v 0; mode is LK_BITMAP_*. */
static int raster(const unsigned char *bits, int w, int h, int alignment, int mode)
{
	struct state s = { alignment };
	unsigned char hd[8] = { GS, 'v', '0', mode & 3, ((w + 7) / 8) & 0xff, ((w + 7) / 8) >> 8, h & 0xff, h >> 8 };
	set_state(s);
	out(hd, 8);
	out(bits, (size_t)(w + 7) / 8 * h);
	out("\n", 1);
	reset_state();
	return done();
}

/* Pixels that are dark (grey below 128), or inked (coverage from 128) where ink is set, become dots. */
static unsigned char *to_bits(const unsigned char *px, int w, int h, int stride, int ink)
{
	int x, y, bw = (w + 7) / 8;
	unsigned char *bits = calloc((size_t)bw * h + 1, 1);
	for (y = 0; bits && y < h; y++)
		for (x = 0; x < w; x++)
			if ((px[y * stride + x] >= 128) == ink)
				bits[y * bw + x / 8] |= 0x80 >> (x % 8);
	return bits;
}

int PrintBitmap(const char *file, int alignment, int mode)
{
	char *path = strdup(file), *c;
	unsigned char *px, *bits;
	int w, h, n, shown, ret;
	if (begin() != LK_SUCCESS)
		return free(path), LK_NOT_OPENED;
	for (c = path; *c; c++)
		if (*c == '\\')
			*c = '/';
	px = stbi_load(path, &w, &h, &n, 1);
	free(path);
	if (!px)
		return LK_FAIL;
	shown = w > PAPER_DOTS ? PAPER_DOTS : w;
	bits = to_bits(px, shown, h, w, 0);
	ret = raster(bits, shown, h, alignment, mode);
	free(bits);
	stbi_image_free(px);
	return ret;
}

/* Style bits: 8 bold, 16 italic, 32 underline. */
int PrintText2Image(const char *text, const char *face, int style, int size, int alignment)
{
	cairo_surface_t *sf;
	cairo_t *cr;
	cairo_text_extents_t te;
	cairo_font_extents_t fe;
	unsigned char *bits;
	int w, h, ret;
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	sf = cairo_image_surface_create(CAIRO_FORMAT_A8, 1, 1);
	cr = cairo_create(sf);
	cairo_select_font_face(cr, face, style & 16 ? CAIRO_FONT_SLANT_ITALIC : CAIRO_FONT_SLANT_NORMAL,
	                       style & 8 ? CAIRO_FONT_WEIGHT_BOLD : CAIRO_FONT_WEIGHT_NORMAL);
	cairo_set_font_size(cr, size);
	cairo_text_extents(cr, text, &te);
	cairo_font_extents(cr, &fe);
	cairo_font_face_t *ff = cairo_font_face_reference(cairo_get_font_face(cr));
	cairo_destroy(cr);
	cairo_surface_destroy(sf);
	w = (int)ceil(te.x_advance) + 1;
	w = w > PAPER_DOTS ? PAPER_DOTS : w;
	h = (int)ceil(fe.ascent + fe.descent);
	sf = cairo_image_surface_create(CAIRO_FORMAT_A8, w, h);
	cr = cairo_create(sf);
	cairo_set_font_face(cr, ff);
	cairo_set_font_size(cr, size);
	cairo_move_to(cr, 0, fe.ascent);
	cairo_show_text(cr, text);
	if (style & 32) {
		cairo_rectangle(cr, 0, fe.ascent + 1, w, size / 12 + 1);
		cairo_fill(cr);
	}
	cairo_surface_flush(sf);
	bits = to_bits(cairo_image_surface_get_data(sf), w, h, cairo_image_surface_get_stride(sf), 1);
	ret = raster(bits, w, h, alignment, 0);
	free(bits);
	cairo_destroy(cr);
	cairo_surface_destroy(sf);
	cairo_font_face_destroy(ff);
	return ret;
}

int BlackMarkON(int feed)
{
	return one_command((unsigned char[]) { GS, '(', 'F', 4, 0, 1, 0, feed & 0xff, (feed >> 8) & 0xff }, 9);
}

int BlackMarkSearch(void)
{
	return one_command((unsigned char[]) { GS, 0x0c }, 2);
}

/* Page mode on (ESC L); off prints the page and returns to standard mode (FF). */
int SetPageMode(int on)
{
	return on ? one_command((unsigned char[]) { ESC, 'L' }, 2) : one_command("\f", 1);
}

/* The page's height in millimetres at 8 dots a millimetre, across the whole paper width. */
int SetPrintingArea(int height)
{
	int dots = height * 8;
	return one_command((unsigned char[]) { ESC, 'W', 0, 0, 0, 0, PAPER_DOTS & 0xff, PAPER_DOTS >> 8, dots & 0xff, (dots >> 8) & 0xff }, 10);
}

int SetPrintDirection(int direction)
{
	return one_command((unsigned char[]) { ESC, 'T', direction }, 3);
}

int SetAbsoluteVertical(int position)
{
	return one_command((unsigned char[]) { GS, '$', position & 0xff, (position >> 8) & 0xff }, 4);
}

int SetRelativeVertical(int position)
{
	return one_command((unsigned char[]) { GS, '\\', position & 0xff, (position >> 8) & 0xff }, 4);
}

int MSRSelectTrack(int tracks)
{
	return one_command((unsigned char[]) { 0x1c, 'm', 'S', tracks & 7 }, 4);
}

int MSRReadCancel(void)
{
	return one_command((unsigned char[]) { 0x1c, 'm', 'C' }, 3);
}

/* Fills each buffer with its track, NUL-terminated; the buffers hold at least 256 bytes. */
int MSRReadTrack(unsigned char *track1, unsigned char *track2, unsigned char *track3)
{
	unsigned char *tracks[3] = { track1, track2, track3 }, b, len, lrc;
	int t, i, bad = 0;
	if (begin() != LK_SUCCESS)
		return LK_NOT_OPENED;
	drain();
	out((unsigned char[]) { 0x1c, 'm', 'R' }, 3);
	if (werr)
		return LK_FAIL;
	if (rd(&b, 1, 2000) != 0 || b != 0)
		return LK_TIMEOUT_ERROR;
	for (t = 0; t < 3; t++) {
		if (rd(&len, 1, 1000) != 0 || rd(tracks[t], len, 1000) != 0 || rd(&b, 1, 1000) != 0)
			return LK_TIMEOUT_ERROR;
		tracks[t][len] = 0;
		for (lrc = 0, i = 0; i < len; i++)
			lrc ^= tracks[t][i];
		bad |= lrc != b;
	}
	return bad ? LK_CHECKSUM_ERROR : LK_SUCCESS;
}
