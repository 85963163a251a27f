/* Stand-in for the Windows kernel32 library, brought in with LD_PRELOAD (Mono sends "kernel32.dll" to
 * the program itself). It gives the calls the project makes:
 *  - LoadLibrary/LoadLibraryA, GetProcAddress, FreeLibrary over dlopen/dlsym/dlclose (001 cppInterop,
 *    004 clsSAT): a Windows name such as ".\dllsat.dll" or "c:\sat\sat.dll" opens with '\' read as '/',
 *    and a name without a folder is looked up in the working folder.
 *  - GetPrivateProfileStringA/WritePrivateProfileStringA (003 VarInis) with the rules of Windows INI
 *    files: sections and keys without regard to case, values trimmed (and one pair of quotes dropped),
 *    a missing file or key gives the default, a null section or key lists the names, a null key deletes
 *    the section and a null value deletes the key on write. The file holds ANSI text (Windows-1252 as
 *    Latin-1) while Mono hands "A" strings over in UTF-8, so text is turned between the two here. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

typedef struct { char *p; size_t n; } linha_t;   /* one line of the file, end of line included */

/* Windows file name -> Linux path: '\' is a folder separator, a bare name is "./name". */
static void CaminhoLinux(const char *sNome, char *sOut, size_t iMax, int bBare)
{
    size_t i = 0;
    if (bBare && !strchr(sNome, '/') && !strchr(sNome, '\\')) { strcpy(sOut, "./"); i = 2; }
    for (; *sNome && i + 1 < iMax; sNome++) sOut[i++] = (*sNome == '\\') ? '/' : *sNome;
    sOut[i] = 0;
}

/* library loading */
void *LoadLibraryA(const char *sNome)
{
    char sPath[4096];
    if (!sNome) return NULL;
    CaminhoLinux(sNome, sPath, sizeof sPath, 1);
    return dlopen(sPath, RTLD_NOW);
}
void *LoadLibrary(const char *sNome) { return LoadLibraryA(sNome); }
void *GetProcAddress(void *hModule, const char *sNome) { return (hModule && sNome) ? dlsym(hModule, sNome) : NULL; }
int FreeLibrary(void *hModule) { return hModule && dlclose(hModule) == 0; }

/* profile files */
/* Reads the whole file and splits it into lines; returns the line count, or -1 when it can't be read. */
static int LerLinhas(const char *sArquivo, char **pTexto, linha_t **pLinhas)
{
    char sPath[4096]; FILE *f; long n; int iQtd = 0; char *p;
    CaminhoLinux(sArquivo, sPath, sizeof sPath, 0);
    if (!(f = fopen(sPath, "rb"))) return -1;
    fseek(f, 0, SEEK_END); n = ftell(f); fseek(f, 0, SEEK_SET);
    *pTexto = malloc(n + 1);
    n = (long)fread(*pTexto, 1, n, f); fclose(f);
    (*pTexto)[n] = 0;
    *pLinhas = malloc(sizeof(linha_t) * (n + 1));
    for (p = *pTexto; p < *pTexto + n; iQtd++) {
        char *e = memchr(p, '\n', *pTexto + n - p);
        size_t t = e ? (size_t)(e - p + 1) : (size_t)(*pTexto + n - p);
        (*pLinhas)[iQtd].p = p; (*pLinhas)[iQtd].n = t; p += t;
    }
    return iQtd;
}

/* Trims [*i, *f) of blanks and line ends. */
static void Aparar(const char *p, size_t *i, size_t *f)
{
    while (*i < *f && isspace((unsigned char)p[*i])) (*i)++;
    while (*f > *i && isspace((unsigned char)p[*f - 1])) (*f)--;
}

/* Section header: gives its name span. */
static int EhSecao(linha_t l, size_t *i, size_t *f)
{
    size_t a = 0, b = l.n; char *e;
    Aparar(l.p, &a, &b);
    if (a >= b || l.p[a] != '[') return 0;
    e = memchr(l.p + a, ']', b - a);
    *i = a + 1; *f = e ? (size_t)(e - l.p) : b;
    Aparar(l.p, i, f);
    return 1;
}

