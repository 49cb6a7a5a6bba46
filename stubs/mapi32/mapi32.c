/*
 * Stand-in for the Windows system DLL MAPI32.DLL (Simple MAPI), which this machine lacks.
 * The mail client is a host program that is not rebuilt: MAPISendMail puts the mail into the
 * outbox folder that the environment variable MAPI_OUTBOX names, one folder a mail, holding
 * mail.txt (subject, attachment names, note text) and a copy of each attached file.
 * Built into libMAPI32.DLL.so, the name under which Mono looks for "MAPI32.DLL".
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

typedef uint32_t ULONG;

/* Laid out as on 64-bit Windows: ULONG 32-bit, pointers 64-bit. */
typedef struct {
    ULONG ulReserved;
    ULONG flFlags;
    ULONG nPosition;
    char *lpszPathName;
    char *lpszFileName;
    void *lpFileType;
} MapiFileDesc;

typedef struct {
    ULONG ulReserved;
    char *lpszSubject;
    char *lpszNoteText;
    char *lpszMessageType;
    char *lpszDateReceived;
    char *lpszConversationID;
    ULONG flFlags;
    void *lpOriginator;
    ULONG nRecipCount;
    void *lpRecips;
    ULONG nFileCount;
    MapiFileDesc *lpFiles;
} MapiMessage;

#define SUCCESS_SUCCESS 0
#define MAPI_E_FAILURE 2
#define MAPI_E_ATTACHMENT_NOT_FOUND 11

/* A Windows path, as a Windows MAPI takes it: every "\" becomes "/". */
static char *unix_path(const char *path)
{
    char *copy = strdup(path ? path : ""), *c;
    for (c = copy; *c; c++)
        if (*c == '\\')
            *c = '/';
    return copy;
}

/* The name an attachment has in the mail: its file name, else the last part of its path. */
static const char *attachment_name(const MapiFileDesc *file, const char *path)
{
    const char *slash;
    if (file->lpszFileName && *file->lpszFileName)
        return file->lpszFileName;
    slash = strrchr(path, '/');
    return slash ? slash + 1 : path;
}

static int copy_file(const char *from, const char *to)
{
    char buffer[65536];
    size_t count;
    int ok = 1;
    FILE *in = fopen(from, "rb"), *out;
    if (!in)
        return 0;
    out = fopen(to, "wb");
    if (!out) {
        fclose(in);
        return 0;
    }
    while ((count = fread(buffer, 1, sizeof buffer, in)) > 0)
        if (fwrite(buffer, 1, count, out) != count) {
            ok = 0;
            break;
        }
    fclose(in);
    if (fclose(out) != 0)
        ok = 0;
    return ok;
}

ULONG MAPISendMail(uintptr_t lhSession, uintptr_t ulUIParam, MapiMessage *lpMessage, ULONG flFlags, ULONG ulReserved)
{
    static int mails = 0;
    const char *outbox = getenv("MAPI_OUTBOX");
    char folder[4096], target[4096];
    struct stat info;
    ULONG i, result = SUCCESS_SUCCESS;
    FILE *text;

    (void)lhSession; (void)ulUIParam; (void)flFlags; (void)ulReserved;
    if (!lpMessage)
        return MAPI_E_FAILURE;

    for (i = 0; i < lpMessage->nFileCount; i++) {
        char *path = unix_path(lpMessage->lpFiles[i].lpszPathName);
        int missing = stat(path, &info) != 0;
        free(path);
        if (missing)
            return MAPI_E_ATTACHMENT_NOT_FOUND;
    }

    if (!outbox || !*outbox)
        return MAPI_E_FAILURE;
    snprintf(folder, sizeof folder, "%s/mail-%ld-%d-%d", outbox, (long)time(NULL), (int)getpid(), ++mails);
    if (mkdir(folder, 0777) != 0)
        return MAPI_E_FAILURE;

    snprintf(target, sizeof target, "%s/mail.txt", folder);
    text = fopen(target, "w");
    if (!text)
        return MAPI_E_FAILURE;
    fprintf(text, "Subject: %s\n", lpMessage->lpszSubject ? lpMessage->lpszSubject : "");
    for (i = 0; i < lpMessage->nFileCount; i++) {
        char *path = unix_path(lpMessage->lpFiles[i].lpszPathName);
        const char *name = attachment_name(&lpMessage->lpFiles[i], path);
        fprintf(text, "Attachment: %s\n", name);
        snprintf(target, sizeof target, "%s/%s", folder, name);
        if (!copy_file(path, target))
            result = MAPI_E_FAILURE;
        free(path);
    }
    fprintf(text, "\n%s", lpMessage->lpszNoteText ? lpMessage->lpszNoteText : "");
    if (fclose(text) != 0)
        return MAPI_E_FAILURE;
    return result;
}
