/* STAND-IN for XtraRam.dll, the Windows library behind CallaLio.CRam, built here as
 * libXtraRam.so. Freeing memory means allocating, touching and releasing a block, which pushes
 * idle pages of other programs out; the background thread frees FREE_THREAD_MB once. */
#include <stdint.h>
#include <stdlib.h>
#include <pthread.h>
#include <unistd.h>
#include <sys/resource.h>
#include <sys/syscall.h>

#define FREE_THREAD_MB 32
#define PAGE 4096

static int g_nice = 0;
static pid_t g_thread_id = 0;

int XRFreeRamBySize(uint32_t dwSize, uint32_t dwTimes)
{
    size_t bytes = (size_t)dwSize << 20;
    for (uint32_t t = 0; t < dwTimes; t++) {
        volatile char *block = malloc(bytes ? bytes : 1);
        if (block == NULL)
            return -1;
        for (size_t off = 0; off < bytes; off += PAGE)
            block[off] = 1;
        free((void *)block);
    }
    return 0;
}

static void *free_ram_thread(void *unused)
{
    (void)unused;
    g_thread_id = (pid_t)syscall(SYS_gettid);
    setpriority(PRIO_PROCESS, g_thread_id, g_nice);
    XRFreeRamBySize(FREE_THREAD_MB, 1);
    g_thread_id = 0;
    return NULL;
}

int XRBeginFreeRamThread(void)
{
    pthread_t thread;
    if (pthread_create(&thread, NULL, free_ram_thread, NULL) != 0)
        return -1;
    pthread_detach(thread);
    return 0;
}

/* Windows thread priorities (IDLE -15, LOWEST -2, BELOW_NORMAL -1, NORMAL 0, and above) become
 * nice values for the freeing thread: a lower priority is a higher nice value. */
void XRSetThreadPriority(int nPriority)
{
    g_nice = nPriority <= -15 ? 19 : -5 * nPriority;
    if (g_nice > 19) g_nice = 19;
    if (g_nice < -20) g_nice = -20;
    if (g_thread_id != 0)
        setpriority(PRIO_PROCESS, g_thread_id, g_nice);
}
