/* kernel32.c: stand-in for the Windows kernel32.dll, for running CaptureSaveAs under Mono/X11.
 * Strings arrive as UTF-8. Mono's own /etc/mono/config maps kernel32.dll to itself, so a run
 * needs a dllmap of KERNEL32.DLL to libkernel32.so. Only the INI file calls, with section, key
 * and file all given: sections and keys match without regard to case, values are read trimmed
 * (and unquoted), a write replaces the value in place or adds the key or section, keeping the
 * rest of the file. A '\' in a path is taken as '/'.
 * Build: gcc -shared -fPIC -O2 -o libkernel32.so kernel32.c */
#define _POSIX_C_SOURCE 200809L /* strdup */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
	const char *start, *end;
} Span;

/* Where a key was found in a file's text, or where it would go. */
typedef struct {
	int section;       /* the section exists */
	const char *line;  /* start of the key's line, NULL when the key is missing */
	const char *after; /* end of the key's line, before its line end */
	Span key, value;
	const char *insert; /* after the section's last non-blank line */
} Found;

static void trim(Span *s)
{
	while (s->start < s->end && isspace((unsigned char)*s->start))
		s->start++;
	while (s->end > s->start && isspace((unsigned char)s->end[-1]))
		s->end--;
}

static int same(Span s, const char *name)
{
	size_t n = strlen(name);

	return (size_t)(s.end - s.start) == n && strncasecmp(s.start, name, n) == 0;
}

/* The file's path (malloc'ed) with '\\' turned into '/'. */
static char *unix_path(const char *file)
{
	char *path = strdup(file), *p;

	for (p = path; *p; p++)
		if (*p == '\\')
			*p = '/';
	return path;
}

/* The file's text (malloc'ed, NUL-terminated), or NULL when it cannot be read. */
static char *load(const char *file)
{
	char *path = unix_path(file), *text = NULL;
	FILE *f;
	long n;

	f = fopen(path, "rb");
	if (f && fseek(f, 0, SEEK_END) == 0 && (n = ftell(f)) >= 0 && fseek(f, 0, SEEK_SET) == 0 &&
	    (text = malloc(n + 1)) != NULL) {
		n = (long)fread(text, 1, n, f);
		text[n] = '\0';
	}
	if (f)
		fclose(f);
	free(path);
	return text;
}

static int find(const char *text, const char *app, const char *key, Found *found)
{
	const char *p = text, *nl, *next, *close, *eq;
	Span line, name;

	memset(found, 0, sizeof *found);
	for (; *p; p = next) {
		nl = strchr(p, '\n');
		next = nl ? nl + 1 : p + strlen(p);
		line.start = p;
		line.end = nl ? nl : next;
		trim(&line);
		if (line.start == line.end)
			continue;
		if (*line.start == '[') {
			if (found->section)
				return 0;
			close = memchr(line.start, ']', line.end - line.start);
			name.start = line.start + 1;
			name.end = close ? close : line.start;
			trim(&name);
			if (close && same(name, app)) {
				found->section = 1;
				found->insert = next;
			}
		} else if (found->section) {
			found->insert = next;
			eq = memchr(line.start, '=', line.end - line.start);
			if (!eq)
				continue;
			found->key.start = line.start;
			found->key.end = eq;
			trim(&found->key);
			if (same(found->key, key)) {
				found->line = p;
				found->after = nl ? nl - (nl > p && nl[-1] == '\r') : next;
				found->value.start = eq + 1;
				found->value.end = line.end;
				trim(&found->value);
				return 1;
			}
		}
	}
	return 0;
}

unsigned int GetPrivateProfileString(const char *app, const char *key, const char *def,
                                     char *buf, unsigned int size, const char *file)
{
	char *text = load(file);
	Found found;
	Span v;
	unsigned int n, i, len = 0;

	if (text && find(text, app, key, &found)) {
		v = found.value;
	} else {
		v.start = def ? def : "";
		v.end = v.start + strlen(v.start);
		trim(&v);
	}
	if (v.end - v.start >= 2 && (*v.start == '"' || *v.start == '\'') && v.end[-1] == *v.start) {
		v.start++;
		v.end--;
	}
	if (size > 0) {
		/* At most size - 1 bytes, without cutting a UTF-8 character. */
		n = (unsigned int)(v.end - v.start);
		if (n > size - 1)
			for (n = size - 1; n > 0 && ((unsigned char)v.start[n] & 0xC0) == 0x80; n--)
				;
		memcpy(buf, v.start, n);
		buf[n] = '\0';
		/* The length in UTF-16 units, as the StringBuilder counts it. */
		for (i = 0; i < n; i++)
			len += (((unsigned char)buf[i] & 0xC0) != 0x80) + ((unsigned char)buf[i] >= 0xF0);
	}
	free(text);
	return len;
}

unsigned int GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
	char buf[32];

	if (GetPrivateProfileString(app, key, "", buf, sizeof buf, file) == 0)
		return (unsigned int)def;
	return (unsigned int)strtol(buf, NULL, 10);
}

int WritePrivateProfileString(const char *app, const char *key, const char *value,
                              const char *file)
{
	char *text = load(file), *path = unix_path(file);
	const char *nl, *eol, *cut, *rest;
	Found found;
	FILE *f;
	int ok = 0;

	if (!text)
		text = calloc(1, 1);
	/* New lines end as the file's first line does; CR LF in a new file, as on Windows. */
	nl = strchr(text, '\n');
	eol = nl && (nl == text || nl[-1] != '\r') ? "\n" : "\r\n";
	f = fopen(path, "wb");
	if (f) {
		if (find(text, app, key, &found)) {
			cut = found.line;
			rest = found.after;
			fwrite(text, 1, cut - text, f);
			fwrite(found.key.start, 1, found.key.end - found.key.start, f);
			fprintf(f, "=%s", value);
		} else {
			cut = rest = found.section ? found.insert : text + strlen(text);
			fwrite(text, 1, cut - text, f);
			if (cut > text && cut[-1] != '\n')
				fputs(eol, f);
			if (!found.section)
				fprintf(f, "[%s]%s", app, eol);
			fprintf(f, "%s=%s%s", key, value, eol);
		}
		fputs(rest, f);
		ok = !ferror(f);
		ok = fclose(f) == 0 && ok;
	}
	free(path);
	free(text);
	return ok;
}