/* Key line: gives the key span and the value span (trimmed, one pair of quotes dropped). */
static int EhChave(linha_t l, size_t *ki, size_t *kf, size_t *vi, size_t *vf)
{
    char *e = memchr(l.p, '=', l.n);
    if (!e) return 0;
    *ki = 0; *kf = e - l.p; Aparar(l.p, ki, kf);
    *vi = e - l.p + 1; *vf = l.n; Aparar(l.p, vi, vf);
    if (*vf - *vi >= 2 && (l.p[*vi] == '"' || l.p[*vi] == '\'') && l.p[*vf - 1] == l.p[*vi]) { (*vi)++; (*vf)--; }
    return *kf > *ki;
}

static int Igual(const char *p, size_t i, size_t f, const char *s)
{
    size_t n = strlen(s), a = 0;
    while (a < n && isspace((unsigned char)s[a])) a++;
    while (n > a && isspace((unsigned char)s[n - 1])) n--;
    return f - i == n - a && strncasecmp(p + i, s + a, n - a) == 0;
}

/* UTF-8 text from Mono -> Latin-1 bytes of the file (a new string; NULL stays NULL). */
static char *ParaAnsi(const char *s)
{
    char *r, *o; const unsigned char *p = (const unsigned char *)s;
    if (!s) return NULL;
    r = o = malloc(strlen(s) + 1);
    while (*p) {
        if (*p < 0x80) *o++ = *p++;
        else if ((*p & 0xE0) == 0xC0 && p[1]) { *o++ = (char)(((p[0] & 0x1F) << 6) | (p[1] & 0x3F)); p += 2; }
        else { *o++ = '?'; p++; while ((*p & 0xC0) == 0x80) p++; }
    }
    *o = 0;
    return r;
}

/* Latin-1 bytes -> UTF-8 into o (at most iMax bytes, no terminator); gives the bytes written and counts the characters. */
static size_t ParaUtf8(const char *p, size_t n, char *o, size_t iMax, size_t *iChars)
{
    size_t i, k = 0;
    for (i = 0; i < n; i++) {
        unsigned char c = (unsigned char)p[i];
        if (c < 0x80) { if (k + 1 > iMax) break; o[k++] = c; }
        else { if (k + 2 > iMax) break; o[k++] = 0xC0 | (c >> 6); o[k++] = 0x80 | (c & 0x3F); }
        (*iChars)++;
    }
    return k;
}

/* Adds a name to a double-null list; returns 0 once it no longer fits. */
static int Listar(char *sRet, unsigned iTam, unsigned *iPos, size_t *iChars, const char *p, size_t n)
{
    size_t c = 0, k = ParaUtf8(p, n, sRet + *iPos, iTam - 2 - *iPos, &c);
    *iPos += k; sRet[(*iPos)++] = 0; sRet[*iPos] = 0; *iChars += c + 1;
    return c == n && *iPos + 2 < iTam;
}

