/*
 * lib3DMSolver.so: a plain stand-in for 3DMSolver.dll, the native finite-element engine that
 * slvr.exe (016 DLLCaller) and 020 DLLCaller call and that can't be had.
 *
 * It does NOT solve the finite-element model. run() reads the solver data file it is given
 * (the [Model], [Walls]/[Vaults], [Static], [Dynamic] and [Modes] blocks), calls the callbacks the
 * way DLLCaller declares them, and writes for each analysis marked Exec = 1 the result files in
 * the layout 020's readers take back:
 *   <ID>.<analysis>.Gen.0.3do  Int32 state (2 = executed), Int32 steps, one Single time per step
 *   <ID>.<analysis>.3dj        one Single mass per model joint, then per step three storey shears
 *                              per seismic level, three base shears, one displacement per joint,
 *                              and with SaveWallsShear the same shears for each wall
 *   <ID>.<analysis>.3de/.3dn   no events: only the 8-byte terminator (steps, EOF = -1)
 *   <ID>.<modal>.Gen.0.3do and <ID>.<modal>.ModP.3do (ten Singles per mode) for the modal analysis
 *   <ID>.<analysis>.<wall>.Pans.0.3do  per step, for each panel of the wall ([Panels], Wall =) and
 *                              each of its two diagonal springs: elongation, force and the spring
 *                              model's parameters (3 for a Coulomb shearing material, else none)
 *   <ID>.<analysis>.<wall>.PanSt.0.3do per step, one Int32 state per diagonal spring
 * The numbers in them (a linear ramp in pseudo-time, unit masses, no events, no other per-wall files)
 * come from this stand-in, not from an analysis of the model. Names are written with spaces
 * turned into underscores, as the readers build them.
 *
 * Entry points: run (17 callbacks), ver and _ver@0, StartNextAnalysis, StopAnalysis,
 * SetSectionMp, _runkinematics@16. A C symbol can't hold '@', so the two decorated names are
 * exported as ver_at0 and runkinematics and reached through <dllentry> in the Mono dllmap.
 * On x86-64 the stdcall of the declarations is the platform's one calling convention.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

#define EXPORT __attribute__((visibility("default")))

typedef void (*cb_text)(const char *text, float time);
typedef void (*cb_int)(int value);
typedef void (*cb_int2)(int code, int arg);
typedef void (*cb_after_step)(int step, float fx, float fy, float fz, float vbmax, float u);
typedef void (*cb_after_iteration)(int iteration, int max_iterations, float load);
typedef void (*cb_after_step_mj)(int joint_index, float u);
typedef void (*cb_after_storey)(float vx, float vy, float vz, int storey);
typedef void (*cb_after_analysis)(const char *name, int steps, int exec_code, int end_code);
typedef void (*cb_after_definition)(const char *name, const char *type, const char *ci,
                                    const char *s, int steps, int check);
typedef void (*cb_after_lability)(int element_type, int element_id, int local_dof);
typedef void (*cb_specialize_section)(int frame_id, float n);
typedef void (*cb_void)(void);
typedef void (*cb_before_analysis)(const char *name, int steps, float frestart);
typedef void (*cb_after_execution)(int code, const char *model_name, const char *work_path);

#define ANALYSIS_STATIC 0
#define ANALYSIS_DYNAMIC 1
#define ANALYSIS_MODAL 2

#define STATE_EXECUTED 2     /* AnItem.anExec, Analysis.anExec */
#define STATE_INCOMPLETE 1   /* AnItem.anIncomplete */
#define END_COMPLETED 0      /* frmEndRun.SolverEndCodeEnum.Completed */
#define EVENT_EOF (-1)       /* EventRecord.EventTypeEnum.EOF */
#define CODE_STOPPED 999     /* frmRun.AfterRun: run stopped by the user */

#define MAX_TEXT 1024
#define MAX_ANALYSES 256
#define MAX_WALLS 256
#define MAX_PANELS 4096
#define MAX_MATERIALS 256
#define SPRING_ELASTIC_TRACTION 1 /* SpringState.ElasticTraction */
#define COULOMB_PARAMS 3          /* Spring.GetNParam of a Coulomb spring */

typedef struct {
    int kind;
    char name[MAX_TEXT];
    char from[MAX_TEXT];
    int exec;
    int max_steps;
    int modes;
    int iterations;
    int joints;
    float frestart;
    float dir[3];
} analysis_t;

