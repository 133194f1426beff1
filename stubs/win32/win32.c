/* Stand-in for the Windows calls LoadLibrary, FreeLibrary (kernel32.dll) and LoadString
   (user32.dll). There is no resource linker here, so a library X.dll is read from its resource
   script X.rc beside it: lines of the form  ID, "text"  give its STRINGTABLE. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

void *LoadLibrary(const char *name)
{
    size_t n = strlen(name);
    char *rc = malloc(n + 4);
    FILE *f;
    strcpy(rc, name);
    if (n >= 4 && strcmp(rc + n - 4, ".dll") == 0)
        rc[n - 4] = '\0';
    strcat(rc, ".rc");
    f = fopen(rc, "r");
    if (!f) {
        free(rc);
        return NULL;
    }
    fclose(f);
    return rc;
}

int FreeLibrary(void *module)
{
    free(module);
    return 1;
}

/* Copies string uID into buffer, cut to nBufferMax - 1 characters and ended by a null, and
   returns the number of characters copied; 0 when the table has no such string. */
int LoadString(void *module, int uID, char *buffer, int nBufferMax)
{
    char line[4096];
    int copied = 0;
    FILE *f = fopen((const char *)module, "r");
    if (!f)
        return 0;
    while (fgets(line, sizeof line, f)) {
        char *p, *end;
        long id = strtol(line, &end, 10);
        if (end == line || id != uID)
            continue;
        p = end + strspn(end, " \t,");
        if (*p != '"')
            continue;
        for (p++; *p && *p != '"' && copied < nBufferMax - 1; p++)
            buffer[copied++] = *p;
        break;
    }
    fclose(f);
    if (nBufferMax > 0)
        buffer[copied] = '\0';
    return copied;
}
