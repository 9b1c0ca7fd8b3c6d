/* Shared by the handheld stand-ins: where they keep their state. The files live in the run
   folder's state/ (TORRETOR_RUN, else the working folder), which lay-device.sh clears. */
#include <stdio.h>
#include <stdlib.h>

static void state_path(char *out, size_t size, const char *name)
{
    const char *run = getenv("TORRETOR_RUN");
    snprintf(out, size, "%s/state/%s", run && *run ? run : ".", name);
}

static FILE *state_open(const char *name, const char *mode)
{
    char path[4096];
    state_path(path, sizeof path, name);
    return fopen(path, mode);
}