static struct {
    char model_id[MAX_TEXT];
    char work_dir[MAX_TEXT];
    int seismic_levels;
    int walls;
    int save_walls_shear;
    int count;
    analysis_t an[MAX_ANALYSES];
    int wall_id[MAX_WALLS];
    int panels;
    int panel_wall[MAX_PANELS];
    char panel_shearing[MAX_PANELS][64];
    int materials;
    char material_id[MAX_MATERIALS][64];
    char material_type[MAX_MATERIALS][64];
    int next;
    int mode;
} data;

static struct {
    cb_text out, out2, out2r, warn;
    cb_after_execution after_execution;
    cb_before_analysis before_analysis;
    cb_after_analysis after_analysis;
    cb_after_definition after_definition;
    cb_int2 set_error;
    cb_int progress_max;
    cb_after_step after_step;
    cb_after_iteration after_iteration;
    cb_after_step_mj after_step_mj;
    cb_after_storey after_storey;
    cb_specialize_section specialize_section;
    cb_void pause;
    cb_after_lability after_lability;
} cb;

static volatile int stop_requested;

/* Backslashes of Windows paths become slashes; the result is copied into out. */
static void native_path(char *out, size_t size, const char *dir, const char *name)
{
    size_t n;
    out[0] = '\0';
    if (dir && dir[0] && !(name && (name[0] == '/' || name[0] == '\\'))) {
        snprintf(out, size, "%s", dir);
        n = strlen(out);
        if (n > 0 && out[n - 1] != '/' && out[n - 1] != '\\' && n + 1 < size) {
            out[n] = '/';
            out[n + 1] = '\0';
        }
    }
    if (name) strncat(out, name, size - strlen(out) - 1);
    for (n = 0; out[n]; n++)
        if (out[n] == '\\') out[n] = '/';
}

static void underscores(char *s)
{
    for (; *s; s++)
        if (*s == ' ') *s = '_';
}

static char *trim(char *s)
{
    char *e;
    while (*s == ' ' || *s == '\t') s++;
    e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r' || e[-1] == '\n')) *--e = '\0';
    return s;
}

/* A list value is written in round brackets and a file name in double quotes: both are dropped. */
static char *unwrap(char *v)
{
    size_t n = strlen(v);
    if (n >= 2 && ((v[0] == '(' && v[n - 1] == ')') || (v[0] == '"' && v[n - 1] == '"'))) {
        v[n - 1] = '\0';
        v++;
    }
    return v;
}

static int count_list(const char *v)
{
    int n = 0, item = 0;
    for (; *v; v++) {
        if (*v == ',') {
            n += item;
            item = 0;
        } else if (*v != ' ') {
            item = 1;
        }
    }
    return n + item;
}

static void assign(const char *block, const char *item, analysis_t *a, const char *key, char *value)
{
    if (strcmp(block, "Model") == 0) {
        if (strcmp(key, "ID") == 0) snprintf(data.model_id, MAX_TEXT, "%s", value);
        else if (strcmp(key, "Seismic") == 0) data.seismic_levels = count_list(value);
        else if (strcmp(key, "SaveWallsShear") == 0) data.save_walls_shear = atoi(value) != 0;
        return;
    }
    if (strcmp(item, "Add") == 0 && strcmp(block, "Walls") == 0 && strcmp(key, "ID") == 0) {
        if (data.walls <= MAX_WALLS) data.wall_id[data.walls - 1] = atoi(value);
        return;
    }
    if (strcmp(item, "Add") == 0 && strcmp(block, "Panels") == 0 && data.panels > 0) {
        if (strcmp(key, "Wall") == 0) data.panel_wall[data.panels - 1] = atoi(value);
        else if (strcmp(key, "Shearing") == 0) snprintf(data.panel_shearing[data.panels - 1], 64, "%s", value);
        return;
    }
    if (strcmp(item, "Add") == 0 && strcmp(block, "Materials") == 0 && data.materials > 0) {
        if (strcmp(key, "ID") == 0) snprintf(data.material_id[data.materials - 1], 64, "%s", value);
        else if (strcmp(key, "Type") == 0) snprintf(data.material_type[data.materials - 1], 64, "%s", value);
        return;
    }
    if (a == NULL || strcmp(item, "Add") != 0) return;
    if (strcmp(key, "ID") == 0) snprintf(a->name, MAX_TEXT, "%s", value);
    else if (strcmp(key, "From") == 0 || strcmp(key, "State") == 0) snprintf(a->from, MAX_TEXT, "%s", value);
    else if (strcmp(key, "Exec") == 0) a->exec = atoi(value);
    else if (strcmp(key, "MaxSteps") == 0) a->max_steps = (int)atof(value);
    else if (strcmp(key, "NModes") == 0) a->modes = (int)atof(value);
    else if (strcmp(key, "NStepIteration") == 0) a->iterations = (int)atof(value);
    else if (strcmp(key, "Frestart") == 0) a->frestart = (float)atof(value);
    else if (strcmp(key, "Dir") == 0) sscanf(value, "%f,%f,%f", &a->dir[0], &a->dir[1], &a->dir[2]);
}

