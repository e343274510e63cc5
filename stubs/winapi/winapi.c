/* Stand-in for the Windows session and power manager (user32, powrprof, advapi32), which these
   machines do not have. Built into libuser32.so, libpowrprof.so and libadvapi32.so beside
   ShutDownCommand.exe. Each function prints its name and arguments on standard error and
   returns success; it shuts nothing down. */
#include <stdio.h>
#include <stdint.h>

typedef struct __attribute__((packed)) { uint32_t count; int64_t luid; uint32_t attributes; } token_privileges;

int ExitWindowsEx(uint32_t flags, uint32_t reason)
{
    fprintf(stderr, "ExitWindowsEx 0x%x 0x%x\n", flags, reason);
    return 1;
}

int SetSuspendState(unsigned char hibernate, unsigned char force_critical, unsigned char disable_wake_event)
{
    fprintf(stderr, "SetSuspendState %d %d %d\n", hibernate, force_critical, disable_wake_event);
    return 1;
}

int OpenProcessToken(void *process, uint32_t access, void **token)
{
    fprintf(stderr, "OpenProcessToken 0x%x\n", access);
    *token = process;
    return 1;
}

int LookupPrivilegeValueA(void *system, const char *name, int64_t *luid)
{
    fprintf(stderr, "LookupPrivilegeValueA %p %s\n", system, name);
    *luid = 19;
    return 1;
}

int AdjustTokenPrivileges(void *token, int disable_all, token_privileges *state, uint32_t length, void *previous, void *returned)
{
    fprintf(stderr, "AdjustTokenPrivileges %d %u %lld 0x%x\n", disable_all, state->count, (long long)state->luid, state->attributes);
    return 1;
}
