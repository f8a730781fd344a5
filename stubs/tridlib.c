/* Stand-in for tridlib.dll, the Windows-only identification library that Form1.vb's module
   TrIDLib declares. Built as libtridlib.so, which Mono finds for "tridlib.dll". Only the
   functions that the program calls; the identification itself is Debian's libmagic. */
#include <stdio.h>
#include <magic.h>

#define BUFLEN 4096

static magic_t defs;
static char submitted[BUFLEN];
static char filetype[BUFLEN];
static char fileext[BUFLEN];
static int results;

/* Loads the definitions at sPath, or libmagic's own database when sPath is empty. */
int TrID_LoadDefsPack(const char *sPath)
{
    magic_t m = magic_open(MAGIC_NONE);
    if (m == NULL)
        return 0;
    if (magic_load(m, sPath[0] ? sPath : NULL) != 0) {
        magic_close(m);
        return 0;
    }
    if (defs != NULL)
        magic_close(defs);
    defs = m;
    return 1;
}

int TrID_SubmitFileA(const char *sFileName)
{
    snprintf(submitted, BUFLEN, "%s", sFileName);
    results = 0;
    return 1;
}

static int describe(int flags, char *out)
{
    const char *s;
    magic_setflags(defs, flags);
    s = magic_file(defs, submitted);
    if (s == NULL)
        return 0;
    snprintf(out, BUFLEN, "%s", s);
    return 1;
}

int TrID_Analyze(void)
{
    FILE *f;
    results = 0;
    if (defs == NULL || submitted[0] == '\0' || (f = fopen(submitted, "rb")) == NULL)
        return 0;
    fclose(f);
    if (!describe(MAGIC_NONE, filetype) || !describe(MAGIC_EXTENSION, fileext))
        return 0;
    results = 1;
    return 1;
}

/* Writes a NUL-terminated string into sTrIDRes on every call; numbers are returned. */
int TrID_GetInfo(int lInfoType, int lInfoIdx, char *sTrIDRes)
{
    sTrIDRes[0] = '\0';
    if (lInfoType == 1)
        return results;
    if (lInfoIdx < 1 || lInfoIdx > results)
        return 0;
    if (lInfoType == 2)
        snprintf(sTrIDRes, BUFLEN, "%s", filetype);
    else if (lInfoType == 3)
        snprintf(sTrIDRes, BUFLEN, "%s", fileext);
    return 0;
}