/* Reads the blocks "[Name]", the items "Verb {" ... "}" and the lines "Key = Value". */
static int read_data_file(const char *path)
{
    char line[4096], block[MAX_TEXT] = "", item[MAX_TEXT] = "";
    analysis_t *a = NULL;
    FILE *f = fopen(path, "r");
    if (!f) return -1;

    while (fgets(line, sizeof line, f)) {
        char *s = trim(line), *eq;
        size_t n = strlen(s);
        if (n == 0) continue;
        if (s[0] == '[' && s[n - 1] == ']') {
            s[n - 1] = '\0';
            snprintf(block, MAX_TEXT, "%s", s + 1);
            a = NULL;
        } else if (n >= 2 && s[n - 1] == '{') {
            s[n - 1] = '\0';
            snprintf(item, MAX_TEXT, "%s", trim(s));
            if (strcmp(item, "Add") == 0 && (strcmp(block, "Walls") == 0 || strcmp(block, "Vaults") == 0)) {
                data.walls++;
            } else if (strcmp(item, "Add") == 0 && strcmp(block, "Panels") == 0 && data.panels < MAX_PANELS) {
                data.panels++;
            } else if (strcmp(item, "Add") == 0 && strcmp(block, "Materials") == 0 && data.materials < MAX_MATERIALS) {
                data.materials++;
            } else if (strcmp(item, "Add") == 0 && data.count < MAX_ANALYSES &&
                       (strcmp(block, "Static") == 0 || strcmp(block, "Dynamic") == 0 || strcmp(block, "Modes") == 0)) {
                a = &data.an[data.count++];
                memset(a, 0, sizeof *a);
                a->kind = strcmp(block, "Static") == 0 ? ANALYSIS_STATIC
                        : strcmp(block, "Dynamic") == 0 ? ANALYSIS_DYNAMIC : ANALYSIS_MODAL;
                a->dir[0] = 1.0f;
            } else if (strcmp(item, "AddModelJoint") == 0 && a != NULL) {
                a->joints++;
            }
        } else if (strcmp(s, "}") == 0) {
            item[0] = '\0';
        } else if ((eq = strchr(s, '=')) != NULL) {
            *eq = '\0';
            assign(block, item, a, trim(s), unwrap(trim(eq + 1)));
        }
    }
    fclose(f);
    return 0;
}

/* The tag names a per-wall file when the wall is given: "<ID>.<analysis>.<wall>.<tag>". */
static FILE *open_wall_result(const analysis_t *a, const int *wall, const char *tag)
{
    char name[3 * MAX_TEXT], path[4 * MAX_TEXT], id[MAX_TEXT], an[MAX_TEXT];
    snprintf(id, MAX_TEXT, "%s", data.model_id);
    snprintf(an, MAX_TEXT, "%s", a->name);
    underscores(id);
    underscores(an);
    if (wall) snprintf(name, sizeof name, "%s.%s.%d.%s", id, an, *wall, tag);
    else snprintf(name, sizeof name, "%s.%s.%s", id, an, tag);
    native_path(path, sizeof path, data.work_dir, name);
    return fopen(path, "wb");
}

static FILE *open_result(const analysis_t *a, const char *tag)
{
    return open_wall_result(a, NULL, tag);
}

static void put_int(FILE *f, int32_t v) { fwrite(&v, sizeof v, 1, f); }
static void put_single(FILE *f, float v) { fwrite(&v, sizeof v, 1, f); }

