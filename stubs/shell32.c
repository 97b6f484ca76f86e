/* Stand-in for the Windows DLLs shell32 and kernel32, which a Declare in mdUtils calls and Mono
 * looks for as libshell32.so and libkernel32.so beside the exe: the four functions the program
 * calls. The folder picker is zenity's, and files and URLs are opened with xdg-open. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define MAX_PATH 260

static char chosen[MAX_PATH];

/* Shows a folder picker; returns a non-zero id for the folder chosen, 0 on Cancel. */
int SHBrowseForFolder(void *browse_info)
{
    FILE *picker = popen("zenity --file-selection --directory 2>/dev/null", "r");
    if (picker == NULL)
        return 0;
    if (fgets(chosen, sizeof chosen, picker) == NULL)
        chosen[0] = '\0';
    chosen[strcspn(chosen, "\n")] = '\0';
    return pclose(picker) == 0 && chosen[0] != '\0' ? 1 : 0;
}

/* Copies the folder of the id into the caller's buffer of MAX_PATH characters. */
int SHGetPathFromIDList(int id, char *path)
{
    if (id == 0)
        return 0;
    strncpy(path, chosen, MAX_PATH - 1);
    path[MAX_PATH - 1] = '\0';
    return 1;
}

/* Opens a file or URL without waiting for the viewer; above 32 once xdg-open is started, 2 when a
 * file:/// target does not exist. */
int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int show)
{
    char command[4 * MAX_PATH];
    if (strncmp(file, "file:///", 8) == 0) {
        char path[MAX_PATH];
        size_t n = 0;
        for (const char *c = file + 7; *c != '\0' && n < MAX_PATH - 1; c++) {
            unsigned int code;
            if (c[0] == '%' && sscanf(c + 1, "%2x", &code) == 1) {
                path[n++] = (char)code;
                c += 2;
            } else {
                path[n++] = *c;
            }
        }
        path[n] = '\0';
        if (access(path, F_OK) != 0)
            return 2;
    }
    snprintf(command, sizeof command,
             "command -v xdg-open >/dev/null && (xdg-open '%s' >/dev/null 2>&1 &)", file);
    return system(command) == 0 ? 33 : 31;
}

/* Appends the second string to the first. */
int lstrcatA(char *first, const char *second)
{
    strcat(first, second);
    return (int)(long)first;
}
