/*
 * Stand-in for the scanner engine CP3API.dll (Windows only), built as libCP3API.so and mapped by
 * 019's CP3APIDotNet.dll.config. It drives one scanner, named by CP3API_SCANNER (a default name
 * otherwise). Its feeder is the PDF file named by CP3API_FEEDER: a batch scan copies that file
 * to the output name set with parameter 1 (".pdf" added) and reports it through the scan
 * callback as the engine does: 32899 started, 32898 page scanned (wParam points at the image
 * info), 32900 finished; with an empty feeder it asks 32901/1 ("no page, go on?") until the
 * answer is not 1. Only the entry points that the wrapper calls are here.
 */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <sys/mman.h>

#ifndef MAP_32BIT
#define MAP_32BIT 0
#endif

typedef int (*PageScannedCallback)(int nEvent, int wParam, int lParam, unsigned int dwParam1);
typedef void (*ScannerListCallback)(const char *scannerName);

typedef struct {
    int dwSize;
    int bOverWrite;
    int bShowDriver;
    int bScanContinue;
    PageScannedCallback dwCallbackFunc;
} CPAPISCANINFO;

typedef struct {
    int dwSize;
    int nFileCount;
    char **lpszFileNames;
} CPAPIIMAGEINFO;

enum {
    SUCCEED = 0, NOT_INITIALIZED = -4001, SCAN_PARAM_WRONG = -4014, SCANNER_NOT_FOUND = -4024,
    FILE_PATH_NOT_FOUND = -4026, FILE_ACCESS_FAILED = -4505, CANCELLED = -4526
};

static int initialized, lastError;
static char selected[256], outputName[4096];
static PageScannedCallback callback;
static long params[64];

static const char *device(void)
{
    const char *name = getenv("CP3API_SCANNER");
    return name && *name ? name : "CP3API Stand-in Scanner";
}

int CPAPIInitialize(void *hAppWnd)
{
    initialized = 1;
    lastError = SUCCEED;
    selected[0] = outputName[0] = 0;
    callback = NULL;
    return SUCCEED;
}

/* Ends the session; returns the error that ended the last scan, if any. */
int CPAPIDone(void)
{
    int result = initialized ? lastError : NOT_INITIALIZED;
    initialized = 0;
    return result;
}

int CPAPIIsDeviceProbed(const char *scannerName)
{
    return scannerName && strcmp(scannerName, device()) == 0;
}

int CPAPIListProbedDevice(ScannerListCallback lpfn)
{
    lpfn(device());
    return SUCCEED;
}

/* The engine shows its scanner list here; with one scanner attached, that one is chosen. */
int CPAPISelectScanner(void)
{
    if (!initialized) return NOT_INITIALIZED;
    snprintf(selected, sizeof selected, "%s", device());
    return SUCCEED;
}

int CPAPISetScanner(const char *scannerName)
{
    if (!initialized) return NOT_INITIALIZED;
    if (!CPAPIIsDeviceProbed(scannerName)) return SCANNER_NOT_FOUND;
    snprintf(selected, sizeof selected, "%s", scannerName);
    return SUCCEED;
}

int CPAPISetScanParam(CPAPISCANINFO *pInfo)
{
    if (!initialized) return NOT_INITIALIZED;
    if (pInfo->dwSize != (int)sizeof(CPAPISCANINFO) || !pInfo->dwCallbackFunc) return SCAN_PARAM_WRONG;
    callback = pInfo->dwCallbackFunc;
    return SUCCEED;
}

/* Parameter 1 is the output file name. */
int CPAPISetParamString(int dwTagID, const char *lpszText)
{
    if (!initialized) return NOT_INITIALIZED;
    if (dwTagID == 1) snprintf(outputName, sizeof outputName, "%s", lpszText);
    return SUCCEED;
}

int CPAPISetParamLong(int dwTagID, int lValue, int nIndex)
{
    if (!initialized) return NOT_INITIALIZED;
    if (dwTagID < 0 || dwTagID >= 64) return SCAN_PARAM_WRONG;
    params[dwTagID] = lValue;
    return SUCCEED;
}

static int copyFile(const char *from, const char *to)
{
    FILE *in = fopen(from, "rb"), *out;
    char buffer[65536];
    size_t n;
    if (!in) return 0;
    out = fopen(to, "wb");
    if (!out) { fclose(in); return 0; }
    while ((n = fread(buffer, 1, sizeof buffer, in)) > 0) fwrite(buffer, 1, n, out);
    fclose(in);
    return fclose(out) == 0;
}

static int feederHasPaper(void)
{
    const char *feeder = getenv("CP3API_FEEDER");
    FILE *f = feeder ? fopen(feeder, "rb") : NULL;
    if (f) fclose(f);
    return f != NULL;
}

int CPAPIScanBatch(void)
{
    char path[4200];
    if (!initialized) return NOT_INITIALIZED;
    if (!selected[0]) return SCANNER_NOT_FOUND;
    if (!callback) return SCAN_PARAM_WRONG;
    if (!outputName[0]) return FILE_PATH_NOT_FOUND;

    lastError = SUCCEED;
    callback(32899, 0, 0, 0);
    while (!feederHasPaper())
    {
        if (callback(32901, 1, 0, 0) != 1) { lastError = CANCELLED; break; }
    }
    if (lastError == SUCCEED)
    {
        const char *dot = strrchr(outputName, '.'), *slash = strrchr(outputName, '/');
        snprintf(path, sizeof path, (dot && (!slash || dot > slash)) ? "%s" : "%s.pdf", outputName);
        if (!copyFile(getenv("CP3API_FEEDER"), path))
            lastError = FILE_ACCESS_FAILED;
        else
        {
            /* The image info is handed over as a 32-bit wParam, so it lives in low memory. */
            size_t size = sizeof(CPAPIIMAGEINFO) + sizeof(char *) + strlen(path) + 1;
            char *block = mmap(NULL, size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
            if (block == MAP_FAILED) lastError = FILE_ACCESS_FAILED;
            else
            {
                CPAPIIMAGEINFO *info = (CPAPIIMAGEINFO *)block;
                char **names = (char **)(block + sizeof(CPAPIIMAGEINFO));
                names[0] = (char *)(names + 1);
                strcpy(names[0], path);
                info->dwSize = sizeof(CPAPIIMAGEINFO);
                info->nFileCount = 1;
                info->lpszFileNames = names;
                callback(32898, (int)(intptr_t)info, 0, 0);
                munmap(block, size);
            }
        }
    }
    callback(32900, 0, 0, 0);
    return SUCCEED;
}
