/*
 * Stand-in for the PDF printer vendor's installer libraries and the Win32 calls that 017 PrinterDriverInstall
 * and 021 PrintToOTP make (all Windows only), built as libPrinterDriver.so and mapped by their .exe.config:
 * - Mydll_NT/NT32/TS/TS32.dll: the spooler's folders, terminal-server install mode, the printer's install;
 * - BlackIceDEVMODE(TS).dll: the printer's settings (output folder, the program started after a print, messaging);
 * - Bu?Rmv??.dll StartUninstall: the printer's removal;
 * - advapi32 (registry keys, the shutdown privilege), kernel32 (GetCurrentProcess, CloseHandle, GetPrivateProfileStringA),
 *   user32 (ExitWindowsEx: a restart is only recorded);
 * - libcups (cupsGetDefault, cupsGetDests, cupsFreeDests): the printer list that Mono's
 *   PrinterSettings.InstalledPrinters reads, when a copy of this library named libcups.so.2 comes first on
 *   LD_LIBRARY_PATH (CUPS queue names can't hold the spaces of "PelriNor PDF").
 * The Windows folder is $SystemRoot: System32, System32/spool/drivers/w32x86, System32/spool/prtprocs/w32x86, on
 * boot drive "C". What the installer asks is kept in $SystemRoot/PrinterDriver.ini: [Printers\<name>] for each
 * installed printer with its driver parts and settings, [HKLM\<key>] for each registry key ("@" is a key's default
 * value), [System] for the install mode and a requested restart. PRINTERDRIVER_TERMINAL_SERVER=1 makes this
 * machine a terminal server. Only the entry points that the two programs call are here.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <errno.h>
#include <sys/stat.h>

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_MORE_DATA 234
#define HKEY_CURRENT_USER ((int)0x80000001)
#define HKEY_LOCAL_MACHINE ((int)0x80000002)

/* An INI file in memory: one entry per key, and one with a NULL key per section, in file order. */
typedef struct { char *section, *key, *value; } Entry;
typedef struct { Entry *items; int count; } Ini;

static char *copy(const char *s) { return strdup(s ? s : ""); }

static char *trim(char *s)
{
    char *end;
    while (*s == ' ' || *s == '\t') s++;
    end = s + strlen(s);
    while (end > s && (end[-1] == ' ' || end[-1] == '\t' || end[-1] == '\r' || end[-1] == '\n')) *--end = 0;
    return s;
}

static void add(Ini *ini, const char *section, const char *key, const char *value)
{
    ini->items = realloc(ini->items, (ini->count + 1) * sizeof(Entry));
    ini->items[ini->count].section = copy(section);
    ini->items[ini->count].key = key ? copy(key) : NULL;
    ini->items[ini->count].value = key ? copy(value) : NULL;
    ini->count++;
}

static Entry *find(Ini *ini, const char *section, const char *key)
{
    for (int i = 0; i < ini->count; i++) {
        Entry *e = &ini->items[i];
        if (strcasecmp(e->section, section) == 0 && (key ? e->key && strcasecmp(e->key, key) == 0 : !e->key)) return e;
    }
    return NULL;
}

static void load(Ini *ini, const char *file)
{
    char line[4096], section[1024] = "";
    FILE *f = fopen(file, "r");
    ini->items = NULL;
    ini->count = 0;
    if (!f) return;
    while (fgets(line, sizeof line, f)) {
        char *s = trim(line), *eq;
        if (*s == '[' && strchr(s, ']')) {
            *strchr(s, ']') = 0;
            snprintf(section, sizeof section, "%s", s + 1);
            if (!find(ini, section, NULL)) add(ini, section, NULL, NULL);
        } else if (*s && *s != ';' && (eq = strchr(s, '='))) {
            *eq = 0;
            add(ini, section, trim(s), trim(eq + 1));
        }
    }
    fclose(f);
}

