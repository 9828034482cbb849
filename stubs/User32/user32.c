/*
 * Stand-in for the Windows window manager library user32.dll, in C because it replaces a native
 * Windows DLL. 012 Monitor's DialogWatcher reaches it under Mono through the <dllmap> in
 * Monitor.dll.config. It keeps a table of top-level windows (title, class) and their child
 * controls (class, text, id), which the calls User32.vb declares read; a WH_CBT hook is kept and
 * called with HCBT_ACTIVATE when a window is added; PostMessage records the last message.
 * StubAddWindow and StubPostedMessage are for tests only: nothing in the project calls them.
 */
#include <pthread.h>
#include <stdint.h>
#include <string.h>

#define MAX_WINDOWS 1024
#define MAX_HOOKS 16
#define WH_CBT 5
#define HCBT_ACTIVATE 5
#define WM_GETTEXT 0x000D

typedef int (*HOOKPROC)(int nCode, intptr_t wParam, intptr_t lParam);
typedef int (*WNDENUMPROC)(intptr_t hwnd, int lParam);

struct window {
    char title[256];
    char cls[64];
    int id;
    intptr_t parent;
    int posted, msg, wparam;
};

/* handle = index + 1 into windows */
static struct window windows[MAX_WINDOWS];
static int nwindows;
/* hook chain, newest last; a hook handle is its sequence number */
static HOOKPROC hookprocs[MAX_HOOKS];
static intptr_t hookids[MAX_HOOKS];
static int nhooks;
static intptr_t nexthookid = 0x100;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static struct window *win(intptr_t h)
{
    return (h >= 1 && h <= nwindows) ? &windows[h - 1] : NULL;
}

static int copytext(const char *src, char *dst, int max)
{
    int n;
    if (dst == NULL || max <= 0) return 0;
    n = (int)strlen(src);
    if (n > max - 1) n = max - 1;
    memcpy(dst, src, n);
    dst[n] = 0;
    return n;
}

static intptr_t addwindow(const char *title, const char *cls, intptr_t parent, int id)
{
    struct window *w;
    if (nwindows >= MAX_WINDOWS) return 0;
    w = &windows[nwindows++];
    memset(w, 0, sizeof *w);
    copytext(title ? title : "", w->title, sizeof w->title);
    copytext(cls ? cls : "", w->cls, sizeof w->cls);
    w->parent = parent;
    w->id = id;
    return nwindows;
}

/* calls the hook at 1-based chain position pos (the newest is nhooks); 0 when there is none */
static int callhook(int pos, int nCode, intptr_t wParam, intptr_t lParam)
{
    HOOKPROC proc = NULL;
    pthread_mutex_lock(&lock);
    if (pos > 0 && pos <= nhooks) proc = hookprocs[pos - 1];
    pthread_mutex_unlock(&lock);
    return proc ? proc(nCode, wParam, lParam) : 0;
}

int EnumWindows(WNDENUMPROC proc, int lParam)
{
    intptr_t list[MAX_WINDOWS];
    int i, n = 0;
    pthread_mutex_lock(&lock);
    for (i = 0; i < nwindows; i++)
        if (windows[i].parent == 0) list[n++] = i + 1;
    pthread_mutex_unlock(&lock);
    for (i = 0; i < n; i++)
        if (!proc(list[i], lParam)) break;
    return 1;
}

static int readfield(intptr_t h, int title, char *buf, int max)
{
    int n = 0;
    struct window *w;
    pthread_mutex_lock(&lock);
    w = win(h);
    if (w) n = copytext(title ? w->title : w->cls, buf, max);
    else if (buf && max > 0) buf[0] = 0;
    pthread_mutex_unlock(&lock);
    return n;
}

int GetWindowText(intptr_t h, char *buf, int max) { return readfield(h, 1, buf, max); }
int GetClassName(intptr_t h, char *buf, int max) { return readfield(h, 0, buf, max); }

