/*
 * Stand-in for BELTEVAN.dll, the native forms library that JalreNor.Library (EZVC, CFunctions) and
 * PeltaDor call through DllImport("BELTEVAN.dll"). Built into libBELTEVAN.so next to the
 * assemblies, where Mono finds it for "BELTEVAN.dll". Only the entry points the program calls.
 *
 * VOPENFORMF is the licence check: this stand-in has no licence, so it always refuses and no forms
 * file is ever open. EZVALIDATEFORM and EZVALIDATEFIELD therefore always refuse too, VCLOSEFORMF
 * has nothing to close, VERRMSG gives this stand-in's text for a status and library_version
 * gives this stand-in's version.
 */
#include <stdio.h>
#include <string.h>

/* Layout of BELTEVAN_VPLUS_COMAREA as the VB structure marshals it (sequential, ANSI strings). */
typedef struct {
    short EVStatus, Language, AreaLen, Filler1, Mode, LastKey, NumErrs, WindowEnh;
    short MultiUsage, LabelOption;
    char CFName[15], Filler2[1], NFName[15], Filler3[1];
    short RepeatApp, FreezeApp, CFNumLines, DBufLen, BELTEVANTraceMode, LookAhead, DeleteFlag;
    short ShowControl, Filler5, PrintFilNum, FilErrNum, ErrFilNum, FormStoreSize;
    short ScreenMaintenance, Filler7, Filler8;
    int NumRecs, RecNum;
    short Filler9, Filler10, TermFNum, Filler11, Filler12, Filler13, Filler14, Filler15;
    short Retries, TermOptions, Environ, ReadTimer, Identifier, LabelInfo;
} COMAREA;

_Static_assert(sizeof(COMAREA) == 120, "the comarea is AreaLen 60 words long");

/* This stand-in's own status codes. */
#define GOOD_STATUS      0
#define LICENCE_REFUSED  9001
#define NO_FORMS_FILE    9002

#define VERSION "Stand-in 1.0"

void VOPENFORMF(COMAREA *comarea, const char *formfile)
{
    (void)formfile;
    comarea->EVStatus = LICENCE_REFUSED;
}

void VCLOSEFORMF(COMAREA *comarea)
{
    comarea->EVStatus = GOOD_STATUS;
}

void EZVALIDATEFORM(COMAREA *comarea, int *formnum, int *fieldnum, int *errline, int *errpos)
{
    (void)formnum;
    *fieldnum = 0;
    *errline = 0;
    *errpos = 0;
    comarea->EVStatus = NO_FORMS_FILE;
}

void EZVALIDATEFIELD(COMAREA *comarea, const char *spec, int speclen, int *errline, int *errpos)
{
    (void)spec;
    (void)speclen;
    *errline = 0;
    *errpos = 0;
    comarea->EVStatus = NO_FORMS_FILE;
}

/* Writes at most *length bytes of text into buffer (no terminator) and sets *length to the count
 * written. */
static void put_text(const char *text, char *buffer, int *length)
{
    int n = (int)strlen(text);
    if (n > *length)
        n = *length;
    memcpy(buffer, text, n);
    *length = n;
}

void library_version(int format, char *version, int *length)
{
    (void)format;
    put_text(VERSION, version, length);
}

void VERRMSG(COMAREA *comarea, char *message, int *capacity, int *actual)
{
    char text[100];
    int n = *capacity;

    switch (comarea->EVStatus) {
    case LICENCE_REFUSED:
        strcpy(text, "BELTEVAN stand-in: the licence check refused the forms file");
        break;
    case NO_FORMS_FILE:
        strcpy(text, "BELTEVAN stand-in: no forms file is open");
        break;
    default:
        snprintf(text, sizeof text, "BELTEVAN stand-in: status %d", comarea->EVStatus);
        break;
    }
    put_text(text, message, &n);
    *actual = n;
}