static void unload(Ini *ini)
{
    for (int i = 0; i < ini->count; i++) {
        free(ini->items[i].section);
        free(ini->items[i].key);
        free(ini->items[i].value);
    }
    free(ini->items);
    ini->items = NULL;
    ini->count = 0;
}

static void save(Ini *ini, const char *file)
{
    FILE *f = fopen(file, "w");
    if (!f) return;
    for (int i = 0; i < ini->count; i++) {
        if (ini->items[i].key) continue;
        fprintf(f, "[%s]\n", ini->items[i].section);
        for (int j = 0; j < ini->count; j++)
            if (ini->items[j].key && strcasecmp(ini->items[j].section, ini->items[i].section) == 0)
                fprintf(f, "%s=%s\n", ini->items[j].key, ini->items[j].value);
    }
    fclose(f);
}

/* Removes the key, or the whole section (its keys too) when key is NULL; returns whether it was there. */
static int removeEntry(Ini *ini, const char *section, const char *key)
{
    int found = 0, j = 0;
    for (int i = 0; i < ini->count; i++) {
        Entry *e = &ini->items[i];
        if (strcasecmp(e->section, section) == 0 && (!key || (e->key && strcasecmp(e->key, key) == 0))) {
            found = 1;
            free(e->section);
            free(e->key);
            free(e->value);
        } else {
            ini->items[j++] = *e;
        }
    }
    ini->count = j;
    return found;
}

/* The machine's state file, loaded for one call and saved after a change. */
static char stateFile[4096];
static Ini state;

static int openState(void)
{
    const char *root = getenv("SystemRoot");
    struct stat st;
    if (!root || !*root) return 0;
    snprintf(stateFile, sizeof stateFile, "%s/PrinterDriver.ini", root);
    if (stat(stateFile, &st) != 0) {
        /* A new Windows has the shared-DLL counters' key. */
        add(&state, "HKLM\\Software\\Microsoft\\Windows\\CurrentVersion\\SharedDLLs", NULL, NULL);
        save(&state, stateFile);
        unload(&state);
    }
    load(&state, stateFile);
    return 1;
}

static void set(const char *section, const char *key, const char *value)
{
    Entry *e;
    if (!find(&state, section, NULL)) add(&state, section, NULL, NULL);
    if ((e = find(&state, section, key))) {
        free(e->value);
        e->value = copy(value);
    } else {
        add(&state, section, key, value);
    }
}

static void closeState(int changed)
{
    if (changed) save(&state, stateFile);
    unload(&state);
}

static void printerSection(char *buffer, size_t size, const char *printer)
{
    snprintf(buffer, size, "Printers\\%s", printer);
}

/* --- Mydll_*: folders, install mode, the printer's install --- */

static int makeFolders(const char *path)
{
    char buffer[4096];
    snprintf(buffer, sizeof buffer, "%s", path);
    for (char *p = buffer + 1; *p; p++) {
        if (*p != '/') continue;
        *p = 0;
        if (mkdir(buffer, 0755) != 0 && errno != EEXIST) return 0;
        *p = '/';
    }
    return mkdir(buffer, 0755) == 0 || errno == EEXIST;
}

/* Writes $SystemRoot/sub into the caller's 260-character buffer; 1 on success, 0 otherwise. */
static int folder(char *value, const char *sub)
{
    const char *root = getenv("SystemRoot");
    char path[4096];
    if (!root || !*root) return 0;
    snprintf(path, sizeof path, "%s/%s", root, sub);
    if (strlen(path) >= 260 || !makeFolders(path)) return 0;
    strcpy(value, path);
    return 1;
}

int dGetPrintProcessorDirectoryVBExt(char *value) { return folder(value, "System32/spool/prtprocs/w32x86"); }
int dGetPrintProcessorDirectoryVB(char *value) { return dGetPrintProcessorDirectoryVBExt(value); }

int dGetPrinterDriverDirectoryVBExt(char *value, char *bootDrive)
{
    if (!folder(value, "System32/spool/drivers/w32x86")) return 0;
    strcpy(bootDrive, "C");
    return 1;
}