intptr_t FindWindowEx(intptr_t parent, intptr_t after, const char *cls, const char *title)
{
    intptr_t found = 0;
    int i;
    pthread_mutex_lock(&lock);
    for (i = after > 0 ? (int)after : 0; i < nwindows && !found; i++) {
        struct window *w = &windows[i];
        if (w->parent == parent && (cls == NULL || strcmp(cls, w->cls) == 0) &&
            (title == NULL || strcmp(title, w->title) == 0))
            found = i + 1;
    }
    pthread_mutex_unlock(&lock);
    return found;
}

int GetDlgCtrlID(intptr_t h)
{
    int id = 0;
    pthread_mutex_lock(&lock);
    if (win(h)) id = win(h)->id;
    pthread_mutex_unlock(&lock);
    return id;
}

intptr_t SendMessage(intptr_t h, int msg, int wParam, char *lParam)
{
    return msg == WM_GETTEXT ? readfield(h, 1, lParam, wParam) : 0;
}

int PostMessage(intptr_t h, int msg, int wParam, int lParam)
{
    struct window *w;
    (void)lParam;
    pthread_mutex_lock(&lock);
    w = win(h);
    if (w) {
        w->posted++;
        w->msg = msg;
        w->wparam = wParam;
    }
    pthread_mutex_unlock(&lock);
    return w != NULL;
}

intptr_t SetWindowsHookEx(int idHook, HOOKPROC proc, intptr_t hMod, int threadId)
{
    intptr_t id = 0;
    (void)hMod;
    (void)threadId;
    pthread_mutex_lock(&lock);
    if (idHook == WH_CBT && proc && nhooks < MAX_HOOKS) {
        hookprocs[nhooks] = proc;
        id = hookids[nhooks++] = nexthookid++;
    }
    pthread_mutex_unlock(&lock);
    return id;
}

static int hookindex(intptr_t hhk)
{
    int i;
    for (i = 0; i < nhooks; i++)
        if (hookids[i] == hhk) return i;
    return -1;
}

int UnhookWindowsHookEx(intptr_t hhk)
{
    int i;
    pthread_mutex_lock(&lock);
    i = hookindex(hhk);
    if (i >= 0) {
        memmove(&hookprocs[i], &hookprocs[i + 1], (nhooks - i - 1) * sizeof hookprocs[0]);
        memmove(&hookids[i], &hookids[i + 1], (nhooks - i - 1) * sizeof hookids[0]);
        nhooks--;
    }
    pthread_mutex_unlock(&lock);
    return i >= 0;
}

int CallNextHookEx(intptr_t hhk, int nCode, intptr_t wParam, intptr_t lParam)
{
    int i;
    pthread_mutex_lock(&lock);
    i = hookindex(hhk);
    pthread_mutex_unlock(&lock);
    return i > 0 ? callhook(i, nCode, wParam, lParam) : 0;
}

/* Test only: adds a top-level window with its controls, then activates it through the hooks. */
intptr_t StubAddWindow(const char *title, const char *cls, int count,
                       const char **ctlClasses, const char **ctlTexts, const int *ids)
{
    intptr_t h;
    int i, top;
    pthread_mutex_lock(&lock);
    h = addwindow(title, cls, 0, 0);
    for (i = 0; h && i < count; i++)
        addwindow(ctlTexts[i], ctlClasses[i], h, ids[i]);
    top = nhooks;
    pthread_mutex_unlock(&lock);
    if (h) callhook(top, HCBT_ACTIVATE, h, 0);
    return h;
}

/* Test only: how many messages were posted to a window, and the last one. */
int StubPostedMessage(intptr_t h, int *msg, int *wParam)
{
    int n = 0;
    pthread_mutex_lock(&lock);
    if (win(h)) {
        n = win(h)->posted;
        *msg = win(h)->msg;
        *wParam = win(h)->wparam;
    }
    pthread_mutex_unlock(&lock);
    return n;
}
