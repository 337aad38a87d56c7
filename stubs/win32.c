/*
 * stubs/win32.c - stand-in for the Windows DLLs (KERNEL32, USER32, uxtheme) that the
 * UserLib programs call through Declare / DllImport. Windows DLLs are not to be had under
 * Mono on Linux; the programs' .exe.config maps those DLL names to this library.
 *
 * KERNEL32: GetPrivateProfileString, GetPrivateProfileInt and WritePrivateProfileString
 * do the real INI-file read and write of the programs' settings file. Mono passes the
 * strings as UTF-8; a backslash in a path is taken as a slash.
 * USER32 / uxtheme: HideCaret, ShowCaret, SendMessage, PeekMessage, DispatchMessage,
 * GetWindowTheme and SetWindowTheme are plain stand-ins that let the code go on: Mono has
 * no Win32 message queue or theme to reach, so they report "nothing to do".
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE_MAX_LEN 4096

static char *trim(char *s)
{
    char *e;
    while (*s && isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
    return s;
}

static void unix_path(const char *in, char *out, size_t n)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < n; i++) out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
}

/* A line's section name ("[name]") into sec, or 0 when the line opens no section. */
static int section_of(char *line, char **sec)
{
    char *t = trim(line), *e;
    if (*t != '[' || (e = strchr(t, ']')) == NULL) return 0;
    *e = '\0';
    *sec = trim(t + 1);
    return 1;
}

/* Splits "key=value" into its trimmed parts; 0 when the line has no '='. */
static int key_of(char *line, char **key, char **val)
{
    char *eq = strchr(line, '=');
    if (eq == NULL) return 0;
    *eq = '\0';
    *key = trim(line);
    *val = trim(eq + 1);
    return 1;
}

/* Copies src into the caller's buffer as Windows does: truncated to size - 1. */
static int put(char *buf, int size, int used, const char *src, int with_nul)
{
    int len = (int)strlen(src);
    if (size <= 0) return used;
    if (used + len + with_nul > size - 1) len = size - 1 - used - with_nul;
    if (len < 0) len = 0;
    memcpy(buf + used, src, len);
    used += len;
    if (with_nul && used < size - 1) buf[used++] = '\0';
    buf[used] = '\0';
    return used;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def,
                            char *buf, int size, const char *file)
{
    char path[LINE_MAX_LEN], line[LINE_MAX_LEN], *sec, *k, *v;
    int in_app = 0, used = 0, found = 0;
    FILE *f;
    unix_path(file ? file : "", path, sizeof path);
    f = fopen(path, "r");
    if (f != NULL) {
        while (fgets(line, sizeof line, f) != NULL) {
            if (section_of(line, &sec)) {
                in_app = app != NULL && strcasecmp(sec, app) == 0;
                if (app == NULL) used = put(buf, size, used, sec, 1);
            } else if (in_app && key_of(line, &k, &v)) {
                if (key == NULL) used = put(buf, size, used, k, 1);
                else if (!found && strcasecmp(k, key) == 0) {
                    used = put(buf, size, 0, v, 0);
                    found = 1;
                }
            }
        }
        fclose(f);
    }
    if (app == NULL || key == NULL) {
        if (size > 1) buf[used < size - 1 ? used : size - 1] = '\0';
        return used;
    }
    return found ? used : put(buf, size, 0, def ? def : "", 0);
}

int GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char buf[64];
    GetPrivateProfileString(app, key, "\x01", buf, sizeof buf, file);
    return strcmp(buf, "\x01") == 0 ? def : atoi(buf);
}

int WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    char path[LINE_MAX_LEN], line[LINE_MAX_LEN], copy[LINE_MAX_LEN], *sec, *k, *v;
    char *out = NULL;
    size_t len = 0;
    int in_app = 0, done = 0;
    FILE *f, *mem;
    if (app == NULL) return 0;
    unix_path(file ? file : "", path, sizeof path);
    mem = open_memstream(&out, &len);
    f = fopen(path, "r");
    if (f != NULL) {
        while (fgets(line, sizeof line, f) != NULL) {
            strcpy(copy, line);
            if (section_of(copy, &sec)) {
                if (in_app && !done && key != NULL && value != NULL) {
                    fprintf(mem, "%s=%s\n", key, value);
                    done = 1;
                }
                in_app = strcasecmp(sec, app) == 0;
                if (in_app && key == NULL) continue;
            } else if (in_app) {
                if (key == NULL) continue;
                if (key_of(copy, &k, &v) && strcasecmp(k, key) == 0) {
                    if (value != NULL && !done) fprintf(mem, "%s=%s\n", key, value);
                    done = 1;
                    continue;
                }
            }
            fputs(line, mem);
            if (line[strlen(line) - 1] != '\n') fputc('\n', mem);
        }
        fclose(f);
    }
    if (!done && key != NULL && value != NULL) {
        if (!in_app) fprintf(mem, "[%s]\n", app);
        fprintf(mem, "%s=%s\n", key, value);
    }
    fclose(mem);
    f = fopen(path, "w");
    if (f != NULL) {
        fwrite(out, 1, len, f);
        fclose(f);
    }
    free(out);
    return f != NULL;
}

/* USER32 / uxtheme stand-ins. */
int HideCaret(void *hwnd) { (void)hwnd; return 1; }
int ShowCaret(void *hwnd) { (void)hwnd; return 1; }
long SendMessage(void *hwnd, int msg, long wparam, long lparam)
{ (void)hwnd; (void)msg; (void)wparam; (void)lparam; return 0; }
int PeekMessage(void *msg, void *hwnd, int min, int max, int remove)
{ (void)msg; (void)hwnd; (void)min; (void)max; (void)remove; return 0; }
long DispatchMessage(void *msg) { (void)msg; return 0; }
void *GetWindowTheme(void *hwnd) { (void)hwnd; return NULL; }
int SetWindowTheme(void *hwnd, const void *app, const void *ids)
{ (void)hwnd; (void)app; (void)ids; return 0; }