int dGetPrinterDriverDirectoryVB(char *value, char *bootDrive) { return dGetPrinterDriverDirectoryVBExt(value, bootDrive); }

int dIsTerminalServicesEnabled(void)
{
    const char *ts = getenv("PRINTERDRIVER_TERMINAL_SERVER");
    return ts && strcmp(ts, "1") == 0;
}

static int installMode(const char *on)
{
    if (!openState()) return 0;
    set("System", "InstallMode", on);
    closeState(1);
    return 1;
}

int dStartTerminalServerInstallMode(void) { return installMode("1"); }
int dStopTerminalServerInstallMode(void) { return installMode("0"); }

int dIsInstalledPrinter(const char *printer)
{
    char section[1024];
    int installed;
    if (!openState()) return 0;
    printerSection(section, sizeof section, printer);
    installed = find(&state, section, NULL) != NULL;
    closeState(0);
    return installed;
}

static int present(const char *sub, const char *file)
{
    char folderPath[260], path[4096];
    struct stat st;
    if (!folder(folderPath, sub)) return 0;
    snprintf(path, sizeof path, "%s/%s", folderPath, file);
    return stat(path, &st) == 0;
}

/* Adds the printer once its driver files stand in the spooler's folders; 0 on success, 1 otherwise. */
int dInstallBlackIcePrinter(const char *configIni, const char *driverFile, const char *monitorFile, const char *monitorName,
                            const char *portName, const char *processorFile, const char *processorName, const char *resourceDll,
                            const char *userInterface, const char *printer, const char *driverName, const char *tiffDll,
                            const char *jpegDll, int printerType)
{
    const char *drivers = "System32/spool/drivers/w32x86";
    char section[1024], type[16];
    if (!present(drivers, configIni) || !present(drivers, driverFile) || !present(drivers, userInterface) ||
        !present(drivers, resourceDll) || !present(drivers, tiffDll) || !present(drivers, jpegDll) ||
        !present("System32", monitorFile) || !present("System32/spool/prtprocs/w32x86", processorFile)) return 1;
    if (!openState()) return 1;
    printerSection(section, sizeof section, printer);
    if (find(&state, section, NULL)) {
        closeState(0);
        return 1;
    }
    snprintf(type, sizeof type, "%d", printerType);
    set(section, "Driver", driverName);
    set(section, "DriverFile", driverFile);
    set(section, "ConfigFile", configIni);
    set(section, "UserInterface", userInterface);
    set(section, "ResourceDll", resourceDll);
    set(section, "Monitor", monitorName);
    set(section, "MonitorFile", monitorFile);
    set(section, "Port", portName);
    set(section, "PrintProcessor", processorName);
    set(section, "PrintProcessorFile", processorFile);
    set(section, "PrinterType", type);
    closeState(1);
    return 0;
}

/* --- BlackIceDEVMODE: the printer's settings, loaded into a handle, changed, then saved --- */

typedef struct { char output[4096], resource[4096], application[4096], interfaceName[256]; int start, messaging; } Devmode;

static const char *value(const char *section, const char *key)
{
    Entry *e = find(&state, section, key);
    return e ? e->value : "";
}

void *LoadBlackIceDEVMODEA(const char *printer)
{
    char section[1024];
    Devmode *d;
    if (!openState()) return NULL;
    printerSection(section, sizeof section, printer);
    if (!find(&state, section, NULL)) {
        closeState(0);
        return NULL;
    }
    d = calloc(1, sizeof(Devmode));
    snprintf(d->output, sizeof d->output, "%s", value(section, "OutputDirectory"));
    snprintf(d->resource, sizeof d->resource, "%s", value(section, "ResourceDllPath"));
    snprintf(d->application, sizeof d->application, "%s", value(section, "StartApplicationPath"));
    snprintf(d->interfaceName, sizeof d->interfaceName, "%s", value(section, "MessagingInterface"));
    d->start = strcmp(value(section, "StartApplication"), "1") == 0;
    d->messaging = strcmp(value(section, "MessagingEnabled"), "1") == 0;
    closeState(0);
    return d;
}

