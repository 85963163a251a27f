/* Stand-in for DNReport.dll, the maker's native report engine, which cannot be had. It gives the one
 * entry SReport calls, SHPDLLReport(template, data file, output folder, option), and returns nonzero
 * when the report was made. Built with the soname "DNReport.dll" and preloaded (env.sh), so Mono's
 * DllImport of that name finds it. A Windows path ('\') is read with '/' as its separator.
 *  - The template (*.rpf) and the data file (csv or xml) must both be readable, else it returns 0.
 *  - "9" (file): writes the report into the output folder (made when missing) as <template name>.txt:
 *    a line naming the template, then the data file's lines.
 *  - "4" (preview) and "2" (printer): there is no viewer or printer here, so it only checks the files.
 *  - Any other option returns 0. */
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>

/* Windows path -> Linux path */
static void CaminhoLinux(const char *sNome, char *sOut, size_t iMax)
{
    size_t i = 0;
    for (; sNome && *sNome && i + 1 < iMax; sNome++) sOut[i++] = (*sNome == '\\') ? '/' : *sNome;
    sOut[i] = 0;
}

/* template name without folder and extension */
static void NomeBase(const char *sPath, char *sOut, size_t iMax)
{
    const char *p = strrchr(sPath, '/');
    char *q;
    snprintf(sOut, iMax, "%s", p ? p + 1 : sPath);
    if ((q = strrchr(sOut, '.')) != NULL && q != sOut) *q = 0;
}

int SHPDLLReport(const char *pRPF, const char *sFile, const char *sDirOut, const char *sPreview)
{
    char sRpf[4096], sDados[4096], sDir[4096], sNome[4096], sSaida[8200], sLinha[4096];
    FILE *fRpf, *fDados, *fSaida;
    size_t iLen;

    if (!pRPF || !sFile || !sPreview) return 0;
    CaminhoLinux(pRPF, sRpf, sizeof sRpf);
    CaminhoLinux(sFile, sDados, sizeof sDados);
    if ((fRpf = fopen(sRpf, "rb")) == NULL) return 0;
    fclose(fRpf);
    if ((fDados = fopen(sDados, "rb")) == NULL) return 0;

    if (strcmp(sPreview, "4") == 0 || strcmp(sPreview, "2") == 0) { fclose(fDados); return 1; }
    if (strcmp(sPreview, "9") != 0 || !sDirOut || !*sDirOut) { fclose(fDados); return 0; }

    CaminhoLinux(sDirOut, sDir, sizeof sDir);
    iLen = strlen(sDir);
    while (iLen > 1 && sDir[iLen - 1] == '/') sDir[--iLen] = 0;
    mkdir(sDir, 0777);
    NomeBase(sRpf, sNome, sizeof sNome);
    snprintf(sSaida, sizeof sSaida, "%s/%s.txt", sDir, sNome);
    if ((fSaida = fopen(sSaida, "wb")) == NULL) { fclose(fDados); return 0; }
    fprintf(fSaida, "%s\n", sRpf);
    while ((iLen = fread(sLinha, 1, sizeof sLinha, fDados)) > 0) fwrite(sLinha, 1, iLen, fSaida);
    fclose(fDados);
    return fclose(fSaida) == 0;
}
