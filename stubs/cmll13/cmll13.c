/*
 * Stand-in for the native report engine cmll13.dll that evrilix.ListLabel13 (003) calls, and for
 * the three Windows calls the wrapper makes besides (msvcrt _controlfp, kernel32 LoadLibrary,
 * user32 GetActiveWindow). It renders nothing: printing writes what the program handed over - the
 * variables with their values and types, and the fields of each record - to a plain text file
 * beside the project file (report.lst -> report.txt), so that a run can be read. Preview, dialogs
 * and the designer show no window; the designer writes the variables and fields it was offered to
 * the same file. No licensing information is checked or granted.
 *
 * Exported under plain C names (ll_...); evrilix.ListLabel13.dll.config maps the wrapper's
 * decorated names (e.g. "_LlJobOpen@4") to them. Numbers shared with the wrapper (print modes,
 * print options, field types, error codes) are the ones in 003's Enums.cs and Exceptions.cs.
 */
#include <errno.h>
#include <limits.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))

/* error codes (Exceptions.cs) */
#define E_PARAMETER   (-2)
#define E_CREATEFILE  (-3)
#define E_NOPROJECT   (-4)
#define E_BUFFER      (-44)
#define E_USERABORT   (-99)

/* LlPrintOption (Enums.cs) */
#define PO_COPIES 1
#define PO_STARTPAGE 2
#define PO_LASTPAGE 3
#define PO_DESTINATION 4
#define PO_COPIES_SUPPORTED 5

#define MAXJOBS 4096
#define MAXOPTS 128
#define MAXTABLES 64

typedef struct { char *name, *contents; int type; } Elem;
typedef struct { Elem *v; int n, cap; } ElemList;
typedef struct { int key, value; } Opt;

typedef struct {
    int used;
    Opt opts[MAXOPTS]; int nopts;
    Opt popts[32]; int npopts;
    ElemList vars, fields;
    char *tables[MAXTABLES]; int ntables;
    char *children[MAXTABLES]; int nchildren;
    void *callback;
    FILE *out;
    char outpath[4096];
    int pages, records, tableshown;
} Job;

static Job jobs[MAXJOBS + 1];   /* jobs[0]: settings made without a job (handle -1) */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int lasterror;
static char lasterrortext[4200];

static Job *job_of(int h)
{
    if (h == -1)
        return &jobs[0];
    if (h < 1 || h > MAXJOBS || !jobs[h].used)
        return NULL;
    return &jobs[h];
}

static int fail(int code, const char *text, const char *detail)
{
    lasterror = code;
    snprintf(lasterrortext, sizeof lasterrortext, "%s%s%s", text, detail ? ": " : "", detail ? detail : "");
    return code;
}

static char *dup(const char *s) { return strdup(s ? s : ""); }

static void list_clear(ElemList *l)
{
    for (int i = 0; i < l->n; i++) {
        free(l->v[i].name);
        free(l->v[i].contents);
    }
    l->n = 0;
}

/* defines or redefines a name (names are not case sensitive) */
static int list_set(ElemList *l, const char *name, const char *contents, int type)
{
    if (!name || !*name)
        return fail(E_PARAMETER, "empty name", NULL);
    for (int i = 0; i < l->n; i++)
        if (strcasecmp(l->v[i].name, name) == 0) {
            free(l->v[i].contents);
            l->v[i].contents = dup(contents);
            l->v[i].type = type;
            return 0;
        }
    if (l->n == l->cap) {
        int cap = l->cap ? l->cap * 2 : 32;
        Elem *v = realloc(l->v, cap * sizeof *v);
        if (!v)
            return fail(E_PARAMETER, "out of memory", NULL);
        l->v = v;
        l->cap = cap;
    }
    l->v[l->n].name = dup(name);
    l->v[l->n].contents = dup(contents);
    l->v[l->n].type = type;
    l->n++;
    return 0;
}

static int *opt_slot(Opt *o, int *n, int max, int key)
{
    for (int i = 0; i < *n; i++)
        if (o[i].key == key)
            return &o[i].value;
    if (*n == max)
        return NULL;
    o[*n].key = key;
    o[*n].value = 0;
    return &o[(*n)++].value;
}

