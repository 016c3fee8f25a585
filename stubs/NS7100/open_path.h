/*
 * Part of the NS7100 and NS7100Multi stand-ins: opens a path the program hands them. Paths arrive
 * from VB with backslashes and in any case ("C:\supergraphics2020\SUPERFILE.TMP"), so, as Mono
 * does for the program's own file calls under MONO_IOMAP=all, "\" is taken as "/" and each part
 * names the existing entry that matches it without regard to case; a part that matches none (a
 * file not written yet) keeps its name.
 */
#include <dirent.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static FILE *open_path(const char *name, const char *mode)
{
    char path[4096] = "";
    const char *part = name;
    size_t n, at = 0;
    DIR *dir;
    struct dirent *e;

    if (*name == '/' || *name == '\\') path[at++] = '/';
    for (; *part; part += n + (part[n] != 0)) {
        n = strcspn(part, "/\\");
        if (n == 0) continue;
        if (at + n + 2 > sizeof path) return NULL;
        if (at > 0 && path[at - 1] != '/') path[at++] = '/';
        path[at] = 0;
        dir = opendir(at > 0 ? path : ".");
        memcpy(path + at, part, n);
        while (dir && (e = readdir(dir)) != NULL)
            if (strlen(e->d_name) == n && strncasecmp(e->d_name, part, n) == 0) {
                memcpy(path + at, e->d_name, n);
                if (strncmp(e->d_name, part, n) == 0) break;
            }
        if (dir) closedir(dir);
        at += n;
        path[at] = 0;
    }
    return fopen(path, mode);
}
