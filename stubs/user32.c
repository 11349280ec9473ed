/* user32.c: stand-in for the Windows user32.dll, for running CaptureSaveAs under Mono/X11.
 * Mono loads "user32.dll" as libuser32.so; strings arrive as UTF-8. A window handle is an X
 * window, and a message is posted to a form as a ClientMessage of type _SWF_PostMessageAtom
 * with data.l = {hwnd, msg, wParam, lParam}, which Mono hands to the form's WndProc.
 * The library has its own Display connection ($DISPLAY), used by one thread of its own only:
 * that thread serves clipboard listeners and hotkeys and runs each call's X work for it.
 * Build: gcc -shared -fPIC -O2 -o libuser32.so user32.c -lX11 -lXfixes -lpthread */
#define _POSIX_C_SOURCE 200809L /* strndup */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/Xatom.h>
#include <X11/keysym.h>
#include <X11/extensions/Xfixes.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define WM_HOTKEY 0x312
#define WM_CLIPBOARDUPDATE 0x31D
#define MAX_ENTRIES 16

typedef struct {
	Window hwnd;
	int id, mods, vk;
	KeyCode code;
	unsigned int mask;
} HotKey;

/* A call's arguments, handed to the library's thread, and the title it finds. */
typedef struct {
	Window hwnd;
	int id, mods, vk;
	long msg, wparam, lparam;
	const char *cls, *name;
	char *title;
} Call;

static pthread_once_t once = PTHREAD_ONCE_INIT;
static pthread_mutex_t calls = PTHREAD_MUTEX_INITIALIZER; /* one call at a time */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;  /* guards job, job_call, job_result */
static pthread_cond_t done = PTHREAD_COND_INITIALIZER;
static long (*job)(Call *);
static Call *job_call;
static long job_result;
static int wake[2]; /* pipe: a job is waiting */

/* Used by the library's thread only, after init. */
static Display *dpy;
static int fixes_event;
static Atom post_atom, net_wm_name;
static Window listeners[MAX_ENTRIES];
static int n_listeners;
static HotKey hotkeys[MAX_ENTRIES];
static int n_hotkeys;
static int x_error;
static int (*prev_handler)(Display *, XErrorEvent *);

/* Errors on our connection are noted, not fatal; those of other connections (Mono's) go on
 * to the handler that was there before. */
static int on_error(Display *d, XErrorEvent *e)
{
	if (d != dpy)
		return prev_handler ? prev_handler(d, e) : 0;
	x_error = e->error_code;
	return 0;
}

static void post(Window hwnd, long msg, long wparam, long lparam)
{
	XEvent ev;

	memset(&ev, 0, sizeof ev);
	ev.xclient.type = ClientMessage;
	ev.xclient.window = hwnd;
	ev.xclient.message_type = post_atom;
	ev.xclient.format = 32;
	ev.xclient.data.l[0] = (long)hwnd;
	ev.xclient.data.l[1] = msg;
	ev.xclient.data.l[2] = wparam;
	ev.xclient.data.l[3] = lparam;
	XSendEvent(dpy, hwnd, False, NoEventMask, &ev);
	XSync(dpy, False);
}

static void handle(XEvent *ev)
{
	unsigned int mask;
	int i;

	if (ev->type == fixes_event + XFixesSelectionNotify) {
		/* A copy under Mono first empties the clipboard (owner None), then takes it: like
		 * Windows, that is one update. */
		if (((XFixesSelectionNotifyEvent *)ev)->owner == None)
			return;
		for (i = 0; i < n_listeners; i++)
			post(listeners[i], WM_CLIPBOARDUPDATE, 0, 0);
	} else if (ev->type == KeyPress) {
		mask = ev->xkey.state & (ShiftMask | ControlMask | Mod1Mask);
		for (i = 0; i < n_hotkeys; i++)
			if (hotkeys[i].code == ev->xkey.keycode && hotkeys[i].mask == mask)
				post(hotkeys[i].hwnd, WM_HOTKEY, hotkeys[i].id,
				     hotkeys[i].mods | (long)hotkeys[i].vk << 16);
	}
}

static void *event_loop(void *arg)
{
	struct pollfd fds[2];
	XEvent ev;
	char c;

	(void)arg;
	fds[0].fd = ConnectionNumber(dpy);
	fds[1].fd = wake[0];
	fds[0].events = fds[1].events = POLLIN;
	for (;;) {
		while (XPending(dpy)) {
			XNextEvent(dpy, &ev);
			handle(&ev);
		}
		if (poll(fds, 2, -1) > 0 && (fds[1].revents & POLLIN) && read(wake[0], &c, 1) == 1) {
			pthread_mutex_lock(&lock);
			job_result = job(job_call);
			job = NULL;
			pthread_cond_signal(&done);
			pthread_mutex_unlock(&lock);
		}
	}
	return NULL;
}

