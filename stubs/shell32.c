/* Stand-in for the three shell32.dll calls the program makes, doing the Linux desktop's
 * equivalent: SHEmptyRecycleBinA empties the XDG trash, SHUpdateRecycleBinIcon has nothing to
 * redraw, and SHAddToRecentDocs with a null path empties the recent-files list. */
#define _XOPEN_SOURCE 500
#include <ftw.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static void data_path(char *out, size_t size, const char *name)
{
    const char *data = getenv("XDG_DATA_HOME");
    if (data && *data)
        snprintf(out, size, "%s/%s", data, name);
    else
        snprintf(out, size, "%s/.local/share/%s", getenv("HOME"), name);
}

static int remove_entry(const char *path, const struct stat *st, int flag, struct FTW *ftw)
{
    return ftw->level > 0 ? remove(path) : 0;
}

int SHEmptyRecycleBinA(void *hwnd, const char *root, int flags)
{
    char path[4096];
    data_path(path, sizeof path, "Trash/files");
    nftw(path, remove_entry, 16, FTW_DEPTH | FTW_PHYS);
    data_path(path, sizeof path, "Trash/info");
    nftw(path, remove_entry, 16, FTW_DEPTH | FTW_PHYS);
    return 0;
}

int SHUpdateRecycleBinIcon(void)
{
    return 0;
}

void SHAddToRecentDocs(int flags, const void *pv)
{
    char path[4096];
    FILE *f;
    if (pv != NULL)
        return;
    data_path(path, sizeof path, "recently-used.xbel");
    f = fopen(path, "w");
    if (f) {
        fputs("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<xbel version=\"1.0\"/>\n", f);
        fclose(f);
    }
}