static const char *type_name(int type, char *buf)
{
    static const char *names[] = { "Unknown", "Text", "Numeric", "Date", "Boolean", "Variable", "FieldTypeText" };
    if (type >= 0 && type <= 6)
        return names[type];
    sprintf(buf, "%d", type);
    return buf;
}

static const char *mode_name(int mode, char *buf)
{
    switch (mode) {
    case 0: return "Normal";
    case 1: return "Export";
    case 2: return "PreviewControl";
    case 256: return "PrintModePrinter";
    case 512: return "PrintModeDisplay";
    case 1024: return "MultipleJobs";
    case 4096: return "Preview";
    }
    sprintf(buf, "%d", mode);
    return buf;
}

/* one line "  <kind> <name> = <contents> (<type>)", line breaks in the contents written as \r \n */
static void write_elem(FILE *f, const char *kind, const Elem *e)
{
    char buf[16];
    fprintf(f, "  %s %s = ", kind, e->name);
    for (const char *p = e->contents; *p; p++) {
        if (*p == '\r')
            fputs("\\r", f);
        else if (*p == '\n')
            fputs("\\n", f);
        else
            fputc(*p, f);
    }
    fprintf(f, " (%s)\n", type_name(e->type, buf));
}

static void write_list(FILE *f, const char *kind, const ElemList *l)
{
    for (int i = 0; i < l->n; i++)
        write_elem(f, kind, &l->v[i]);
}

static void close_out(Job *j)
{
    if (j->out) {
        fclose(j->out);
        j->out = NULL;
    }
}

/* a print or design job has ended: what it was handed goes with it, so the next job on the same
   handle starts as empty as a newly opened one */
static void end_job(Job *j)
{
    close_out(j);
    list_clear(&j->vars);
    list_clear(&j->fields);
}

/* opens <project without extension>.txt; '\' in the name is taken as '/' */
static int open_out(Job *j, const char *project)
{
    if (!project || !*project)
        return fail(E_NOPROJECT, "no project file given", NULL);
    close_out(j);
    snprintf(j->outpath, sizeof j->outpath - 4, "%s", project);
    for (char *p = j->outpath; *p; p++)
        if (*p == '\\')
            *p = '/';
    char *slash = strrchr(j->outpath, '/');
    char *dot = strrchr(j->outpath, '.');
    if (dot && (!slash || dot > slash))
        *dot = 0;
    strcat(j->outpath, ".txt");
    j->out = fopen(j->outpath, "w");
    if (!j->out)
        return fail(E_CREATEFILE, j->outpath, strerror(errno));
    return 0;
}

static const char *project_type(int objtype)
{
    switch (objtype & 0x0f) {
    case 1: return "Label";
    case 2: return "List";
    case 3: return "Card";
    }
    return "?";
}

static void copy_out(char *buf, int size, const char *s)
{
    if (buf && size > 0)
        snprintf(buf, size, "%s", s);
}

/* ---- machine: _controlfp, LoadLibrary, GetActiveWindow ---- */

static unsigned int control_word;

EXPORT int32_t ll_controlfp(int32_t n, int32_t mask)
{
    control_word = (control_word & ~(unsigned)mask) | ((unsigned)n & (unsigned)mask);
    return (int32_t)control_word;
}

/* the engine's extension libraries are not there: 0, "not found" */
EXPORT int32_t ll_LoadLibrary(const char *name) { (void)name; return 0; }

EXPORT void *ll_GetActiveWindow(void) { return NULL; }

/* ---- jobs and options ---- */

EXPORT int32_t ll_JobOpen(int32_t language)
{
    (void)language;
    pthread_mutex_lock(&lock);
    int h;
    for (h = 1; h <= MAXJOBS && jobs[h].used; h++)
        ;
    if (h > MAXJOBS) {
        pthread_mutex_unlock(&lock);
        return fail(E_PARAMETER, "too many jobs", NULL);
    }
    memset(&jobs[h], 0, sizeof jobs[h]);
    jobs[h].used = 1;
    pthread_mutex_unlock(&lock);
    return h;
}

