/* Stand-in for the handheld's file system, which ignores letter case; loaded with LD_PRELOAD
   beside the line shim.
   - The device folder gives each other spelling of a file's name as a symlink to the one file
     (lay-device.sh). Until the program makes that file the symlink dangles, and Mono counts a
     dangling symlink as a file that is there. Here an lstat of a dangling symlink in the device
     folder finds no file, as the device would; writing through it still makes the file.
   - Mono decides whether file name patterns ignore case (Directory.GetFiles "dl*.r" finding
     DL-....r) by making CASESENSITIVETEST<id> in the temp folder and looking for it in lower
     case. That look-up finds the file here, as it would on the device. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <string.h>
#include <sys/stat.h>

typedef int (*stat_fn)(const char *, struct stat *);

static const char PROBE[] = "casesensitivetest";

/* The probe's lower-case name, spelt as it was made; NULL for any other path. */
static const char *probe_as_made(const char *path, char *made, size_t size)
{
    const char *base = strrchr(path, '/');
    base = base ? base + 1 : path;
    if (strncmp(base, PROBE, sizeof PROBE - 1) != 0 || strlen(path) >= size)
        return NULL;
    strcpy(made, path);
    memcpy(made + (base - path), "CASESENSITIVETEST", sizeof PROBE - 1);
    return made;
}

static int look_up(stat_fn real, const char *path, struct stat *buf)
{
    char made[4096];
    int result = real(path, buf);
    if (result == -1 && errno == ENOENT && probe_as_made(path, made, sizeof made))
        return real(made, buf);
    return result;
}

int stat(const char *path, struct stat *buf)
{
    static stat_fn real_stat;
    if (!real_stat)
        real_stat = (stat_fn)dlsym(RTLD_NEXT, "stat");
    return look_up(real_stat, path, buf);
}

int lstat(const char *path, struct stat *buf)
{
    static stat_fn real_lstat;
    struct stat target;
    if (!real_lstat)
        real_lstat = (stat_fn)dlsym(RTLD_NEXT, "lstat");
    int result = look_up(real_lstat, path, buf);
    if (result == 0 && S_ISLNK(buf->st_mode) && strcasestr(path, "dordalia") &&
        stat(path, &target) == -1 && errno == ENOENT) {
        errno = ENOENT;
        return -1;
    }
    return result;
}