static void init(void)
{
	pthread_t thread;
	int error_base;

	dpy = XOpenDisplay(NULL);
	if (!dpy || pipe(wake) != 0) {
		dpy = NULL;
		return;
	}
	prev_handler = XSetErrorHandler(on_error);
	post_atom = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
	net_wm_name = XInternAtom(dpy, "_NET_WM_NAME", False);
	if (XFixesQueryExtension(dpy, &fixes_event, &error_base))
		XFixesSelectSelectionInput(dpy, DefaultRootWindow(dpy),
		                           XInternAtom(dpy, "CLIPBOARD", False),
		                           XFixesSetSelectionOwnerNotifyMask);
	XSync(dpy, False);
	pthread_create(&thread, NULL, event_loop, NULL);
	pthread_detach(thread);
}

/* Runs fn(call) on the library's thread and returns its result; 0 without a display. */
static long run(long (*fn)(Call *), Call *call)
{
	long result;

	pthread_once(&once, init);
	if (!dpy)
		return 0;
	pthread_mutex_lock(&calls);
	pthread_mutex_lock(&lock);
	job = fn;
	job_call = call;
	if (write(wake[1], "", 1) == 1)
		while (job)
			pthread_cond_wait(&done, &lock);
	result = job ? 0 : job_result;
	job = NULL;
	pthread_mutex_unlock(&lock);
	pthread_mutex_unlock(&calls);
	return result;
}

/* The title of w (_NET_WM_NAME, else WM_NAME) as a malloc'ed string, or NULL. */
static char *title_of(Window w)
{
	Atom props[2] = { net_wm_name, XA_WM_NAME }, type;
	int i, format;
	unsigned long n, after;
	unsigned char *data;
	char *s = NULL;

	for (i = 0; i < 2 && !s; i++) {
		data = NULL;
		if (XGetWindowProperty(dpy, w, props[i], 0, 4096, False, AnyPropertyType, &type,
		                       &format, &n, &after, &data) == Success && data && format == 8)
			s = strndup((char *)data, n);
		if (data)
			XFree(data);
	}
	return s;
}

/* Depth-first search under w for a window titled name (any title when NULL) whose WM_CLASS
 * class is cls (any when NULL), not looking below titled windows (a form's controls have
 * titles too). Returns that window's first child (the form's Handle), or the window itself
 * when it has none; 0 when none matches. */
static Window find(Window w, const char *cls, const char *name)
{
	Window root, parent, *kids = NULL, found = None;
	unsigned int n = 0, i;
	XClassHint hint = { NULL, NULL };
	char *title = title_of(w);
	int match = title && (!name || strcmp(title, name) == 0);

	if (match && cls)
		match = XGetClassHint(dpy, w, &hint) && strcmp(hint.res_class, cls) == 0;
	if (hint.res_name)
		XFree(hint.res_name);
	if (hint.res_class)
		XFree(hint.res_class);
	if (XQueryTree(dpy, w, &root, &parent, &kids, &n)) {
		if (match)
			found = n ? kids[0] : w;
		for (i = 0; i < n && !title && !found; i++)
			found = find(kids[i], cls, name);
		if (kids)
			XFree(kids);
	}
	free(title);
	return found;
}

static void grab(KeyCode code, unsigned int mask, int on)
{
	static const unsigned int locks[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };
	Window root = DefaultRootWindow(dpy);
	int i;

	for (i = 0; i < 4; i++) {
		if (on)
			XGrabKey(dpy, code, mask | locks[i], root, False, GrabModeAsync, GrabModeAsync);
		else
			XUngrabKey(dpy, code, mask | locks[i], root);
	}
	XSync(dpy, False);
}

/* Windows virtual-key code to X keysym: A-Z, 0-9, F1-F12 and a few keys of the edit block. */
static KeySym keysym_of(int vk)
{
	if (vk >= 0x41 && vk <= 0x5A)
		return XK_a + (vk - 0x41);
	if (vk >= 0x30 && vk <= 0x39)
		return XK_0 + (vk - 0x30);
	if (vk >= 0x70 && vk <= 0x7B)
		return XK_F1 + (vk - 0x70);
	switch (vk) {
	case 0x13: return XK_Pause;
	case 0x20: return XK_space;
	case 0x21: return XK_Prior;
	case 0x22: return XK_Next;
	case 0x23: return XK_End;
	case 0x24: return XK_Home;
	case 0x2D: return XK_Insert;
	case 0x2E: return XK_Delete;
	}
	return NoSymbol;
}

static long add_listener(Call *c)
{
	int i;

	for (i = 0; i < n_listeners && listeners[i] != c->hwnd; i++)
		;
	if (i == n_listeners && n_listeners < MAX_ENTRIES)
		listeners[n_listeners++] = c->hwnd;
	return i < MAX_ENTRIES;
}

static long remove_listener(Call *c)
{
	int i;

	for (i = 0; i < n_listeners && listeners[i] != c->hwnd; i++)
		;
	if (i < n_listeners)
		listeners[i] = listeners[--n_listeners];
	return 1;
}

