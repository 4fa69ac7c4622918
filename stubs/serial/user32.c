/* Stand-in for user32's FindWindow/SendMessage and the external display window
 * "Placar Eletrônico - Execução". The window exists when USER32_DISPLAY_LOG names a log file;
 * FindWindow then finds it by that title, and SendMessage appends each message to the log as
 * "hwnd msg wParam lParam". */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <wchar.h>

static const char TITLE[] = "Placar Eletr\xc3\xb4nico - Execu\xc3\xa7\xc3\xa3o";
#define DISPLAY_WINDOW ((intptr_t)0x1001)

/* Mono passes the strings of an Auto declaration as UTF-16 or UTF-8; both are compared. */
static int is_title(const void *name)
{
    static const wchar_t *wtitle = L"Placar Eletr\u00f4nico - Execu\u00e7\u00e3o";
    const uint16_t *w = name;
    size_t i;
    if (name == NULL)
        return 0;
    if (strcmp((const char *)name, TITLE) == 0)
        return 1;
    for (i = 0; wtitle[i]; i++)
        if (w[i] != (uint16_t)wtitle[i])
            return 0;
    return w[i] == 0;
}

static intptr_t find_window(const void *cls, const void *name)
{
    (void)cls;
    return getenv("USER32_DISPLAY_LOG") && is_title(name) ? DISPLAY_WINDOW : 0;
}

static int send_message(intptr_t hwnd, int msg, int wparam, int lparam)
{
    const char *path = getenv("USER32_DISPLAY_LOG");
    FILE *log;
    if (hwnd != DISPLAY_WINDOW || path == NULL || (log = fopen(path, "a")) == NULL)
        return 0;
    fprintf(log, "%ld %d %d %d\n", (long)hwnd, msg, wparam, lparam);
    fclose(log);
    return 1;
}

intptr_t FindWindow(const void *c, const void *n) { return find_window(c, n); }
intptr_t FindWindowW(const void *c, const void *n) { return find_window(c, n); }
intptr_t FindWindowA(const void *c, const void *n) { return find_window(c, n); }
int SendMessage(intptr_t h, int m, int w, int l) { return send_message(h, m, w, l); }
int SendMessageW(intptr_t h, int m, int w, int l) { return send_message(h, m, w, l); }
int SendMessageA(intptr_t h, int m, int w, int l) { return send_message(h, m, w, l); }
