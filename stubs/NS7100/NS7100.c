/*
 * Stand-in for NS7100.dll, the seismograph maker's Windows library that the program calls to turn
 * a stored event file into the layout its loader parses (Get7100Data, Module1.2.vb: header mark
 * AA BB BB AA, big-endian fields). Here event files are kept in that layout, so the
 * event is written unchanged to the TMP path. Only the entry points the program calls are here.
 * Built as libNS7100.so, the name Mono looks for when the code declares Lib "NS7100.dll".
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#include "open_path.h"

/* Looks in the 734 header bytes the loader reads. */
static int has_mark(const unsigned char *b, long n, const char *mark, int k)
{
    long i;
    if (n > 734) n = 734;
    for (i = 0; i + k <= n; i++)
        if (memcmp(b + i, mark, k) == 0) return 1;
    return 0;
}

/*
 * 0: the event (header mark AA BB BB AA) was written to tmpName.
 * 1: a USB-layout NS8 file (mark A5 5A, no AA BB BB AA), which the callers read directly.
 * 2: not an event, or a file that could not be read or written.
 */
unsigned char synenor_ReadSynenorCreateTmp(const char *inFileName, const char *tmpName)
{
    FILE *in = open_path(inFileName, "rb"), *out;
    unsigned char *buf;
    long n;
    int rc = 2;

    if (!in) return 2;
    fseek(in, 0, SEEK_END);
    n = ftell(in);
    rewind(in);
    buf = malloc(n > 0 ? n : 1);
    if (n > 0 && fread(buf, 1, n, in) == (size_t)n) {
        if (has_mark(buf, n, "\xAA\xBB\xBB\xAA", 4)) {
            out = open_path(tmpName, "wb");
            if (out) {
                if (fwrite(buf, 1, n, out) == (size_t)n) rc = 0;
                if (fclose(out) != 0) rc = 2;
            }
        } else if (has_mark(buf, n, "\xA5\x5A", 2)) {
            rc = 1;
        }
    }
    free(buf);
    fclose(in);
    return rc;
}

/* Nothing is kept between calls, so there is nothing to clear. */
unsigned char synenor_ClearStructures(void)
{
    return 0;
}