static void write_terminator(const analysis_t *a, const char *tag, int steps)
{
    FILE *f = open_result(a, tag);
    if (!f) return;
    put_int(f, steps);
    put_int(f, EVENT_EOF);
    fclose(f);
}

static void write_gen(const analysis_t *a, int steps, int state)
{
    int s;
    FILE *f = open_result(a, "Gen.0.3do");
    if (!f) return;
    put_int(f, state);
    put_int(f, steps);
    for (s = 0; s < steps; s++) put_single(f, (float)(s + 1) / (float)steps);
    fclose(f);
}

static void write_modp(const analysis_t *a, int modes)
{
    int m, k;
    FILE *f = open_result(a, "ModP.3do");
    if (!f) return;
    for (m = 0; m < modes; m++) {
        put_single(f, 1.0f / (float)(m + 2));            /* period */
        for (k = 0; k < 9; k++) put_single(f, 0.0f);     /* masses, mass percentages, gammas */
    }
    fclose(f);
}

/* Shears grow linearly with pseudo-time t along the analysis direction; joints move t. */
static void write_3dj_step(FILE *f, const analysis_t *a, float t)
{
    int l, j, w;
    float v[3] = { 100.0f * t * a->dir[0], 100.0f * t * a->dir[1], 100.0f * t * a->dir[2] };
    for (l = 0; l < data.seismic_levels; l++) { put_single(f, v[0]); put_single(f, v[1]); put_single(f, v[2]); }
    put_single(f, v[0]); put_single(f, v[1]); put_single(f, v[2]);
    for (j = 0; j < a->joints; j++) put_single(f, t);
    if (data.save_walls_shear) {
        for (w = 0; w < data.walls; w++) {
            for (l = 0; l < data.seismic_levels; l++) { put_single(f, v[0]); put_single(f, v[1]); put_single(f, v[2]); }
            put_single(f, v[0]); put_single(f, v[1]); put_single(f, v[2]);
        }
    }
}

static int coulomb_shearing(int panel)
{
    int m;
    for (m = 0; m < data.materials; m++)
        if (strcmp(data.material_id[m], data.panel_shearing[panel]) == 0)
            return strcmp(data.material_type[m], "Coulomb") == 0;
    return 0;
}

/* The diagonal springs of each wall's panels: elongation 0.1 t and force 100 t, elastic. */
static void write_panel_springs(const analysis_t *a, int steps)
{
    int w, p, j, k, s;
    for (w = 0; w < data.walls && w < MAX_WALLS; w++) {
        FILE *f, *st;
        for (p = 0; p < data.panels && data.panel_wall[p] != data.wall_id[w]; p++) ;
        if (p == data.panels) continue;
        f = open_wall_result(a, &data.wall_id[w], "Pans.0.3do");
        st = open_wall_result(a, &data.wall_id[w], "PanSt.0.3do");
        for (s = 0; s < steps; s++) {
            float t = (float)(s + 1) / (float)steps;
            for (p = 0; p < data.panels; p++) {
                if (data.panel_wall[p] != data.wall_id[w]) continue;
                for (j = 0; j < 2; j++) {
                    if (f) {
                        put_single(f, 0.1f * t);
                        put_single(f, 100.0f * t);
                        if (coulomb_shearing(p)) for (k = 0; k < COULOMB_PARAMS; k++) put_single(f, 0.0f);
                    }
                    if (st) put_int(st, SPRING_ELASTIC_TRACTION);
                }
            }
        }
        if (f) fclose(f);
        if (st) fclose(st);
    }
}

static void report(const char *text)
{
    if (cb.out) cb.out(text, 0.0f);
}