int SetOutputDirectoryA(const char *dir, Devmode *d) { snprintf(d->output, sizeof d->output, "%s", dir); return 1; }
int SetResourceDLLNameA(const char *dll, Devmode *d) { snprintf(d->resource, sizeof d->resource, "%s", dll); return 1; }
int EnableStartApplication(Devmode *d) { d->start = 1; return 1; }
int SetApplicationPathA(const char *app, Devmode *d) { snprintf(d->application, sizeof d->application, "%s", app); return 1; }
int SetInterfaceNameA(const char *name, Devmode *d) { snprintf(d->interfaceName, sizeof d->interfaceName, "%s", name); return 1; }
int EnableMessagingInterface(Devmode *d) { d->messaging = 1; return 1; }

int SaveDefaultBlackIceDEVMODEA(const char *printer, Devmode *d)
{
    char section[1024];
    if (!openState()) return 0;
    printerSection(section, sizeof section, printer);
    if (!find(&state, section, NULL)) {
        closeState(0);
        return 0;
    }
    set(section, "OutputDirectory", d->output);
    set(section, "ResourceDllPath", d->resource);
    set(section, "StartApplication", d->start ? "1" : "0");
    set(section, "StartApplicationPath", d->application);
    set(section, "MessagingInterface", d->interfaceName);
    set(section, "MessagingEnabled", d->messaging ? "1" : "0");
    closeState(1);
    return 1;
}

/* --- Bu?Rmv??.dll: removes the printer with its driver, processor and monitor --- */

int StartUninstall(const char *printer, const char *driverName, const char *processorName, const char *monitorName)
{
    char section[1024];
    int removed;
    if (!openState()) return 0;
    printerSection(section, sizeof section, printer);
    removed = removeEntry(&state, section, NULL);
    closeState(removed);
    return removed;
}

/* --- advapi32: registry keys as sections of the state file; handles index the opened keys' paths --- */

static char *keys[256];
static int keyCount;

static int keyPath(int hKey, const char *sub, char *path, size_t size)
{
    const char *base = hKey == HKEY_LOCAL_MACHINE ? "HKLM" : hKey == HKEY_CURRENT_USER ? "HKCU"
                     : hKey > 0 && hKey <= keyCount ? keys[hKey - 1] : NULL;
    if (!base) return 0;
    snprintf(path, size, sub && *sub ? "%s\\%s" : "%s", base, sub);
    return 1;
}

static int handle(const char *path)
{
    if (keyCount == 256) return 0;
    keys[keyCount++] = copy(path);
    return keyCount;
}

static int openKey(int hKey, const char *sub, int create, int *result)
{
    char path[4096];
    int exists;
    if (!keyPath(hKey, sub, path, sizeof path) || !openState()) return ERROR_FILE_NOT_FOUND;
    exists = find(&state, path, NULL) != NULL;
    if (!exists && create) add(&state, path, NULL, NULL);
    closeState(!exists && create);
    if (!exists && !create) return ERROR_FILE_NOT_FOUND;
    *result = handle(path);
    return ERROR_SUCCESS;
}

int RegCreateKeyA(int hKey, const char *sub, int *result) { return openKey(hKey, sub, 1, result); }

int RegOpenKeyExA(int hKey, const char *sub, int options, int samDesired, int *result)
{
    return openKey(hKey, sub, 0, result);
}

int RegCloseKey(int hKey) { return ERROR_SUCCESS; }

static const char *valueName(const char *name) { return name && *name ? name : "@"; }

int RegSetValueExA(int hKey, const char *name, int reserved, int type, const char *data, int size)
{
    char path[4096], *text;
    if (!keyPath(hKey, NULL, path, sizeof path) || !openState()) return ERROR_FILE_NOT_FOUND;
    text = strndup(data, size);
    set(path, valueName(name), text);
    free(text);
    closeState(1);
    return ERROR_SUCCESS;
}

