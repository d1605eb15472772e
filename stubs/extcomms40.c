/*
 * Stand-in for EXTCOMMS40.dll, the infrared temperature module, built as libEXTCOMMS40.so for the
 * program's Declare statements under Mono. Open on a port above 0; while open its reading warms
 * slowly from room temperature (towards 60 C with a time constant of ten minutes).
 */
#include <math.h>
#include <time.h>

#define MODULES 3

static int open_port[MODULES];
static double opened_at[MODULES];

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

int COMM_Open_Connection(int com_type, int port, int opts)
{
    (void)opts;
    if (com_type < 0 || com_type >= MODULES || port <= 0) return 0;
    open_port[com_type] = port;
    opened_at[com_type] = now();
    return 1;
}

int COMM_Get_Status(int com_type)
{
    return com_type >= 0 && com_type < MODULES && open_port[com_type] > 0;
}

int COMM_Close_Connection(int com_type)
{
    if (com_type < 0 || com_type >= MODULES) return 0;
    open_port[com_type] = 0;
    return 1;
}

float COMM_Get_CH_Value(int com_type, int channel)
{
    (void)channel;
    if (!COMM_Get_Status(com_type)) return 0;
    return (float)(22.0 + 38.0 * (1 - exp(-(now() - opened_at[com_type]) / 600.0)));
}
