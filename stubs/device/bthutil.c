/* Stand-in for the handheld's BthUtil.dll (libBthUtil.so): the Bluetooth radio mode
   (0 off, 1 connectable, 2 discoverable) is kept in state/radio. Both calls return 0,
   the success code. */
#include "state.h"

int BthGetMode(int *mode)
{
    FILE *f = state_open("radio", "r");
    *mode = 0;
    if (f) { if (fscanf(f, "%d", mode) != 1) *mode = 0; fclose(f); }
    return 0;
}

int BthSetMode(int mode)
{
    FILE *f = state_open("radio", "w");
    if (f) { fprintf(f, "%d\n", mode); fclose(f); }
    return 0;
}
