/* Stand-in for sftwave.dll, the native wave renderer that cls_graphic and mbUSBDLL call. It
 * accepts every call and keeps the graphs, their channels and each channel's data count; it draws
 * nothing (the terminal's chart shows the measurement). */
#include <string.h>

#define GRAPHS 8
#define CHANNELS 8

static struct graph {
    int id, width, height, scan_mode, max_show, refresh;
    struct channel { int id, freq; long count; char name[32]; } ch[CHANNELS];
} graphs[GRAPHS];

static struct graph *graph(int id)
{
    int i;
    for (i = 0; i < GRAPHS; i++) if (graphs[i].id == id && id) return &graphs[i];
    return NULL;
}

static struct channel *channel(int g, int id)
{
    struct graph *p = graph(g);
    int i;
    for (i = 0; p && i < CHANNELS; i++) if (p->ch[i].id == id && p->ch[i].freq) return &p->ch[i];
    return NULL;
}

void sftw_initWave(void) { memset(graphs, 0, sizeof graphs); }
void sftw_release(void) { memset(graphs, 0, sizeof graphs); }

int sftw_addGraph(int id, void *hwnd, int width, int height)
{
    struct graph *p = graph(id) ? graph(id) : graph(0);
    int i;
    for (i = 0; !p && i < GRAPHS; i++) if (!graphs[i].id) p = &graphs[i];
    if (!p || !id) return 0;
    memset(p, 0, sizeof *p);
    p->id = id;
    p->width = width;
    p->height = height;
    return 1;
}

void sftw_deleteGraph(int id)
{
    struct graph *p = graph(id);
    if (p) memset(p, 0, sizeof *p);
}

int sftw_addCH_Extend(int g, int id, const char *name, int freq, int left_axis, int bottom_axis)
{
    struct graph *p = graph(g);
    struct channel *c = channel(g, id);
    int i;
    for (i = 0; p && !c && i < CHANNELS; i++) if (!p->ch[i].freq) c = &p->ch[i];
    if (!c) return 0;
    c->id = id;
    c->freq = freq > 0 ? freq : 1;
    c->count = 0;
    strncpy(c->name, name ? name : "", sizeof c->name - 1);
    return 1;
}

int sftw_addCH(int g, int id, const char *name, int freq) { return sftw_addCH_Extend(g, id, name, freq, 0, 0); }

void sftw_deleteCH(int g, int id)
{
    struct channel *c = channel(g, id);
    if (c) memset(c, 0, sizeof *c);
}

void sftw_clearData(int g)
{
    struct graph *p = graph(g);
    int i;
    for (i = 0; p && i < CHANNELS; i++) p->ch[i].count = 0;
}

void sftw_addData(int g, int id, int *data, int len)
{
    struct channel *c = channel(g, id);
    if (c && len > 0) c->count += len;
}

void sftw_setScanMode(int g, int mode, int max_show)
{
    struct graph *p = graph(g);
    if (p) { p->scan_mode = mode; p->max_show = max_show; }
}

void sftw_enableRefresh(int g, int enable)
{
    struct graph *p = graph(g);
    if (p) p->refresh = enable;
}

void sftw_resize(int g, int width, int height)
{
    struct graph *p = graph(g);
    if (p) { p->width = width; p->height = height; }
}

/* Display settings: accepted, nothing is drawn. */
void sftw_showGrid(int g, int show) {}
void sftw_showRuler(int g, int mask, int show, int show_tick) {}
void sftw_setCHColor(int g, int ch, int color_id, int color) {}
void sftw_layoutView(int g, int mode) {}
void sftw_autoY(int g, int ch, int on) {}
void sftw_setRange_Y(int g, int ch, int min, int max) {}
void sftw_setRange_Y2(int g, int ch, int min, int max, int min_range) {}
void sftw_setCenterYFixed(int g, int ch, double y) {}
void sftw_setAutoYMode(int g, int ch, int mode) {}
void sftw_resetYMinMax(int g, int ch) {}
void sftw_enableZoom(int g, int enable) {}
void sftw_setScanWidth(int g, int ch, int width) {}
void sftw_setWaveWidth(int g, int ch, int width) {}
