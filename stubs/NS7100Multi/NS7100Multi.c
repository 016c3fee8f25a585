/*
 * Stand-in for NS7100Multi.dll, the seismograph maker's Windows library that the program calls
 * (SuperAuto.vb, SuperAutoSerial.vb) to turn an event downloaded from a unit into an event
 * file. Here a unit sends events in the event file layout already, so the event is taken out of
 * the reply unchanged. Built as libNS7100Multi.so, the name Mono looks for when the code
 * declares Lib "NS7100Multi.dll".
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#include "../NS7100/open_path.h"

/*
 * The reply file holds what stubs/unit sends for an event, from its header on: "DEMx01", the
 * event file, CR LF, and the CR the program adds after it (Check_DEM_Received).
 * 0: the event between them was written to outFileName; 1: the file is not such a reply, or it
 * could not be read or written.
 */
unsigned char synenor_ProcessDownloads(const char *inFileName, const char *outFileName)
{
    FILE *in = open_path(inFileName, "rb"), *out;
    unsigned char *buf;
    long n;
    int rc = 1;

    if (!in) return 1;
    fseek(in, 0, SEEK_END);
    n = ftell(in);
    rewind(in);
    buf = malloc(n > 0 ? n : 1);
    if (n > 9 && fread(buf, 1, n, in) == (size_t)n && memcmp(buf, "DEMx01", 6) == 0
        && memcmp(buf + n - 3, "\r\n\r", 3) == 0) {
        out = open_path(outFileName, "wb");
        if (out) {
            if (fwrite(buf + 6, 1, n - 9, out) == (size_t)(n - 9)) rc = 0;
            if (fclose(out) != 0) rc = 1;
        }
    }
    free(buf);
    fclose(in);
    return rc;
}
