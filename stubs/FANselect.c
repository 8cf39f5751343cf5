/* Stand-in for FANselect.dll, the fan-selection engine that can't be had here. It is not the real
   engine: it holds a small table of six fans, has no real product data, and its sign-in passes any
   non-empty username and password. Built as libFANselect.so, which Mono loads for FANselect.dll.
   ZAJsonRequestW takes a UTF-16 JSON request and returns a UTF-16 JSON reply that stays valid
   until the next call. Commands: status, search, select, nominal_values. */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct {
    const char *article_no, *type, *family;
    int size;
    double qmax, pmax;      /* straight-line curve: free-blowing airflow in m3/h, shut-off pressure in Pa */
    double efficiency;      /* 0: not known */
    double voltage, speed, power, current; /* nominal: V, 1/min, W, A */
} Fan;

static const Fan fans[] = {
    {"114711", "FE2-400", "PF_00", 400, 5000, 200, 0.55, 400, 1380, 370, 0.85},
    {"114712", "FE4-400", "PF_00", 400, 4000, 150, 0, 230, 1320, 250, 1.1},
    {"114713", "FK2-400", "PF_00", 400, 2500, 150, 0.5, 230, 1250, 180, 0.8},
    {"114714", "FN3-400", "PF_00", 400, 6000, 90, 0.45, 230, 900, 120, 0.55},
    {"114720", "FE2-500", "PF_00", 500, 8000, 300, 0.6, 400, 1400, 750, 1.5},
    {"214711", "RH-400", "PF_01", 400, 6000, 250, 0.65, 400, 1450, 550, 1.05},
};
#define FANS (int)(sizeof fans / sizeof fans[0])

static int found[FANS], rows = -1; /* the rows of the last search; -1: none held */
static double found_qv, found_psf;

static double pressure(const Fan *f, double qv) { return f->pmax * (1 - qv / f->qmax); }

/* Copies the value of 'key' or "key" in the request into val (quoted or bare); "" when missing. */
static void get(const char *req, const char *key, char *val) {
    size_t k = strlen(key), n = 0;
    for (const char *p = req; (p = strstr(p, key)) != NULL; p += k) {
        const char *q = p + k;
        if (p == req || (p[-1] != '\'' && p[-1] != '"') || *q++ != p[-1]) continue;
        while (isspace((unsigned char)*q)) q++;
        if (*q++ != ':') continue;
        while (isspace((unsigned char)*q)) q++;
        char end = (*q == '\'' || *q == '"') ? *q++ : 0;
        while (*q && n < 255 && (end ? *q != end : !strchr(",} \t\r\n", *q))) val[n++] = *q++;
        break;
    }
    val[n] = 0;
}

static int row(char *out, int i) {
    const Fan *f = &fans[found[i]];
    int n = sprintf(out, "{\"ARTICLE_NO\": \"%s\", \"TYPE\": \"%s\"", f->article_no, f->type);
    if (f->efficiency > 0)
        n += sprintf(out + n, ", \"ZA_P1\": %.0f, \"ZA_PSYS\": %g", found_qv / 3600 * found_psf / f->efficiency,
                     pressure(f, found_qv));
    return n + sprintf(out + n, "}");
}

const uint16_t *ZAJsonRequestW(const uint16_t *request) {
    static char req[4096], out[4096];
    static uint16_t reply[4096];
    char cmd[256], user[256], pass[256], family[256], size[256], psf[256], qv[256], tolerance[256], param[256];
    size_t n;
    for (n = 0; request && request[n] && n < sizeof req - 1; n++) req[n] = request[n] < 128 ? (char)request[n] : '?';
    req[n] = 0;
    get(req, "cmd", cmd);
    get(req, "cmd_param", param);
    int index = *param ? atoi(param) : -1;

    if (!strcmp(cmd, "status")) {
        sprintf(out, "{\"FANS\": %d, \"SEARCH_ROWS\": %d}", FANS, rows < 0 ? 0 : rows);
    } else if (!strcmp(cmd, "search")) {
        get(req, "username", user);
        get(req, "password", pass);
        get(req, "spec_products", family);
        get(req, "fan_size", size);
        get(req, "psf", psf);
        get(req, "qv", qv);
        get(req, "reserve_search_tolerance", tolerance);
        rows = -1;
        if (!*user || !*pass) {
            strcpy(out, "{\"ERROR\": \"sign-in failed: username and password are required\"}");
        } else {
            found_qv = atof(qv);
            found_psf = atof(psf);
            double least = found_psf * (1 - atof(tolerance) / 100);
            rows = 0;
            for (int i = 0; i < FANS; i++)
                if (!strcmp(fans[i].family, family) && fans[i].size == atoi(size) && pressure(&fans[i], found_qv) >= least)
                    found[rows++] = i;
            int len = sprintf(out, "[");
            for (int i = 0; i < rows; i++) {
                len += sprintf(out + len, "%s", i ? ", " : "");
                len += row(out + len, i);
            }
            sprintf(out + len, "]");
        }
    } else if (!strcmp(cmd, "select") || !strcmp(cmd, "nominal_values")) {
        if (rows < 0) {
            strcpy(out, "{\"ERROR\": \"no search held\"}");
        } else if (index < 0 || index >= rows) {
            sprintf(out, "{\"ERROR\": \"cmd_param out of range: %d rows held\"}", rows);
        } else if (!strcmp(cmd, "select")) {
            row(out, index);
        } else {
            const Fan *f = &fans[found[index]];
            sprintf(out, "{\"ARTICLE_NO\": \"%s\", \"NOMINAL_VOLTAGE\": %g, \"NOMINAL_SPEED\": %g, \"NOMINAL_POWER\": %g, "
                    "\"NOMINAL_CURRENT\": %g}", f->article_no, f->voltage, f->speed, f->power, f->current);
        }
    } else {
        strcpy(out, "{\"ERROR\": \"unknown cmd\"}");
    }
    for (n = 0; out[n]; n++) reply[n] = (unsigned char)out[n];
    reply[n] = 0;
    return reply;
}
