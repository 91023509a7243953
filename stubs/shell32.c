/* Stand-in for shell32, which is not to be had here: the Browse For Folder dialog that
   QuickFileRenamer's clsBrowseFF declares and calls, built as libshell32.so for Mono.
   The dialog's windows are user32.c's plain stand-in, which draws nothing. Its selection is a
   path on this machine, and an item id list is a number that stands for one selected path.
   SHBrowseForFolder takes the BROWSEINFO as clsBrowseFF lays it out, calls its callback with
   BFFM_INITIALIZED and returns once the dialog is set up, with no modal loop: the dialog lives
   on until WM_CLOSE or DestroyWindow. */
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define MAX_PATH 260
#define BIF_BROWSEINCLUDEFILES 0x4000
#define BFFM_INITIALIZED 1
#define BFFM_SELCHANGED 2
#define BFFM_SETSELECTIONA 0x466

typedef int (*BFFCALLBACK)(int hwnd, int uMsg, int lParam, int lpData);
typedef struct {
    int hwndOwner, pidlRoot, pszDisplayName, lpszTitle, ulFlags;
    BFFCALLBACK lpfn;
    int lParam, iImage;
} BROWSEINFO;

int StandInCreateDialog(int (*proc)(unsigned int msg, int wParam, const char *lParam));

static BROWSEINFO browse_info;
static int dialog, selection;
static char **id_lists;
static int id_list_count;

static int new_id_list(const char *path)
{
    id_lists = realloc(id_lists, (id_list_count + 1) * sizeof *id_lists);
    id_lists[id_list_count] = strdup(path);
    return ++id_list_count;
}

/* wParam 1 means that lParam is a path; a path that names no folder (nor a file, where the
   flags include files) leaves the selection as it was. */
static int dialog_proc(unsigned int msg, int wParam, const char *lParam)
{
    struct stat entry;
    if (msg == BFFM_SETSELECTIONA && wParam && stat(lParam, &entry) == 0
        && (S_ISDIR(entry.st_mode) || (S_ISREG(entry.st_mode) && (browse_info.ulFlags & BIF_BROWSEINCLUDEFILES)))) {
        selection = new_id_list(lParam);
        if (browse_info.lpfn) browse_info.lpfn(dialog, BFFM_SELCHANGED, selection, browse_info.lParam);
    }
    return 0;
}

int SHBrowseForFolder(BROWSEINFO *lpbi)
{
    browse_info = *lpbi;
    selection = 0;
    dialog = StandInCreateDialog(dialog_proc);
    if (browse_info.lpfn) browse_info.lpfn(dialog, BFFM_INITIALIZED, 0, browse_info.lParam);
    return selection;
}

int SHGetPathFromIDList(int pidl, char *pszPath)
{
    if (pidl < 1 || pidl > id_list_count || strlen(id_lists[pidl - 1]) >= MAX_PATH) return 0;
    strcpy(pszPath, id_lists[pidl - 1]);
    return 1;
}
