/* Stands in for shlwapi.dll (Windows shell path helpers) under Mono. Strings are Mono's ANSI, i.e.
   UTF-8; lengths count bytes, and a cut never splits a UTF-8 character. */
#include <stdlib.h>
#include <string.h>

/* Bytes of s that fit in n without splitting a UTF-8 sequence. */
static size_t fit(const char *s, size_t n)
{
    size_t len = strlen(s);
    if (len <= n) return len;
    while (n > 0 && ((unsigned char)s[n] & 0xC0) == 0x80) n--;
    return n;
}

/* Fits pszSrc into cchMax characters counting the terminating null: a path that is too long keeps
   its start and its file name with "..." between them ("C:\dir1\dir2\file.txt" -> "C:\di...\file.txt");
   a file name that alone is too long is cut and ended with "...". */
int PathCompactPathExA(char *pszOut, const char *pszSrc, unsigned cchMax, unsigned dwFlags)
{
    (void)dwFlags;
    if (pszOut == NULL || pszSrc == NULL || cchMax == 0) return 0;
    size_t max = cchMax - 1, len = strlen(pszSrc);
    if (len <= max) {
        memmove(pszOut, pszSrc, len + 1);
        return 1;
    }
    const char *name = pszSrc + len;
    while (name > pszSrc && name[-1] != '\\' && name[-1] != '/') name--;
    if (name > pszSrc) name--;                     /* keep the separator in front of the file name */
    size_t tail = strlen(name), n = 0;
    char *buf = malloc(max + 1);
    if (buf == NULL) return 0;
    if (tail + 3 <= max) {
        n = fit(pszSrc, max - 3 - tail);
        memcpy(buf, pszSrc, n);
        memcpy(buf + n, "...", 3);
        memcpy(buf + n + 3, name, tail);
        n += 3 + tail;
    } else {
        if (*name == '\\' || *name == '/') name++;
        if (max > 3) {
            n = fit(name, max - 3);
            memcpy(buf, name, n);
        }
        size_t dots = max < 3 ? max : 3;
        memcpy(buf + n, "...", dots);
        n += dots;
    }
    memcpy(pszOut, buf, n);
    pszOut[n] = '\0';
    free(buf);
    return 1;
}