EXPORT int32_t ll_JobOpenLCID(int32_t lcid) { (void)lcid; return ll_JobOpen(-1); }

EXPORT void ll_JobClose(int32_t h)
{
    pthread_mutex_lock(&lock);
    Job *j = h == -1 ? NULL : job_of(h);
    if (j) {
        close_out(j);
        list_clear(&j->vars); free(j->vars.v);
        list_clear(&j->fields); free(j->fields.v);
        for (int i = 0; i < j->ntables; i++) free(j->tables[i]);
        for (int i = 0; i < j->nchildren; i++) free(j->children[i]);
        memset(j, 0, sizeof *j);
    }
    pthread_mutex_unlock(&lock);
}

EXPORT void ll_SetDebug(int32_t onoff) { (void)onoff; }

EXPORT void ll_SetDlgboxMode(int32_t mode) { (void)mode; }

EXPORT int32_t ll_SetNotificationCallback(int32_t h, void *callback)
{
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    if (j)
        j->callback = callback;
    pthread_mutex_unlock(&lock);
    return j ? 0 : fail(E_PARAMETER, "no such job", NULL);
}

EXPORT int32_t ll_SetOption(int32_t h, int32_t option, int32_t value)
{
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    int *slot = j ? opt_slot(j->opts, &j->nopts, MAXOPTS, option) : NULL;
    if (slot)
        *slot = value;
    pthread_mutex_unlock(&lock);
    return slot ? 0 : fail(E_PARAMETER, "no such job", NULL);
}

/* an option never set reads 0 */
EXPORT int32_t ll_GetOption(int32_t h, int32_t option)
{
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    int value = 0;
    for (int i = 0; j && i < j->nopts; i++)
        if (j->opts[i].key == option)
            value = j->opts[i].value;
    pthread_mutex_unlock(&lock);
    return value;
}

/* the text options (licensing information, project password, log file) are read by nothing */
EXPORT int32_t ll_SetOptionStringA(int32_t h, int32_t option, const char *value)
{
    (void)option; (void)value;
    return job_of(h) ? 0 : fail(E_PARAMETER, "no such job", NULL);
}

EXPORT int32_t ll_GetErrortextA(int32_t code, char *buf, int32_t size)
{
    const char *text;
    switch (code) {
    case E_PARAMETER: text = "bad parameter"; break;
    case E_CREATEFILE: text = "cannot create file"; break;
    case E_NOPROJECT: text = "project file not found"; break;
    case E_BUFFER: text = "buffer too small"; break;
    case -55: text = "table or relation not found"; break;
    case E_USERABORT: text = "aborted by the user"; break;
    case -101: text = "language not available"; break;
    default: text = "error"; break;
    }
    pthread_mutex_lock(&lock);
    copy_out(buf, size, code == lasterror ? lasterrortext : text);
    pthread_mutex_unlock(&lock);
    return 0;
}

/* ---- variables and fields ---- */

static int define(int32_t h, int which, const char *name, const char *contents, int type)
{
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    int r;
    if (!j || h == -1)
        r = fail(E_PARAMETER, "no such job", NULL);
    else
        r = list_set(which == 0 ? &j->vars : &j->fields, name, contents, type);
    pthread_mutex_unlock(&lock);
    return r;
}

static void start(int32_t h, int which)
{
    pthread_mutex_lock(&lock);
    Job *j = h == -1 ? NULL : job_of(h);
    if (j)
        list_clear(which == 0 ? &j->vars : &j->fields);
    pthread_mutex_unlock(&lock);
}

EXPORT int32_t ll_DefineVariableExtA(int32_t h, const char *name, const char *contents, int32_t type, int32_t reserved) { (void)reserved; return define(h, 0, name, contents, type); }
EXPORT void ll_DefineVariableStart(int32_t h) { start(h, 0); }
EXPORT int32_t ll_DefineFieldExtA(int32_t h, const char *name, const char *contents, int32_t type, int32_t reserved) { (void)reserved; return define(h, 1, name, contents, type); }
EXPORT void ll_DefineFieldStart(int32_t h) { start(h, 1); }
/* no chart field is ever defined, so there is nothing to clear */
EXPORT void ll_DefineChartFieldStart(int32_t h) { (void)h; }