/* Writes sValor under sChave in sSecao (null sValor deletes the key, null sChave the section); a new file is made. */
static int Gravar(const char *sSecao, const char *sChave, const char *sValor, const char *sArquivo)
{
    char *sTexto = NULL, sPath[4096]; linha_t *aLinhas = NULL; FILE *f;
    int iQtd, i, iSecIni = -1, iSecFim = -1, iUltima = -1, iChave = -1;
    size_t si, sf, ki, kf, vi, vf;
    iQtd = LerLinhas(sArquivo, &sTexto, &aLinhas);
    if (iQtd < 0) { if (!sChave || !sValor) return 1; iQtd = 0; }
    for (i = 0; i < iQtd; i++) {
        if (EhSecao(aLinhas[i], &si, &sf)) {
            if (iSecIni >= 0) { iSecFim = i; break; }
            if (Igual(aLinhas[i].p, si, sf, sSecao)) iSecIni = iUltima = i;
        } else if (iSecIni >= 0) {
            size_t a = 0, b = aLinhas[i].n; Aparar(aLinhas[i].p, &a, &b);
            if (b > a) iUltima = i;
            if (sChave && iChave < 0 && EhChave(aLinhas[i], &ki, &kf, &vi, &vf) && Igual(aLinhas[i].p, ki, kf, sChave)) iChave = i;
        }
    }
    if (iSecIni >= 0 && iSecFim < 0) iSecFim = iQtd;
    if ((!sChave && iSecIni < 0) || (sChave && !sValor && iChave < 0)) { free(sTexto); free(aLinhas); return 1; }
    CaminhoLinux(sArquivo, sPath, sizeof sPath, 0);
    if (!(f = fopen(sPath, "wb"))) { free(sTexto); free(aLinhas); return 0; }
    for (i = 0; i < iQtd; i++) {
        if (!sChave && i >= iSecIni && i < iSecFim) continue;
        if (i == iChave) { if (sValor) fprintf(f, "%s=%s\r\n", sChave, sValor); continue; }
        fwrite(aLinhas[i].p, 1, aLinhas[i].n, f);
        if (sChave && sValor && iChave < 0 && i == iUltima) {
            if (aLinhas[i].p[aLinhas[i].n - 1] != '\n') fputs("\r\n", f);
            fprintf(f, "%s=%s\r\n", sChave, sValor);
        }
    }
    if (sChave && sValor && iSecIni < 0) {
        if (iQtd && aLinhas[iQtd - 1].p[aLinhas[iQtd - 1].n - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", sSecao, sChave, sValor);
    }
    i = fclose(f) == 0;
    free(sTexto); free(aLinhas);
    return i;
}

unsigned GetPrivateProfileStringA(const char *sSecao0, const char *sChave0, const char *sPadrao,
                                  char *sRet, unsigned iTam, const char *sArquivo)
{
    char *sTexto = NULL, *sSecao = ParaAnsi(sSecao0), *sChave = ParaAnsi(sChave0), *sPad = ParaAnsi(sPadrao);
    linha_t *aLinhas = NULL; int iQtd, i, bNaSecao = 0, bAchou = 0, bLista = !sSecao || !sChave;
    size_t si, sf, ki, kf, vi, vf, iLen, iChars = 0; unsigned iPos = 0; const char *pValor = NULL;
    if (!sRet || iTam < (bLista ? 3u : 1u)) iTam = 0;
    else { sRet[0] = 0; sRet[1 % iTam] = 0; }
    iQtd = (sArquivo && iTam) ? LerLinhas(sArquivo, &sTexto, &aLinhas) : -1;
    for (i = 0; i < iQtd; i++) {
        if (EhSecao(aLinhas[i], &si, &sf)) {
            bNaSecao = sSecao && Igual(aLinhas[i].p, si, sf, sSecao);
            if (!sSecao && !Listar(sRet, iTam, &iPos, &iChars, aLinhas[i].p + si, sf - si)) break;
        } else if (bNaSecao && EhChave(aLinhas[i], &ki, &kf, &vi, &vf)) {
            if (!sChave) { if (!Listar(sRet, iTam, &iPos, &iChars, aLinhas[i].p + ki, kf - ki)) break; }
            else if (Igual(aLinhas[i].p, ki, kf, sChave)) { pValor = aLinhas[i].p + vi; iLen = vf - vi; bAchou = 1; break; }
        }
    }
    if (iTam && !bLista) {
        if (!bAchou) {
            pValor = sPad ? sPad : "";
            iLen = strlen(pValor);
            while (iLen && pValor[iLen - 1] == ' ') iLen--;
        }
        sRet[ParaUtf8(pValor, iLen, sRet, iTam - 1, &iChars)] = 0;
    }
    free(sTexto); free(aLinhas); free(sSecao); free(sChave); free(sPad);
    return (unsigned)iChars;
}

int WritePrivateProfileStringA(const char *sSecao0, const char *sChave0, const char *sValor0, const char *sArquivo)
{
    char *sSecao = ParaAnsi(sSecao0), *sChave = ParaAnsi(sChave0), *sValor = ParaAnsi(sValor0);
    int iRet = sSecao && sArquivo && Gravar(sSecao, sChave, sValor, sArquivo);
    free(sSecao); free(sChave); free(sValor);
    return iRet;
}
