/*
 * Stand-in for the Windows DLLs kernel32 and shlwapi, which are not to be had here. The build
 * makes libkernel32.so and libshlwapi.so of it beside torvovan.exe, where Mono finds them for
 * Lib "kernel32" and Lib "shlwapi.dll". Only the functions that the program calls, with
 * welmelio_module's signatures, working on this machine's files: a backslash in a path is a
 * folder separator, and the Windows folder is the one that WINDIR names.
 */
#include <spawn.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

#define WAIT_OBJECT_0 0
#define WAIT_FAILED 0xFFFFFFFF
#define STILL_ACTIVE 259

typedef struct {
    int hProcess;
    int hThread;
    int dwProcessID;
    int dwThreadID;
} PROCESS_INFORMATION;

/* The processes CreateProcessA started. Slot i hands out the process handle (i + 1) * 8 and
 * the thread handle (i + 1) * 8 + 4; any other value is no process of ours. */
#define SLOTS 64
static struct {
    pid_t pid;
    int process_open, thread_open, ended, code;
} procs[SLOTS];

extern char **environ;

static char *unix_path(const char *path, size_t n)
{
    char *s = strndup(path, n), *c;
    for (c = s; *c; c++)
        if (*c == '\\')
            *c = '/';
    return s;
}

static int slot_of(int handle)
{
    int i = handle / 8 - 1;
    if (handle % 4 != 0 || i < 0 || i >= SLOTS)
        return -1;
    if (handle % 8 == 0 ? procs[i].process_open : procs[i].thread_open)
        return i;
    return -1;
}

/* Notes the end of the process in slot i if it has ended; blocks until it does if asked. */
static int reap(int i, int block)
{
    int status;
    if (!procs[i].ended && waitpid(procs[i].pid, &status, block ? 0 : WNOHANG) == procs[i].pid) {
        procs[i].ended = 1;
        procs[i].code = WIFEXITED(status) ? WEXITSTATUS(status) : 128 + WTERMSIG(status);
    }
    return procs[i].ended;
}

int CreateProcessA(const char *lpApplicationName, const char *lpCommandLine, int lpProcessAttributes,
                   int lpThreadAttributes, int bInheritHandles, int dwCreationFlags, int lpEnvironment,
                   const char *lpCurrentDirectory, void *lpStartupInfo, PROCESS_INFORMATION *lpProcessInformation)
{
    const char *line = lpCommandLine, *end;
    char *program, *argv[2];
    int i;
    pid_t pid;

    if (!line)
        return 0;
    /* The program is, as Windows tries them, the shortest run of the command line's words that
     * names a file. The installer passes no arguments, so none are handed on. */
    for (end = strchr(line, ' '); end; end = strchr(end + 1, ' ')) {
        program = unix_path(line, end - line);
        if (access(program, F_OK) == 0)
            break;
        free(program);
    }
    if (!end)
        program = unix_path(line, strlen(line));
    argv[0] = program;
    argv[1] = NULL;

    for (i = 0; i < SLOTS && (procs[i].process_open || procs[i].thread_open); i++)
        ;
    if (i == SLOTS || posix_spawn(&pid, program, NULL, NULL, argv, environ) != 0) {
        free(program);
        return 0;
    }
    free(program);
    procs[i].pid = pid;
    procs[i].process_open = procs[i].thread_open = 1;
    procs[i].ended = procs[i].code = 0;
    lpProcessInformation->hProcess = (i + 1) * 8;
    lpProcessInformation->hThread = (i + 1) * 8 + 4;
    lpProcessInformation->dwProcessID = pid;
    lpProcessInformation->dwThreadID = pid;
    return 1;
}

unsigned int WaitForSingleObject(int hHandle, unsigned int dwMilliseconds)
{
    /* A process is waited for only with INFINITE: until it ends. */
    int i = slot_of(hHandle);

    if (i < 0)
        return WAIT_FAILED;
    return reap(i, 1) ? WAIT_OBJECT_0 : WAIT_FAILED;
}

int GetExitCodeProcess(int hProcess, int *lpExitCode)
{
    int i = slot_of(hProcess);

    if (i < 0 || hProcess % 8 != 0)
        return 0;
    *lpExitCode = reap(i, 0) ? procs[i].code : STILL_ACTIVE;
    return 1;
}

int CloseHandle(int hObject)
{
    int i = slot_of(hObject);

    if (i < 0)
        return 0;
    if (hObject % 8 == 0)
        procs[i].process_open = 0;
    else
        procs[i].thread_open = 0;
    return 1;
}

unsigned int GetSystemDirectoryA(char *lpBuffer, unsigned int uSize)
{
    const char *windir = getenv("WINDIR");
    size_t n;

    if (!windir)
        return 0;
    n = strlen(windir) + strlen("\\System32");
    if (n + 1 > uSize)
        return n + 1;
    strcpy(lpBuffer, windir);
    strcat(lpBuffer, "\\System32");
    return n;
}

int PathFileExistsA(const char *pszPath)
{
    char *path = unix_path(pszPath, strlen(pszPath));
    int found = access(path, F_OK) == 0;

    free(path);
    return found;
}