/* without a layout every name counts as used */
EXPORT int32_t ll_PrintIsVariableUsedA(int32_t h, const char *name) { (void)name; return job_of(h) ? 1 : E_PARAMETER; }
EXPORT int32_t ll_PrintIsFieldUsedA(int32_t h, const char *name) { (void)name; return job_of(h) ? 1 : E_PARAMETER; }

/* no layout is read, so a project names no identifiers (an empty list) */
EXPORT int32_t ll_GetUsedIdentifiersA(int32_t h, const char *project, char *buf, int32_t size)
{
    (void)project;
    if (!job_of(h))
        return fail(E_PARAMETER, "no such job", NULL);
    if (!buf || size <= 0)
        return 1;
    buf[0] = 0;
    return 0;
}

/* ---- tables of a DataSet ---- */

static int in_list(char **list, int n, const char *name)
{
    for (int i = 0; i < n; i++)
        if (strcmp(list[i], name) == 0)
            return 1;
    return 0;
}

/* NULL clears the tables; the layout prints the first table that is no other's child */
EXPORT int32_t ll_DbAddTableA(int32_t h, const char *table, const char *display)
{
    (void)display;
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    int r = j && h != -1 ? 0 : fail(E_PARAMETER, "no such job", NULL);
    if (!r && !table) {
        for (int i = 0; i < j->ntables; i++) free(j->tables[i]);
        for (int i = 0; i < j->nchildren; i++) free(j->children[i]);
        j->ntables = j->nchildren = 0;
    } else if (!r && strcmp(table, "LLStaticTable") != 0 && !in_list(j->tables, j->ntables, table) && j->ntables < MAXTABLES)
        j->tables[j->ntables++] = dup(table);
    pthread_mutex_unlock(&lock);
    return r;
}

EXPORT int32_t ll_DbAddTableRelationA(int32_t h, const char *table, const char *parent, const char *relation, const char *display)
{
    (void)parent; (void)relation; (void)display;
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    int r = j && h != -1 && table ? 0 : fail(E_PARAMETER, "no such job or table", NULL);
    if (!r && !in_list(j->children, j->nchildren, table) && j->nchildren < MAXTABLES)
        j->children[j->nchildren++] = dup(table);
    pthread_mutex_unlock(&lock);
    return r;
}