/* Runs one analysis; returns 0 when it was stopped before its last step. */
static int run_analysis(analysis_t *a)
{
    char name[MAX_TEXT], text[2 * MAX_TEXT];
    int steps, s, l, done = 0, state;
    FILE *dj = NULL;

    snprintf(name, MAX_TEXT, "%s", a->name);
    underscores(name);
    steps = a->kind == ANALYSIS_MODAL ? a->modes : a->max_steps;
    if (steps < 1) steps = 1;

    if (cb.after_definition)
        cb.after_definition(name, a->kind == ANALYSIS_MODAL ? "Modal" : a->kind == ANALYSIS_DYNAMIC ? "Dynamic" : "Static",
                            a->from, "", steps, 1);
    if (cb.before_analysis) cb.before_analysis(name, steps, a->frestart);
    snprintf(text, sizeof text, "Analysis %s: stand-in run of %d steps (no finite-element solution).", name, steps);
    report(text);

    if (a->kind != ANALYSIS_MODAL) dj = open_result(a, "3dj");
    if (dj) for (s = 0; s < a->joints; s++) put_single(dj, 1.0f);

    for (s = 0; s < steps; s++) {
        float t = (float)(s + 1) / (float)steps;
        if (stop_requested) break;
        if (cb.after_iteration) cb.after_iteration(1, a->iterations > 0 ? a->iterations : 1, t);
        if (dj) write_3dj_step(dj, a, t);
        for (l = 0; l < data.seismic_levels; l++)
            if (cb.after_storey) cb.after_storey(100.0f * t * a->dir[0], 100.0f * t * a->dir[1], 100.0f * t * a->dir[2], l);
        if (a->joints > 0 && cb.after_step_mj) cb.after_step_mj(0, t);
        if (cb.after_step)
            cb.after_step(s + 1, 100.0f * t * a->dir[0], 100.0f * t * a->dir[1], 100.0f * t * a->dir[2], 100.0f, t);
        done++;
    }
    if (dj) fclose(dj);

    state = done == steps ? STATE_EXECUTED : STATE_INCOMPLETE;
    if (done > 0) {
        write_gen(a, done, state);
        if (a->kind == ANALYSIS_MODAL) {
            write_modp(a, done);
        } else {
            write_terminator(a, "3de", done);
            write_terminator(a, "3dn", done);
            write_panel_springs(a, done);
        }
    }
    if (cb.after_analysis) cb.after_analysis(name, done, state, END_COMPLETED);
    return done == steps;
}

/* Runs the analyses left from data.next on; ends with AfterExecution. */
static int run_pending(void)
{
    char id[MAX_TEXT];
    int total = 0, i;

    for (i = data.next; i < data.count; i++)
        if (data.an[i].exec)
            total += data.an[i].kind == ANALYSIS_MODAL ? (data.an[i].modes > 0 ? data.an[i].modes : 1)
                                                        : (data.an[i].max_steps > 0 ? data.an[i].max_steps : 1);
    if (cb.progress_max) cb.progress_max(total);

    while (data.next < data.count) {
        analysis_t *a = &data.an[data.next++];
        if (!a->exec) continue;
        if (stop_requested || !run_analysis(a)) {
            snprintf(id, MAX_TEXT, "%s", data.model_id);
            if (cb.after_execution) cb.after_execution(CODE_STOPPED, id, data.work_dir);
            return 1;
        }
    }
    snprintf(id, MAX_TEXT, "%s", data.model_id);
    if (cb.after_execution) cb.after_execution(0, id, data.work_dir);
    return 0;
}

EXPORT int run(const char *DataFilePath, const char *DataFileName, const char *WorkDir,
               cb_text Addr, cb_text Addr2, cb_text Addr2R, cb_text AddrW,
               cb_after_execution AddrAfterExecution, cb_before_analysis AddrBeforeAnalysis,
               cb_after_analysis AddrAfterAnalysis, cb_after_definition AddrAfterAnalysisDefinition,
               cb_int2 AddrSetError, cb_int AddrProgressMax, cb_after_step AddrAfterStep,
               cb_after_iteration AddrAfterIteration, cb_after_step_mj AddrAfterStepMJ,
               cb_after_storey AddrAfterStorey, cb_specialize_section AddrSpecializeSection,
               cb_void AddrPause, cb_after_lability AddrAfterLability, int Mode)
{
    char path[4 * MAX_TEXT], text[5 * MAX_TEXT];
    const char *slash;

    cb.out = Addr; cb.out2 = Addr2; cb.out2r = Addr2R; cb.warn = AddrW;
    cb.after_execution = AddrAfterExecution; cb.before_analysis = AddrBeforeAnalysis;
    cb.after_analysis = AddrAfterAnalysis; cb.after_definition = AddrAfterAnalysisDefinition;
    cb.set_error = AddrSetError; cb.progress_max = AddrProgressMax; cb.after_step = AddrAfterStep;
    cb.after_iteration = AddrAfterIteration; cb.after_step_mj = AddrAfterStepMJ;
    cb.after_storey = AddrAfterStorey; cb.specialize_section = AddrSpecializeSection;
    cb.pause = AddrPause; cb.after_lability = AddrAfterLability;

    memset(&data, 0, sizeof data);
    stop_requested = 0;
    data.mode = Mode;
    native_path(data.work_dir, MAX_TEXT, WorkDir, "");
    native_path(path, sizeof path, DataFilePath, DataFileName);

    report("3DMSolver stand-in: reads the data file and writes placeholder results; it solves nothing.");
    if (read_data_file(path) != 0) {
        snprintf(text, sizeof text, "Data file not found: %s", path);
        if (cb.warn) cb.warn(text, 0.0f);
        if (cb.set_error) cb.set_error(1, 0);
        return -1;
    }
    if (data.model_id[0] == '\0') {
        /* no model ID: the data file's own name, without folder and extension */
        slash = strrchr(path, '/');
        snprintf(data.model_id, MAX_TEXT, "%s", slash ? slash + 1 : path);
        if (strrchr(data.model_id, '.')) *strrchr(data.model_id, '.') = '\0';
    }
    snprintf(text, sizeof text, "Model %s: %d walls, %d seismic levels, %d analyses.",
             data.model_id, data.walls, data.seismic_levels, data.count);
    if (cb.out2) cb.out2(text, 0.0f);

    /* Info (0), Geometry (1) and Generate (2) only read the model; Run (9) and Debug (-1) run it. */
    if (Mode >= 0 && Mode <= 2) return 0;
    return run_pending();
}