/* Copies the string value with its terminating null; size gets its length in bytes with the null. */
int RegQueryValueExA(int hKey, const char *name, int reserved, int *type, char *data, int *size)
{
    char path[4096];
    Entry *e;
    int length, result = ERROR_SUCCESS;
    if (!keyPath(hKey, NULL, path, sizeof path) || !openState()) return ERROR_FILE_NOT_FOUND;
    e = find(&state, path, valueName(name));
    if (!e) {
        closeState(0);
        return ERROR_FILE_NOT_FOUND;
    }
    length = (int)strlen(e->value) + 1;
    if (data && length > *size) result = ERROR_MORE_DATA;
    else if (data) memcpy(data, e->value, length);
    *size = length;
    *type = 1;
    closeState(0);
    return result;
}

int RegDeleteValueA(int hKey, const char *name)
{
    char path[4096];
    int removed;
    if (!keyPath(hKey, NULL, path, sizeof path) || !openState()) return ERROR_FILE_NOT_FOUND;
    removed = removeEntry(&state, path, valueName(name));
    closeState(removed);
    return removed ? ERROR_SUCCESS : ERROR_FILE_NOT_FOUND;
}

long RegDeleteKeyA(int hKey, const char *sub)
{
    char path[4096];
    int removed;
    if (!keyPath(hKey, sub, path, sizeof path) || !openState()) return ERROR_FILE_NOT_FOUND;
    removed = removeEntry(&state, path, NULL);
    closeState(removed);
    return removed ? ERROR_SUCCESS : ERROR_FILE_NOT_FOUND;
}

/* The shutdown privilege: granted to every process here. */
int GetCurrentProcess(void) { return -1; }
int CloseHandle(int handle) { return 1; }
int OpenProcessToken(int process, int access, int *token) { *token = 1; return 1; }
int LookupPrivilegeValueA(const char *system, const char *name, long long *luid) { *luid = 19; return 1; }
int AdjustTokenPrivileges(int token, int disableAll, void *newState, int length, void *previous, int *returnLength) { return 1; }

/* user32: the restart is asked for, recorded, and not done. */
int ExitWindowsEx(int flags, int reserved)
{
    char text[16];
    if (!openState()) return 0;
    snprintf(text, sizeof text, "%d", flags);
    set("System", "RestartRequested", text);
    closeState(1);
    return 1;
}

/* --- kernel32: reads a value of an INI file (the printer's group file), or the default --- */

int GetPrivateProfileStringA(const char *section, const char *key, const char *defaultValue, char *buffer, int size,
                             const char *file)
{
    Ini ini;
    Entry *e;
    const char *text;
    int length;
    if (size <= 0) return 0;
    load(&ini, file);
    e = section && key ? find(&ini, section, key) : NULL;
    text = e ? e->value : defaultValue ? defaultValue : "";
    length = (int)strlen(text);
    if (length > size - 1) length = size - 1;
    memcpy(buffer, text, length);
    buffer[length] = 0;
    unload(&ini);
    return length;
}

/* --- libcups: the installed printers as CUPS destinations --- */

typedef struct { char *name, *value; } cups_option_t;
typedef struct { char *name, *instance; int is_default, num_options; cups_option_t *options; } cups_dest_t;

const char *cupsGetDefault(void) { return NULL; }

int cupsGetDests(cups_dest_t **dests)
{
    int count = 0;
    *dests = NULL;
    if (!openState()) return 0;
    for (int i = 0; i < state.count; i++) {
        Entry *e = &state.items[i];
        if (e->key || strncasecmp(e->section, "Printers\\", 9) != 0) continue;
        *dests = realloc(*dests, (count + 1) * sizeof(cups_dest_t));
        memset(&(*dests)[count], 0, sizeof(cups_dest_t));
        (*dests)[count++].name = copy(e->section + 9);
    }
    closeState(0);
    return count;
}

void cupsFreeDests(int count, cups_dest_t *dests)
{
    for (int i = 0; i < count; i++) free(dests[i].name);
    free(dests);
}
