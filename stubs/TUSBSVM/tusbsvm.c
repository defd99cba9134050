/*
 * Stand-in for TUSBSVM.DLL, the Windows driver of the USB isolated voltage measurement unit,
 * which cannot be had here. It stands in for the device, not for the maker's DLL: the connected
 * units and the voltages they read come from the text file named by the environment variable
 * TUSBSVM_UNITS, one line a unit: "id devtype v1 v2 ...", the unit's ID (0 to 3), the device type
 * that Tusbs01vm_Get_DevType reports, then the voltages that the unit reads in turn, over and over.
 * src/UnitVM.vbproj builds it with gcc into libTUSBSVM.DLL.so beside UnitVM.exe, where Mono's
 * DllImport("TUSBSVM.DLL") finds it.
 */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define UNITS 4
#define MAXVOLTS 4096

enum { OK = 0, ALREADY_OPEN = 3, NO_DEVICE = 6, NOT_OPEN = 7, BAD_PARAM = 8 };

typedef struct {
    int open;
    unsigned char type;
    double volts[MAXVOLTS];
    int count, next;
    int rate;        /* sampling interval in ms; 0 while the unit does not sample */
    double start;    /* when sampling started, in ms */
    long handed;     /* samples handed over since the start */
} Unit;

static Unit units[UNITS];

static double now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000.0 + t.tv_nsec / 1e6;
}

/* Fills u from the units file's line for id; 0 when there is no such line with a voltage. */
static int load_unit(short id, Unit *u)
{
    const char *path = getenv("TUSBSVM_UNITS");
    FILE *f = path ? fopen(path, "r") : NULL;
    char *line = NULL, *p, *end;
    size_t cap = 0;
    if (!f)
        return 0;
    while (u->count == 0 && getline(&line, &cap, f) > 0) {
        long lid = strtol(line, &end, 10);
        if (end == line || lid != id)
            continue;
        u->type = (unsigned char)strtol(end, &p, 10);
        for (double v = strtod(p, &end); end != p && u->count < MAXVOLTS; v = strtod(p, &end)) {
            u->volts[u->count++] = v;
            p = end;
        }
    }
    free(line);
    fclose(f);
    return u->count > 0;
}

static Unit *opened(short id)
{
    return id >= 0 && id < UNITS && units[id].open ? &units[id] : NULL;
}

static double next_volt(Unit *u)
{
    double v = u->volts[u->next];
    u->next = (u->next + 1) % u->count;
    return v;
}

short Tusbs01vm_Device_Open(short id)
{
    if (id < 0 || id >= UNITS)
        return NO_DEVICE;
    if (units[id].open)
        return ALREADY_OPEN;
    memset(&units[id], 0, sizeof units[id]);
    if (!load_unit(id, &units[id]))
        return NO_DEVICE;
    units[id].open = 1;
    return OK;
}

void Tusbs01vm_Device_Close(short id)
{
    Unit *u = opened(id);
    if (u)
        u->open = 0;
}

short Tusbs01vm_Get_DevType(short id, unsigned char *type)
{
    Unit *u = opened(id);
    if (!u)
        return NOT_OPEN;
    *type = u->type;
    return OK;
}

short Tusbs01vm_Single_Sample(short id, double *data)
{
    Unit *u = opened(id);
    if (!u)
        return NOT_OPEN;
    *data = next_volt(u);
    return OK;
}

/* From now on the unit takes a sample every rate milliseconds. */
short Tusbs01vm_Start_Sample(short id, short rate)
{
    Unit *u = opened(id);
    if (rate <= 0)
        return BAD_PARAM;
    if (!u)
        return NOT_OPEN;
    u->rate = rate;
    u->start = now_ms();
    u->handed = 0;
    return OK;
}

/* Hands over the samples taken and not yet handed over, at most *size, and sets *size to their count. */
short Tusbs01vm_Get_Datas(short id, double *data, unsigned char *sernum, unsigned char *size)
{
    Unit *u = opened(id);
    long n;
    if (!u)
        return NOT_OPEN;
    n = u->rate > 0 ? (long)((now_ms() - u->start) / u->rate) - u->handed : 0;
    if (n > *size)
        n = *size;
    for (long i = 0; i < n; i++) {
        data[i] = next_volt(u);
        sernum[i] = (unsigned char)(u->handed + i + 1);
    }
    u->handed += n;
    *size = (unsigned char)n;
    return OK;
}
