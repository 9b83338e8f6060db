/* Stand-in for the Windows shell32 recycle-bin functions, used when the
 * program runs under Mono on Linux.  Build beside the program with:
 *     gcc -shared -fPIC -o libshell32.so shell32.c
 * Mono maps Lib "shell32" to libshell32.so and probes the exact names first,
 * so the three names below are all that is exported.
 *
 * The "recycle bin" is the freedesktop trash: $WIPE_TRASH_DIR if set, else
 * $XDG_DATA_HOME/Trash, else $HOME/.local/share/Trash (files/ and info/).
 *
 * Caller's structure, as Mono marshals it on x86_64 (sequential, each
 * ULARGE_INTEGER is two 32-bit ints, so 4-byte aligned):
 *   64-bit variant: cbSize int64 @0, i64Size @8, i64NumItems @16, cbSize 24
 *   32-bit variant: cbSize int32 @0, i64Size @4,  i64NumItems @12, cbSize 20
 * The low 32 bits of cbSize are at offset 0 in both, so they pick the layout. */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define E_FAIL ((int32_t)0x80004005)
#define E_INVALIDARG ((int32_t)0x80070057)

static int trash_dir(char *out, size_t n, const char *sub)
{
    const char *t = getenv("WIPE_TRASH_DIR"), *x = getenv("XDG_DATA_HOME"), *h = getenv("HOME");
    int r;
    if (t && *t) r = snprintf(out, n, "%s/%s", t, sub);
    else if (x && *x) r = snprintf(out, n, "%s/Trash/%s", x, sub);
    else if (h && *h) r = snprintf(out, n, "%s/.local/share/Trash/%s", h, sub);
    else return -1;
    return (r > 0 && (size_t)r < n) ? 0 : -1;
}

/* Walks dir; adds regular-file bytes to *size. If del, removes every entry
 * (but not dir itself). Returns the number of top-level entries, or -1. */
static long walk(const char *dir, uint64_t *size, int del)
{
    DIR *d = opendir(dir);
    struct dirent *e;
    struct stat st;
    char p[4096];
    long n = 0, bad = 0;
    if (!d) return -1;
    while ((e = readdir(d))) {
        if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
        n++;
        snprintf(p, sizeof p, "%s/%s", dir, e->d_name);
        if (lstat(p, &st) != 0) { bad = 1; continue; }
        if (S_ISDIR(st.st_mode)) {
            if (walk(p, size, del) < 0 || (del && rmdir(p) != 0)) bad = 1;
        } else {
            if (S_ISREG(st.st_mode) && size) *size += (uint64_t)st.st_size;
            if (del && unlink(p) != 0) bad = 1;
        }
    }
    closedir(d);
    return bad ? -1 : n;
}

int32_t SHQueryRecycleBinA(const char *root, void *info)
{
    char files[4096];
    uint64_t size = 0, items;
    uint32_t cb;
    unsigned char *b = info;
    long n;
    (void)root; /* one trash for all "drives" */
    if (!b) return E_INVALIDARG;
    memcpy(&cb, b, 4);
    if (cb < 20) return E_INVALIDARG;
    if (trash_dir(files, sizeof files, "files") != 0) return E_FAIL;
    n = walk(files, &size, 0);
    if (n < 0 && access(files, F_OK) == 0) return E_FAIL;
    items = n < 0 ? 0 : (uint64_t)n; /* a missing files/ is an empty bin */
    memcpy(b + (cb >= 24 ? 8 : 4), &size, 8);
    memcpy(b + (cb >= 24 ? 16 : 12), &items, 8);
    return 0;
}

int32_t SHEmptyRecycleBinA(void *hwnd, const char *root, int flags)
{
    char dir[4096];
    (void)hwnd; (void)root; (void)flags; /* no dialogs or sounds here */
    if (trash_dir(dir, sizeof dir, "files") == 0) walk(dir, NULL, 1);
    if (trash_dir(dir, sizeof dir, "info") == 0) walk(dir, NULL, 1);
    return 0;
}

/* Nothing to redraw on Linux: there is no recycle-bin desktop icon to refresh. */
long long SHUpdateRecycleBinIcon(void)
{
    return 0;
}
