/* Stand-in for Sdtapi.dll, the SDK of the second-generation ID-card reader (a Windows DLL that no
 * registry serves), built as libSdtapi.so, which Mono loads for DllImport("Sdtapi.dll").
 * The card on the reader is described in IDCard.txt beside this library (or the file named by
 * SDTAPI_CARD): key=value lines Name, Sex, Folk, Birthday (yyyyMMdd), Code, Address, Agency, Start,
 * End and Photo (an image file, relative to that file). Without the file no reader is attached;
 * without a Name no card is on it. ReadBaseInfos writes the photo as photo.bmp beside the library,
 * as the SDK does. Return codes follow the SDK: 1 means success, 0 failure. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <stdlib.h>

static char fields[10][256];
static const char *keys[10] = { "Name", "Sex", "Folk", "Birthday", "Code", "Address", "Agency", "Start", "End", "Photo" };
static char folder[1024];

/* The folder of this library, with a trailing slash. */
static const char *Folder(void)
{
    Dl_info info;
    if (dladdr((void *)Folder, &info) && info.dli_fname)
    {
        snprintf(folder, sizeof folder, "%s", info.dli_fname);
        char *slash = strrchr(folder, '/');
        if (slash) slash[1] = 0; else folder[0] = 0;
    }
    return folder;
}

static char cardFile[1280];

/* Reads the card file; returns 0 when there is none. */
static int Load(void)
{
    const char *env = getenv("SDTAPI_CARD");
    if (env && *env) snprintf(cardFile, sizeof cardFile, "%s", env);
    else snprintf(cardFile, sizeof cardFile, "%sIDCard.txt", Folder());
    FILE *f = fopen(cardFile, "r");
    if (!f) return 0;
    memset(fields, 0, sizeof fields);
    char line[512];
    while (fgets(line, sizeof line, f))
    {
        line[strcspn(line, "\r\n")] = 0;
        char *eq = strchr(line, '=');
        if (!eq) continue;
        *eq = 0;
        for (int i = 0; i < 10; i++)
            if (strcmp(line, keys[i]) == 0) snprintf(fields[i], sizeof fields[i], "%s", eq + 1);
    }
    fclose(f);
    return 1;
}

short InitComm(short port)
{
    return (port == 1001 && Load()) ? 1 : 0;
}

short CloseComm(void)
{
    return 1;
}

short Authenticate(void)
{
    return (Load() && fields[0][0]) ? 1 : 0;
}

/* Copies a field into the caller's buffer, which arrives filled with spaces: what does not fit
 * before its last byte is cut at a character boundary, and the rest is left as it was. */
static void Put(char *target, int i)
{
    size_t room = strlen(target), n = strlen(fields[i]);
    if (room == 0) return;
    if (n > room - 1) n = room - 1;
    while (n > 0 && (fields[i][n] & 0xC0) == 0x80) n--;
    memcpy(target, fields[i], n);
    target[n] = 0;
}

short ReadBaseInfos(char *name, char *sex, char *folk, char *birthday, char *code, char *addr,
                    char *agency, char *startDate, char *endDate)
{
    if (!Load() || !fields[0][0]) return 0;
    Put(name, 0); Put(sex, 1); Put(folk, 2); Put(birthday, 3); Put(code, 4);
    Put(addr, 5); Put(agency, 6); Put(startDate, 7); Put(endDate, 8);
    if (fields[9][0])
    {
        char source[1536], target[1100];
        const char *slash = strrchr(cardFile, '/');
        if (fields[9][0] == '/' || !slash) snprintf(source, sizeof source, "%s", fields[9]);
        else snprintf(source, sizeof source, "%.*s%s", (int)(slash - cardFile + 1), cardFile, fields[9]);
        snprintf(target, sizeof target, "%sphoto.bmp", Folder());
        FILE *in = fopen(source, "rb"), *out = in ? fopen(target, "wb") : NULL;
        char buf[4096];
        size_t n;
        while (out && (n = fread(buf, 1, sizeof buf, in)) > 0) fwrite(buf, 1, n, out);
        if (out) fclose(out);
        if (in) fclose(in);
    }
    return 1;
}
