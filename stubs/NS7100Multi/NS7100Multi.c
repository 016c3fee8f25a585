/*
 * Stand-in for NS7100Multi.dll, the seismograph maker's Windows library that the program calls
 * (SuperAuto.vb, SuperAutoSerial.vb) to turn an event downloaded from a unit into an event
 * file. Here a unit sends events in the event file layout already, so the download is written
 * unchanged to the output. Built as libNS7100Multi.so, the name Mono looks for when the code
 * declares Lib "NS7100Multi.dll".
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* Paths arrive from VB with backslashes. */
static FILE *open_path(const char *name, const char *mode)
{
    char *p = strdup(name), *c;
    FILE *f;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    f = fopen(p, mode);
    free(p);
    return f;
}

/* 0: inFileName was copied to outFileName; 1: it could not be read or written. */
unsigned char synenor_ProcessDownloads(const char *inFileName, const char *outFileName)
{
    FILE *in = open_path(inFileName, "rb"), *out;
    char buf[65536];
    size_t n;
    int rc = 0;

    if (!in) return 1;
    out = open_path(outFileName, "wb");
    if (!out) {
        fclose(in);
        return 1;
    }
    while ((n = fread(buf, 1, sizeof buf, in)) > 0)
        if (fwrite(buf, 1, n, out) != n) rc = 1;
    if (ferror(in)) rc = 1;
    fclose(in);
    if (fclose(out) != 0) rc = 1;
    return rc;
}
