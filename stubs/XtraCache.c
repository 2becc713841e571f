/* STAND-IN for XtraCache.dll, the Windows library behind CallaLio.CCache, built here as
 * libXtraCache.so. It keeps the file cache's working-set limits it is given (in KB) for this
 * process; Linux sizes its page cache itself, so nothing else is changed. */
#include <stdint.h>

static int g_open = 0;
static uint32_t g_minimum_kb = 0;
static uint32_t g_maximum_kb = 0;

int32_t XCInit(void)
{
    g_open = 1;
    return 0;
}

/* -1 when XCInit has not run or the minimum is above the maximum. */
int32_t XCSetCacheConfig(uint32_t minimum_kb, uint32_t maximum_kb)
{
    if (!g_open || minimum_kb > maximum_kb)
        return -1;
    g_minimum_kb = minimum_kb;
    g_maximum_kb = maximum_kb;
    return 0;
}

int32_t XCClose(void)
{
    if (!g_open)
        return -1;
    g_open = 0;
    return 0;
}