/* Called from another thread: the running analysis stops after its current step, and the
   analyses left wait for StartNextAnalysis. */
EXPORT int StopAnalysis(int stop_analisys)
{
    stop_requested = stop_analisys != 0;
    return 0;
}

/* Goes on with the analyses that a stopped run left, with the callbacks that run was given.
   Returns 0 when all ran, 1 when stopped again, -1 when nothing was left. */
EXPORT int StartNextAnalysis(void)
{
    if (data.next >= data.count) return -1;
    stop_requested = 0;
    return run_pending();
}

/* The stand-in has no plastic section model: the moments are taken and left unused. */
EXPORT int SetSectionMp(const char *SectionName, float Mp2Pos, float Mp2Neg, float Mp3Pos, float Mp3Neg)
{
    (void)SectionName; (void)Mp2Pos; (void)Mp2Neg; (void)Mp3Pos; (void)Mp3Neg;
    return 0;
}

/* Version 1.00 of the stand-in; slvr's Declare reads a 64-bit value, 020's (_ver@0) a 32-bit. */
EXPORT int64_t ver(void) { return 100; }
EXPORT int32_t ver_at0(void) { return 100; }

/* 020 declares the file names Unicode (UTF-16), slvr ANSI: a zero second byte tells UTF-16. */
static void file_name(char *out, size_t size, const void *in, int len)
{
    const unsigned char *b = (const unsigned char *)in;
    size_t n = 0;
    int i;
    if (len > 1 && b[1] == 0) {
        const uint16_t *w = (const uint16_t *)in;
        for (i = 0; i < len && w[i] && n + 4 < size; i++) {
            uint16_t c = w[i];
            if (c < 0x80) out[n++] = (char)c;
            else if (c < 0x800) { out[n++] = (char)(0xC0 | (c >> 6)); out[n++] = (char)(0x80 | (c & 0x3F)); }
            else { out[n++] = (char)(0xE0 | (c >> 12)); out[n++] = (char)(0x80 | ((c >> 6) & 0x3F)); out[n++] = (char)(0x80 | (c & 0x3F)); }
        }
        out[n] = '\0';
    } else {
        snprintf(out, size, "%.*s", len, (const char *)in);
    }
    for (n = 0; out[n]; n++)
        if (out[n] == '\\') out[n] = '/';
}

/* The out-of-plane kinematics: no mechanism is found, so the result file is written empty and
   Kinematics.LoadKins reads no kinematism. Returns -1 when the input file is missing. */
EXPORT int runkinematics(const void *InFile, int L1, const void *OutFile, int L2)
{
    char in[MAX_TEXT], out[MAX_TEXT];
    FILE *f;
    file_name(in, sizeof in, InFile, L1);
    file_name(out, sizeof out, OutFile, L2);
    f = fopen(in, "r");
    if (!f) return -1;
    fclose(f);
    f = fopen(out, "w");
    if (!f) return -1;
    fclose(f);
    return 0;
}