EXPORT int32_t ll_DbAddTableSortOrderA(int32_t h, const char *table, const char *id, const char *display) { (void)table; (void)id; (void)display; return job_of(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_DbSetMasterTableA(int32_t h, const char *table) { (void)table; return job_of(h) ? 0 : E_PARAMETER; }

static const char *root_table(Job *j)
{
    for (int i = 0; i < j->ntables; i++)
        if (!in_list(j->children, j->nchildren, j->tables[i]))
            return j->tables[i];
    return NULL;
}

EXPORT int32_t ll_PrintDbGetRootTableCount(int32_t h)
{
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    int n = j && root_table(j) ? 1 : 0;
    pthread_mutex_unlock(&lock);
    return n;
}

EXPORT int32_t ll_PrintDbGetCurrentTableA(int32_t h, char *buf, int32_t size, int32_t completepath)
{
    (void)completepath;
    pthread_mutex_lock(&lock);
    Job *j = job_of(h);
    const char *t = j ? root_table(j) : NULL;
    copy_out(buf, size, t ? t : "");
    if (t && j->out && !j->tableshown) {
        fprintf(j->out, "Table %s\n", t);
        j->tableshown = 1;
    }
    pthread_mutex_unlock(&lock);
    return j ? 0 : E_PARAMETER;
}

/* the root table is printed unsorted and through no relation */
EXPORT int32_t ll_PrintDbGetCurrentTableSortOrderA(int32_t h, char *buf, int32_t size) { copy_out(buf, size, ""); return job_of(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_PrintDbGetCurrentTableRelationA(int32_t h, char *buf, int32_t size) { copy_out(buf, size, ""); return job_of(h) ? 0 : E_PARAMETER; }

/* ---- printing ---- */

static Job *printing_job(int32_t h)
{
    Job *j = h == -1 ? NULL : job_of(h);
    return j && j->out ? j : NULL;
}

EXPORT int32_t ll_PrintWithBoxStartA(int32_t h, int32_t objtype, const char *project, int32_t mode, int32_t boxtype, void *hwnd, const char *title)
{
    (void)boxtype; (void)hwnd;
    char buf[16];
    pthread_mutex_lock(&lock);
    Job *j = h == -1 ? NULL : job_of(h);
    int r = j ? open_out(j, project) : fail(E_PARAMETER, "no such job", NULL);
    if (!r) {
        fprintf(j->out, "Project %s\nType %s\nMode %s\nTitle %s\n", project, project_type(objtype), mode_name(mode, buf), title ? title : "");
        j->pages = j->records = j->tableshown = 0;
        j->npopts = 0;
        *opt_slot(j->popts, &j->npopts, 32, PO_COPIES) = 1;
        *opt_slot(j->popts, &j->npopts, 32, PO_STARTPAGE) = 1;
        *opt_slot(j->popts, &j->npopts, 32, PO_LASTPAGE) = INT_MAX;
        *opt_slot(j->popts, &j->npopts, 32, PO_DESTINATION) = (mode == 4096 || mode == 512) ? 2 : mode == 1 ? 1 : 0;
        *opt_slot(j->popts, &j->npopts, 32, PO_COPIES_SUPPORTED) = 0;
    }
    pthread_mutex_unlock(&lock);
    return r;
}

EXPORT int32_t ll_PrintSetOption(int32_t h, int32_t option, int32_t value)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    int *slot = j ? opt_slot(j->popts, &j->npopts, 32, option) : NULL;
    if (slot)
        *slot = value;
    pthread_mutex_unlock(&lock);
    return slot ? 0 : fail(E_PARAMETER, "no print job", NULL);
}

EXPORT int32_t ll_PrintGetOption(int32_t h, int32_t option)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    int value = 0;
    for (int i = 0; j && i < j->npopts; i++)
        if (j->popts[i].key == option)
            value = j->popts[i].value;
    pthread_mutex_unlock(&lock);
    return value;
}

EXPORT int32_t ll_PrintSetOptionStringA(int32_t h, int32_t option, const char *value) { (void)option; (void)value; return printing_job(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_XSetParameterA(int32_t h, int32_t type, const char *ext, const char *key, const char *value) { (void)type; (void)ext; (void)key; (void)value; return job_of(h) ? 0 : E_PARAMETER; }

/* dialogs: none is shown, the settings stand as they are */
EXPORT int32_t ll_PrintOptionsDialogA(int32_t h, void *hwnd, const char *text) { (void)hwnd; (void)text; return printing_job(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_PrintSetBoxTextA(int32_t h, const char *text, int32_t percent) { (void)text; (void)percent; return printing_job(h) ? 0 : E_PARAMETER; }

EXPORT int32_t ll_PrintGetPrinterInfoA(int32_t h, char *prn, int32_t prnlen, char *port, int32_t portlen)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    copy_out(prn, prnlen, "Text file");
    copy_out(port, portlen, j ? j->outpath : "");
    pthread_mutex_unlock(&lock);
    return j ? 0 : fail(E_PARAMETER, "no print job", NULL);
}

/* a new page: the variables as they are now */
EXPORT int32_t ll_Print(int32_t h)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    if (j) {
        fprintf(j->out, "Page %d\n", ++j->pages);
        write_list(j->out, "Variable", &j->vars);
    }
    pthread_mutex_unlock(&lock);
    return j ? 0 : fail(E_PARAMETER, "no print job", NULL);
}

/* a record: the fields as they are now; a page holds any number of them */
EXPORT int32_t ll_PrintFields(int32_t h)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    if (j) {
        fprintf(j->out, "Record %d\n", ++j->records);
        write_list(j->out, "Field", &j->fields);
    }
    pthread_mutex_unlock(&lock);
    return j ? 0 : fail(E_PARAMETER, "no print job", NULL);
}

EXPORT int32_t ll_PrintFieldsEnd(int32_t h) { return printing_job(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_PrintDeclareChartRow(int32_t h, int32_t flags) { (void)flags; return printing_job(h) ? 0 : E_PARAMETER; }

EXPORT int32_t ll_PrintResetProjectState(int32_t h)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    if (j)
        fputs("Reset\n", j->out);
    pthread_mutex_unlock(&lock);
    return j ? 0 : E_PARAMETER;
}

EXPORT int32_t ll_PrintAbort(int32_t h)
{
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    if (j)
        fputs("Aborted\n", j->out);
    pthread_mutex_unlock(&lock);
    return j ? 0 : E_PARAMETER;
}

EXPORT int32_t ll_PrintEnd(int32_t h, int32_t pages)
{
    (void)pages;
    pthread_mutex_lock(&lock);
    Job *j = printing_job(h);
    if (j) {
        fprintf(j->out, "End %d page(s), %d record(s)\n", j->pages, j->records);
        end_job(j);
    }
    pthread_mutex_unlock(&lock);
    return j ? 0 : fail(E_PARAMETER, "no print job", NULL);
}

/* preview: no window; its files are the text file, which stays */
EXPORT int32_t ll_PreviewSetTempPathA(int32_t h, const char *path) { (void)path; return job_of(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_PreviewDisplayA(int32_t h, const char *project, const char *path, void *hwnd) { (void)project; (void)path; (void)hwnd; return job_of(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_PreviewDeleteFilesA(int32_t h, const char *project, const char *path) { (void)project; (void)path; return job_of(h) ? 0 : E_PARAMETER; }

/* ---- designer ---- */

/* no dialog: the given name is kept; without one the choice counts as cancelled */
EXPORT int32_t ll_SelectFileDlgTitleExA(int32_t h, void *hwnd, const char *title, int32_t objtype, char *buf, int32_t size, int32_t reserved)
{
    (void)hwnd; (void)title; (void)objtype; (void)size; (void)reserved;
    if (!job_of(h))
        return E_PARAMETER;
    return buf && *buf ? 0 : fail(E_USERABORT, "no project file chosen", NULL);
}

/* the designer, without a window: writes what it was offered */
EXPORT int32_t ll_DefineLayoutA(int32_t h, void *hwnd, const char *title, int32_t objtype, const char *project)
{
    (void)hwnd;
    pthread_mutex_lock(&lock);
    Job *j = h == -1 ? NULL : job_of(h);
    int r = j ? open_out(j, project) : fail(E_PARAMETER, "no such job", NULL);
    if (!r) {
        fprintf(j->out, "Project %s\nType %s\nMode Design\nTitle %s\n", project, project_type(objtype), title ? title : "");
        for (int i = 0; i < j->ntables; i++)
            fprintf(j->out, "Table %s\n", j->tables[i]);
        write_list(j->out, "Variable", &j->vars);
        write_list(j->out, "Field", &j->fields);
        fputs("End design\n", j->out);
        end_job(j);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

EXPORT int32_t ll_DesignerAddActionA(int32_t h, int32_t id, int32_t flags, const char *text, const char *hierarchy, const char *tooltip, int32_t icon, int32_t reserved)
{
    (void)id; (void)flags; (void)text; (void)hierarchy; (void)tooltip; (void)icon; (void)reserved;
    return job_of(h) ? 0 : E_PARAMETER;
}

EXPORT int32_t ll_DesignerProhibitAction(int32_t h, int32_t id) { (void)id; return job_of(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_DesignerProhibitFunctionA(int32_t h, const char *function) { (void)function; return job_of(h) ? 0 : E_PARAMETER; }
EXPORT int32_t ll_DesignerProhibitEditingObjectA(int32_t h, const char *object) { (void)object; return job_of(h) ? 0 : E_PARAMETER; }
