/* Stand-in for the service calls the program makes to advapi32.dll. There is no service
 * manager here: the service asked for is recorded, one line a call, in $SERVICES_LOG (default
 * ~/.local/share/services.log), and every call succeeds. */
#include <stdio.h>
#include <stdlib.h>

static void record(const char *what, const char *name, const char *detail)
{
    char path[4096];
    const char *log = getenv("SERVICES_LOG");
    FILE *f;
    if (log && *log)
        snprintf(path, sizeof path, "%s", log);
    else
        snprintf(path, sizeof path, "%s/.local/share/services.log", getenv("HOME"));
    f = fopen(path, "a");
    if (f) {
        fprintf(f, "%s %s %s\n", what, name, detail ? detail : "");
        fclose(f);
    }
}

static const char *last_name = "";

void *OpenSCManager(const char *machine, const char *database, int access)
{
    return (void *)1;
}

void *CreateService(void *manager, const char *name, const char *display, int access, int type,
                    int start, int error, const char *path, const char *group, int tag,
                    const char *dependencies, const char *user, const char *password)
{
    static char saved[256];
    snprintf(saved, sizeof saved, "%s", name);
    last_name = saved;
    record("created", name, path);
    return (void *)2;
}

int StartService(void *service, int argc, const char *argv)
{
    record("started", last_name, NULL);
    return 1;
}

void CloseServiceHandle(void *handle)
{
}