static long register_hotkey(Call *c)
{
	KeySym sym = keysym_of(c->vk);
	KeyCode code = sym == NoSymbol ? 0 : XKeysymToKeycode(dpy, sym);
	unsigned int mask = (c->mods & 1 ? Mod1Mask : 0) | (c->mods & 2 ? ControlMask : 0) |
	                    (c->mods & 4 ? ShiftMask : 0);
	int i;

	for (i = 0; i < n_hotkeys && !(hotkeys[i].code == code && hotkeys[i].mask == mask); i++)
		;
	if (!code || i < n_hotkeys || n_hotkeys == MAX_ENTRIES)
		return 0;
	x_error = 0;
	grab(code, mask, 1);
	if (x_error) {
		grab(code, mask, 0);
		return 0;
	}
	hotkeys[n_hotkeys].hwnd = c->hwnd;
	hotkeys[n_hotkeys].id = c->id;
	hotkeys[n_hotkeys].mods = c->mods & 7;
	hotkeys[n_hotkeys].vk = c->vk;
	hotkeys[n_hotkeys].code = code;
	hotkeys[n_hotkeys].mask = mask;
	n_hotkeys++;
	return 1;
}

static long unregister_hotkey(Call *c)
{
	int i;

	for (i = 0; i < n_hotkeys && !(hotkeys[i].hwnd == c->hwnd && hotkeys[i].id == c->id); i++)
		;
	if (i == n_hotkeys)
		return 0;
	grab(hotkeys[i].code, hotkeys[i].mask, 0);
	hotkeys[i] = hotkeys[--n_hotkeys];
	return 1;
}

static long input_focus(Call *c)
{
	Window w = None;
	int revert;

	(void)c;
	XGetInputFocus(dpy, &w, &revert);
	return w == PointerRoot || w == DefaultRootWindow(dpy) ? None : (long)w;
}

/* The title of c->hwnd, or of its nearest ancestor that has one, into c->title. */
static long window_title(Call *c)
{
	Window w = c->hwnd, root, parent, *kids;
	unsigned int n;

	while (w && !(c->title = title_of(w)) && XQueryTree(dpy, w, &root, &parent, &kids, &n)) {
		if (kids)
			XFree(kids);
		w = parent;
	}
	return 0;
}

static long find_window(Call *c)
{
	return (long)find(DefaultRootWindow(dpy), c->cls, c->name);
}

static long send_message(Call *c)
{
	post(c->hwnd, c->msg, c->wparam, c->lparam);
	return 0;
}

int AddClipboardFormatListener(Window hwnd)
{
	Call c = { 0 };

	c.hwnd = hwnd;
	return (int)run(add_listener, &c);
}

int RemoveClipboardFormatListener(Window hwnd)
{
	Call c = { 0 };

	c.hwnd = hwnd;
	return (int)run(remove_listener, &c);
}

/* fsModifiers: MOD_ALT 1, MOD_CONTROL 2, MOD_SHIFT 4; other bits are ignored. */
int RegisterHotKey(Window hwnd, int id, int mods, int vk)
{
	Call c = { 0 };

	c.hwnd = hwnd;
	c.id = id;
	c.mods = mods;
	c.vk = vk;
	return (int)run(register_hotkey, &c);
}

int UnregisterHotKey(Window hwnd, int id)
{
	Call c = { 0 };

	c.hwnd = hwnd;
	c.id = id;
	return (int)run(unregister_hotkey, &c);
}

Window GetForegroundWindow(void)
{
	Call c = { 0 };

	return (Window)run(input_focus, &c);
}

/* Copies at most max - 1 bytes, without cutting a UTF-8 character; returns the length in
 * UTF-16 units, as the StringBuilder counts it. */
int GetWindowText(Window hwnd, char *buf, int max)
{
	Call c = { 0 };
	int n = 0, i, len = 0;

	if (max <= 0)
		return 0;
	c.hwnd = hwnd;
	run(window_title, &c);
	if (c.title) {
		n = (int)strlen(c.title);
		if (n > max - 1)
			for (n = max - 1; n > 0 && ((unsigned char)c.title[n] & 0xC0) == 0x80; n--)
				;
		memcpy(buf, c.title, n);
		free(c.title);
	}
	buf[n] = '\0';
	for (i = 0; i < n; i++)
		len += (((unsigned char)buf[i] & 0xC0) != 0x80) + ((unsigned char)buf[i] >= 0xF0);
	return len;
}

Window FindWindow(const char *cls, const char *name)
{
	Call c = { 0 };

	c.cls = cls;
	c.name = name;
	return (Window)run(find_window, &c);
}

/* Posts rather than sends: the callers only notify. */
intptr_t SendMessageA(Window hwnd, unsigned int msg, intptr_t wparam, intptr_t lparam)
{
	Call c = { 0 };

	c.hwnd = hwnd;
	c.msg = (long)msg;
	c.wparam = (long)wparam;
	c.lparam = (long)lparam;
	run(send_message, &c);
	return 0;
}
