/* Stand-in for the SAT fiscal device and its vendor library (dllsat.dll / sat.dll): the 16 functions
 * clsSAT (004) finds with GetProcAddress, each returning its reply "numeroSessao|EEEEE|..." as the
 * device does. A plain device: EnviarDadosVenda completes the sale it is given (key, ide numbers,
 * item values and totals, QR signature) and CancelarUltimaVenda cancels the last sale; the state
 * (last nCFe, last sale, log) is kept in the file dllsat.estado of the working folder. Signatures are
 * stand-in digests, not RSA. Under Mono the "ANSI" strings arrive in UTF-8, so the sale text that
 * clsSAT turned into Windows-1252 characters is turned back into its UTF-8 bytes first. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdarg.h>
#include <time.h>
#include <sys/stat.h>

#define ARQ_ESTADO "dllsat.estado"
#define NSERIE "900000001"
#define MAX_LOG 200

typedef struct no { char *nome, *attrs, *texto; struct no *filho, *prox; } no_t;

static struct {
    int nCFe, cUF, sessao; char chave[48], ultima[48], primeira[48], dhCFe[16], ativado[16];
    char *venda, *resposta, *log[MAX_LOG]; int nLog;
} E;
static char *g_sRet, sAgora[16];
static int g_iSessao;

/* ---- text helpers ---- */
static char *Dup(const char *s) { return strdup(s ? s : ""); }
static char *Fmt(const char *f, ...)
{
    va_list a, b; int n; char *s;
    va_start(a, f); va_copy(b, a); n = vsnprintf(NULL, 0, f, a); va_end(a);
    s = malloc(n + 1); vsnprintf(s, n + 1, f, b); va_end(b);
    return s;
}
static const char *B64 = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
static char *Base64(const unsigned char *p, size_t n)
{
    char *s = malloc(n / 3 * 4 + 5), *o = s; size_t i;
    for (i = 0; i < n; i += 3) {
        unsigned v = p[i] << 16 | (i + 1 < n ? p[i + 1] << 8 : 0) | (i + 2 < n ? p[i + 2] : 0);
        *o++ = B64[v >> 18]; *o++ = B64[v >> 12 & 63];
        *o++ = i + 1 < n ? B64[v >> 6 & 63] : '='; *o++ = i + 2 < n ? B64[v & 63] : '=';
    }
    *o = 0; return s;
}
static char *DeBase64(const char *s)
{
    char *r = malloc(strlen(s) + 1), *o = r; unsigned v = 0; int k = 0; const char *c;
    for (; *s && *s != '='; s++) {
        if (!(c = strchr(B64, *s))) continue;
        v = v << 6 | (unsigned)(c - B64);
        if (++k == 4) { *o++ = v >> 16; *o++ = v >> 8; *o++ = v; k = 0; v = 0; }
    }
    if (k == 3) { *o++ = v >> 10; *o++ = v >> 2; } else if (k == 2) *o++ = v >> 4;
    *o = 0; return r;
}
/* Stand-in digest: n bytes from a 64-bit FNV-1a chain over the text. */
static char *Assinar(const char *s, size_t n)
{
    unsigned char *b = malloc(n); unsigned long long h = 1469598103934665603ULL; size_t i; const char *p; char *r;
    for (i = 0; i < n; i++) {
        if (i % 8 == 0) { for (p = s; *p; p++) h = (h ^ (unsigned char)*p) * 1099511628211ULL; h ^= i; h *= 1099511628211ULL; }
        b[i] = (unsigned char)(h >> (8 * (i % 8)));
    }
    r = Base64(b, n); free(b); return r;
}
/* UTF-8 text whose characters are Windows-1252 readings of UTF-8 bytes -> those bytes (in place). */
static void DesfazerAnsi(char *s)
{
    static const unsigned short cp[32] = { 0x20AC,0x81,0x201A,0x192,0x201E,0x2026,0x2020,0x2021,0x2C6,0x2030,0x160,0x2039,0x152,0x8D,0x17D,0x8F,
                                           0x90,0x2018,0x2019,0x201C,0x201D,0x2022,0x2013,0x2014,0x2DC,0x2122,0x161,0x203A,0x153,0x9D,0x17E,0x178 };
    unsigned char *p = (unsigned char *)s, *o, *t = malloc(strlen(s) + 1); int i, ok = 1;
    for (o = t; *p && ok; ) {
        unsigned c = *p++;
        if (c >= 0xC0 && c < 0xE0 && (*p & 0xC0) == 0x80) c = (c & 0x1F) << 6 | (*p++ & 0x3F);
        else if (c >= 0xE0 && c < 0xF0 && (p[0] & 0xC0) == 0x80 && (p[1] & 0xC0) == 0x80) { c = (c & 0x0F) << 12 | (p[0] & 0x3F) << 6 | (p[1] & 0x3F); p += 2; }
        else if (c >= 0x80) ok = 0;
        if (c > 0xFF || (c >= 0x80 && c < 0xA0)) { for (i = 0; i < 32 && cp[i] != c; i++); if (i < 32) c = 0x80 + i; else ok = 0; }
        *o++ = (unsigned char)c;
    }
    *o = 0;
    for (p = t; ok && *p; p++) {          /* the bytes must form UTF-8 themselves */
        int n = *p < 0x80 ? 0 : (*p & 0xE0) == 0xC0 ? 1 : (*p & 0xF0) == 0xE0 ? 2 : (*p & 0xF8) == 0xF0 ? 3 : -1;
        for (i = 1; ok && n >= 0 && i <= n; i++) if ((p[i] & 0xC0) != 0x80) ok = 0;
        if (n < 0) ok = 0; else p += n;
    }
    if (ok) strcpy(s, (char *)t);
    free(t);
}

/* ---- a small XML tree: elements, raw attribute text, raw text ---- */
static no_t *Ler(const char **pp)
{
    const char *p = *pp, *q; no_t *n, **u;
    for (;;) {
        while (*p && *p != '<') p++;
        if (!*p) return NULL;
        if (p[1] == '?' || p[1] == '!') { p = strchr(p, '>'); if (!p) return NULL; p++; continue; }
        if (p[1] == '/') return NULL;
        break;
    }
    n = calloc(1, sizeof *n);
    for (q = ++p; *q && !strchr(" \t\r\n/>", *q); q++);
    n->nome = strndup(p, q - p);
    for (p = q; *q && *q != '>'; q++);
    if (!*q) { *pp = q; return n; }
    { const char *e = q - (q[-1] == '/'); while (e > p && strchr(" \t\r\n", e[-1])) e--; n->attrs = e > p ? strndup(p, e - p) : NULL; }
    if (q[-1] == '/') { *pp = q + 1; n->texto = Dup(""); return n; }
    p = q + 1; u = &n->filho;
    for (;;) {
        for (q = p; *q && *q != '<'; q++);
        if (!*q) { *pp = q; return n; }
        if (q[1] == '/') { if (!n->filho) n->texto = strndup(p, q - p); q = strchr(q, '>'); *pp = q ? q + 1 : p + strlen(p); return n; }
        p = q; if (!(*u = Ler(&p))) { *pp = p; return n; }
        u = &(*u)->prox;
    }
}
static void Liberar(no_t *n)
{
    while (n) { no_t *x = n->prox; Liberar(n->filho); free(n->nome); free(n->attrs); free(n->texto); free(n); n = x; }
}
static size_t Escrever(no_t *n, char *o)   /* o NULL: only counts */
{
    size_t k = 0; no_t *f;
#define PUT(s) do { size_t l_ = strlen(s); if (o) memcpy(o + k, s, l_); k += l_; } while (0)
    PUT("<"); PUT(n->nome); if (n->attrs) PUT(n->attrs);
    if (!n->filho && !(n->texto && *n->texto)) { PUT("/>"); return k; }
    PUT(">");
    if (n->filho) for (f = n->filho; f; f = f->prox) k += Escrever(f, o ? o + k : NULL);
    else PUT(n->texto);
    PUT("</"); PUT(n->nome); PUT(">");
    return k;
}
static char *Texto(no_t *n) { size_t k = Escrever(n, NULL); char *s = malloc(k + 1); Escrever(n, s); s[k] = 0; return s; }
static no_t *Filho(no_t *n, const char *nome)
{
    for (n = n ? n->filho : NULL; n; n = n->prox) if (!strcmp(n->nome, nome)) return n;
    return NULL;
}
static no_t *Por(no_t *n, const char *caminho)   /* "a/b/c" */
{
    char s[128], *t, *r; strncpy(s, caminho, 127); s[127] = 0;
    for (t = strtok_r(s, "/", &r); t && n; t = strtok_r(NULL, "/", &r)) n = Filho(n, t);
    return n;
}
static const char *Valor(no_t *n, const char *caminho) { n = Por(n, caminho); return n && n->texto ? n->texto : ""; }
static no_t *Novo(const char *nome, const char *texto) { no_t *n = calloc(1, sizeof *n); n->nome = Dup(nome); n->texto = Dup(texto); return n; }
static no_t *Anexar(no_t *pai, no_t *n) { no_t **u = &pai->filho; while (*u) u = &(*u)->prox; *u = n; return n; }
/* Sets a child's text, creating the child when missing. */
static no_t *Definir(no_t *pai, const char *nome, const char *texto)
{
    no_t *n = Filho(pai, nome);
    if (!n) return Anexar(pai, Novo(nome, texto));
    Liberar(n->filho); n->filho = NULL; free(n->texto); n->texto = Dup(texto);
    return n;
}
/* Puts the children in the order of the space-separated list; others follow in their order. */
static void Ordenar(no_t *pai, const char *ordem)
{
    no_t *lista = NULL, **u = &lista, **pp, *n; char s[512], *t, *r;
    strncpy(s, ordem, 511); s[511] = 0;
    for (t = strtok_r(s, " ", &r); t; t = strtok_r(NULL, " ", &r))
        for (pp = &pai->filho; *pp; )
            if (!strcmp((*pp)->nome, t)) { n = *pp; *pp = n->prox; n->prox = NULL; *u = n; u = &n->prox; } else pp = &(*pp)->prox;
    *u = pai->filho; pai->filho = lista;
}
static no_t *Clonar(no_t *n)
{
    no_t *c = calloc(1, sizeof *c), *f;
    c->nome = Dup(n->nome); c->attrs = n->attrs ? Dup(n->attrs) : NULL; c->texto = n->texto ? Dup(n->texto) : NULL;
    for (f = n->filho; f; f = f->prox) Anexar(c, Clonar(f));
    return c;
}

/* ---- numbers: fixed point without locale ---- */
static long long Num(const char *s, int casas)
{
    long long v = 0; int d = -1, neg = 0;
    while (*s == ' ') s++;
    if (*s == '-') { neg = 1; s++; }
    for (; *s; s++) {
        if ((*s == '.' || *s == ',') && d < 0) d = 0;
        else if (*s >= '0' && *s <= '9') { if (d < 0 || d < casas + 1) { v = v * 10 + (*s - '0'); if (d >= 0) d++; } }
        else break;
    }
    if (d < 0) d = 0;
    for (; d < casas + 1; d++) v *= 10;
    v = (v + 5) / 10;                       /* rounded to "casas" decimals */
    return neg ? -v : v;
}
static char *Moeda(long long c) { return Fmt("%s%lld.%02lld", c < 0 ? "-" : "", llabs(c) / 100, llabs(c) % 100); }
static long long Div(long long a, long long b) { return (a >= 0 ? a + b / 2 : a - b / 2) / b; }

/* ---- device state ---- */
static void LerEstado(void)
{
    FILE *f = fopen(ARQ_ESTADO, "r"); char *l = NULL; size_t t = 0; ssize_t n;
    memset(&E, 0, sizeof E); E.cUF = 35;
    if (!f) return;
    while ((n = getline(&l, &t, f)) > 0) {
        char *v = strchr(l, '=');
        if (!v) continue;
        *v++ = 0; if (l[n - 1] == '\n') l[n - 1] = 0;
        if (!strcmp(l, "nCFe")) E.nCFe = atoi(v);
        else if (!strcmp(l, "cUF")) E.cUF = atoi(v);
        else if (!strcmp(l, "sessao")) E.sessao = atoi(v);
        else if (!strcmp(l, "chave")) snprintf(E.chave, sizeof E.chave, "%s", v);
        else if (!strcmp(l, "ultima")) snprintf(E.ultima, sizeof E.ultima, "%s", v);
        else if (!strcmp(l, "primeira")) snprintf(E.primeira, sizeof E.primeira, "%s", v);
        else if (!strcmp(l, "dhCFe")) snprintf(E.dhCFe, sizeof E.dhCFe, "%s", v);
        else if (!strcmp(l, "ativado")) snprintf(E.ativado, sizeof E.ativado, "%s", v);
        else if (!strcmp(l, "venda")) E.venda = DeBase64(v);
        else if (!strcmp(l, "resposta")) E.resposta = DeBase64(v);
        else if (!strcmp(l, "log") && E.nLog < MAX_LOG) E.log[E.nLog++] = Dup(v);
    }
    free(l); fclose(f);
}
static void GravarEstado(void)
{
    FILE *f = fopen(ARQ_ESTADO, "w"); int i; char *b;
    if (!f) return;
    fprintf(f, "nCFe=%d\ncUF=%d\nsessao=%d\nchave=%s\nultima=%s\nprimeira=%s\ndhCFe=%s\nativado=%s\n", E.nCFe, E.cUF, E.sessao, E.chave, E.ultima, E.primeira, E.dhCFe, E.ativado);
    b = Base64((unsigned char *)(E.venda ? E.venda : ""), E.venda ? strlen(E.venda) : 0); fprintf(f, "venda=%s\n", b); free(b);
    b = Base64((unsigned char *)(E.resposta ? E.resposta : ""), E.resposta ? strlen(E.resposta) : 0); fprintf(f, "resposta=%s\n", b); free(b);
    for (i = 0; i < E.nLog; i++) fprintf(f, "log=%s\n", E.log[i]);
    fclose(f);
    free(E.venda); free(E.resposta); for (i = 0; i < E.nLog; i++) free(E.log[i]);
}
/* Starts a call: reads the state, notes the time and the session. */
static void Iniciar(int iSessao)
{
    time_t t = time(NULL);
    strftime(sAgora, sizeof sAgora, "%Y%m%d%H%M%S", localtime(&t));
    LerEstado();
    if (!*E.ativado) snprintf(E.ativado, sizeof E.ativado, "%.8s", sAgora);
    g_iSessao = iSessao;
}
/* Ends a call: logs it, keeps its reply for ConsultarNumeroSessao, saves the state, returns the reply. */
static char *Responder(const char *sFuncao, char *sResposta)
{
    char sCod[8] = "";
    sscanf(sResposta, "%*[^|]|%7[^|]", sCod);
    if (E.nLog == MAX_LOG) { free(E.log[0]); memmove(E.log, E.log + 1, sizeof(char *) * --E.nLog); }
    E.log[E.nLog++] = Fmt("%s|SAT|%s|%s sessao %d", sAgora, sCod, sFuncao, g_iSessao);
    if (strcmp(sFuncao, "ConsultarNumeroSessao")) { free(E.resposta); E.resposta = Dup(sResposta); E.sessao = g_iSessao; }
    GravarEstado();
    free(g_sRet); return g_sRet = sResposta;
}
static char *Simples(const char *sFuncao, int iSessao, const char *sCod, const char *sMsg)
{
    Iniciar(iSessao);
    return Responder(sFuncao, Fmt("%d|%s|%s||", iSessao, sCod, sMsg));
}

/* ---- the CF-e ---- */
/* Key: cUF, AAMM, CNPJ, model 59, SAT serial, nCFe, cNF, check digit (mod 11). */
static void Chave(char *sChave, const char *sCNPJ, int nCFe, int cNF)
{
    int i, s = 0, p = 2;
    snprintf(sChave, 45, "%02d%.4s%014lld59%s%06d%06d", E.cUF, sAgora + 2, atoll(sCNPJ), NSERIE, nCFe, cNF);
    for (i = 42; i >= 0; i--) { s += (sChave[i] - '0') * p; p = p == 9 ? 2 : p + 1; }
    s = 11 - s % 11; sChave[43] = (char)('0' + (s >= 10 ? 0 : s)); sChave[44] = 0;
}
/* ide of a new document with its numbers; writes the key into sChave. */
static void Numerar(no_t *ide, char *sChave, const char *sCNPJEmit, int nCFe)
{
    int cNF = (int)((unsigned)(atoll(sAgora + 6) * 7919 + nCFe * 104729) % 1000000); char s[16];
    Chave(sChave, sCNPJEmit, nCFe, cNF);
    snprintf(s, sizeof s, "%d", E.cUF); Definir(ide, "cUF", s);
    snprintf(s, sizeof s, "%06d", cNF); Definir(ide, "cNF", s);
    Definir(ide, "mod", "59"); Definir(ide, "nserieSAT", NSERIE);
    snprintf(s, sizeof s, "%06d", nCFe); Definir(ide, "nCFe", s);
    snprintf(s, sizeof s, "%.8s", sAgora); Definir(ide, "dEmi", s);
    Definir(ide, "hEmi", sAgora + 8);
    snprintf(s, sizeof s, "%c", sChave[43]); Definir(ide, "cDV", s);
}
/* Id, signature of the QR code and the XML signature of a finished document. */
static char *Fechar(no_t *raiz, no_t *inf, const char *sAttrs, const char *sChave, const char *sQR, char **psQRAss)
{
    no_t *sig, *ref; char *s, *d, *a;
    free(inf->attrs); inf->attrs = Dup(sAttrs);
    *psQRAss = Assinar(sQR, 256);
    Definir(Filho(inf, "ide"), "assinaturaQRCODE", *psQRAss);
    Ordenar(Filho(inf, "ide"), "cUF cNF mod nserieSAT nCFe dEmi hEmi cDV tpAmb CNPJ signAC assinaturaQRCODE numeroCaixa");
    s = Texto(inf); d = Assinar(s, 32); a = Assinar(d, 256); free(s);
    sig = Anexar(raiz, Novo("Signature", "")); sig->attrs = Dup(" xmlns=\"http://www.w3.org/2000/09/xmldsig#\"");
    ref = Anexar(Anexar(sig, Novo("SignedInfo", "")), Novo("Reference", ""));
    ref->attrs = Fmt(" URI=\"#CFe%s\"", sChave);
    Definir(ref, "DigestValue", d); Definir(sig, "SignatureValue", a);
    free(d); free(a);
    return Texto(raiz);
}
static char *Recusar(const char *sFuncao, const char *sCod, const char *sMsg)
{
    return Responder(sFuncao, Fmt("%d|%s|1999|%s||", g_iSessao, sCod, sMsg));
}

/* Completes the sale as the device does; bTeste leaves the numbering and the last sale alone. */
static char *Venda(const char *sFuncao, int iSessao, const char *dadosVenda, int bTeste)
{
    char *sDados = Dup(dadosVenda), *sXML, *sQRAss, *sQR, sChave[48], *v; const char *p = sDados;
    no_t *raiz, *inf, *det, *f, *tot, *icms; long long vProdT = 0, vDescT = 0, vOutroT = 0, vICMST = 0, vPIST = 0, vCOFT = 0, vPgto = 0, vCFe;
    const char *sDoc;
    Iniciar(iSessao);
    DesfazerAnsi(sDados);
    raiz = Ler(&p); free(sDados);
    inf = Filho(raiz, "infCFe");
    if (!raiz || strcmp(raiz->nome, "CFe") || !Filho(inf, "ide") || !Filho(inf, "emit") || !Filho(inf, "det") || !Filho(inf, "pgto"))
        { Liberar(raiz); return Recusar(sFuncao, bTeste ? "09001" : "06010", "Erro de validacao do conteudo: CF-e ilegivel"); }
    for (det = inf->filho; det; det = det->prox) {
        no_t *prod = Filho(det, "prod"), *imp = Filho(det, "imposto"); long long vP, vI;
        if (strcmp(det->nome, "det")) continue;
        if (!prod) { Liberar(raiz); return Recusar(sFuncao, bTeste ? "09001" : "06010", "Erro de validacao do conteudo: item sem prod"); }
        vP = Div(Num(Valor(prod, "qCom"), 4) * Num(Valor(prod, "vUnCom"), 3), 100000);
        vI = vP - Num(Valor(prod, "vDesc"), 2) + Num(Valor(prod, "vOutro"), 2);
        vProdT += vP; vDescT += Num(Valor(prod, "vDesc"), 2); vOutroT += Num(Valor(prod, "vOutro"), 2);
        v = Moeda(vP); Definir(prod, "vProd", v); free(v);
        v = Moeda(vI); Definir(prod, "vItem", v); free(v);
        Ordenar(prod, "cProd cEAN xProd NCM CEST CFOP uCom qCom vUnCom vProd indRegra vDesc vOutro vItem vRatDesc vRatAcr obsFiscoDet");
        if ((icms = Por(imp, "ICMS")) && (icms = icms->filho) && Filho(icms, "pICMS")) {
            long long x = Div(vI * Num(Valor(icms, "pICMS"), 2), 10000); vICMST += x;
            v = Moeda(x); Definir(icms, "vICMS", v); free(v);
        }
        if ((f = Por(imp, "PIS/PISAliq"))) { long long x = Div(Num(Valor(f, "vBC"), 2) * Num(Valor(f, "pPIS"), 4), 10000); vPIST += x; v = Moeda(x); Definir(f, "vPIS", v); free(v); }
        if ((f = Por(imp, "COFINS/COFINSAliq"))) { long long x = Div(Num(Valor(f, "vBC"), 2) * Num(Valor(f, "pCOFINS"), 4), 10000); vCOFT += x; v = Moeda(x); Definir(f, "vCOFINS", v); free(v); }
    }
    vCFe = vProdT - vDescT + vOutroT - Num(Valor(inf, "total/DescAcrEntr/vDescSubtot"), 2) + Num(Valor(inf, "total/DescAcrEntr/vAcresSubtot"), 2);
    for (f = Filho(inf, "pgto")->filho; f; f = f->prox) if (!strcmp(f->nome, "MP")) vPgto += Num(Valor(f, "vMP"), 2);
    if (vPgto < vCFe) { Liberar(raiz); return Recusar(sFuncao, bTeste ? "09001" : "06010", "Erro de validacao do conteudo: pagamento menor que o total"); }
    v = Moeda(vPgto - vCFe); Definir(Filho(inf, "pgto"), "vTroco", v); free(v);
    if (!(tot = Filho(inf, "total"))) tot = Anexar(inf, Novo("total", ""));
    icms = Definir(tot, "ICMSTot", "");
    { long long a[8] = { vICMST, vProdT, vDescT, vPIST, vCOFT, 0, 0, vOutroT }; const char *n[8] = { "vICMS", "vProd", "vDesc", "vPIS", "vCOFINS", "vPISST", "vCOFINSST", "vOutro" }; int i;
      for (i = 0; i < 8; i++) { v = Moeda(a[i]); Definir(icms, n[i], v); free(v); } }
    v = Moeda(vCFe); Definir(tot, "vCFe", v);
    Ordenar(tot, "ICMSTot vCFe vISSQNtot DescAcrEntr vCFeLei12741");
    if (!Filho(Filho(inf, "emit"), "cRegTrib")) Anexar(Filho(inf, "emit"), Novo("cRegTrib", "3"));
    Ordenar(Filho(inf, "emit"), "CNPJ xNome xFant enderEmit IE IM cRegTrib cRegTribISSQN indRatISSQN");
    Definir(Filho(inf, "ide"), "tpAmb", "2");
    Numerar(Filho(inf, "ide"), sChave, Valor(inf, "emit/CNPJ"), bTeste ? E.nCFe : E.nCFe + 1);
    sDoc = *Valor(inf, "dest/CPF") ? Valor(inf, "dest/CPF") : Valor(inf, "dest/CNPJ");
    sQR = Fmt("%s|%s|%s|%s", sChave, sAgora, v, sDoc);
    { char *a = Fmt(" Id=\"CFe%s\" versao=\"%s\" versaoDadosEnt=\"%s\" versaoSB=\"010000\"", sChave, strstr(inf->attrs ? inf->attrs : "", "0.08") ? "0.08" : "0.07", strstr(inf->attrs ? inf->attrs : "", "0.08") ? "0.08" : strstr(inf->attrs ? inf->attrs : "", "0.06") ? "0.06" : "0.07");
      sXML = Fechar(raiz, inf, a, sChave, sQR, &sQRAss); free(a); }
    if (!bTeste) {
        E.nCFe++; snprintf(E.chave, sizeof E.chave, "%s", sChave); snprintf(E.ultima, sizeof E.ultima, "%s", sChave); snprintf(E.dhCFe, sizeof E.dhCFe, "%s", sAgora);
        if (!*E.primeira) snprintf(E.primeira, sizeof E.primeira, "%s", sChave);
        free(E.venda); E.venda = Dup(sXML);
    }
    { char *b = Base64((unsigned char *)sXML, strlen(sXML)), *r;
      r = bTeste ? Fmt("%d|09000|Emitido com sucesso|||%s|%s|%06d|CFe%s", iSessao, b, sAgora, E.nCFe, sChave)
                 : Fmt("%d|06000|0000|Emitido com sucesso + conteudo notas.|||%s|%s|CFe%s|%s|%s|%s", iSessao, b, sAgora, sChave, v, sDoc, sQRAss);
      free(b); free(v); free(sQR); free(sQRAss); free(sXML); Liberar(raiz);
      return Responder(sFuncao, r); }
}

/* ---- the 16 functions ---- */
char *AssociarAssinatura(int numeroSessao, const char *codigoDeAtivacao, const char *CNPJvalue, const char *assinaturaCNPJs)
{
    size_t i, n = CNPJvalue ? strlen(CNPJvalue) : 0;
    Iniciar(numeroSessao);
    for (i = 0; i < n && CNPJvalue[i] >= '0' && CNPJvalue[i] <= '9'; i++);
    if (n != 28 || i != n || !assinaturaCNPJs || !*assinaturaCNPJs)
        return Responder("AssociarAssinatura", Fmt("%d|13002|1999|Erro na vinculacao do AC: CNPJs invalidos||", numeroSessao));
    return Responder("AssociarAssinatura", Fmt("%d|13000|0000|Assinatura do AC registrada||", numeroSessao));
}
char *AtivarSAT(int numeroSessao, int subComando, const char *codigoDeAtivacao, const char *CNPJ, int cUF)
{
    Iniciar(numeroSessao);
    if (cUF > 0) E.cUF = cUF;
    return Responder("AtivarSAT", Fmt("%d|04000|SAT ativado (subcomando %d, CNPJ %s)||", numeroSessao, subComando, CNPJ ? CNPJ : ""));
}
char *AtualizarSoftwareSAT(int numeroSessao, const char *codigoDeAtivacao) { return Simples("AtualizarSoftwareSAT", numeroSessao, "14000", "Software atualizado com sucesso"); }
char *BloquearSAT(int numeroSessao, const char *codigoDeAtivacao) { return Simples("BloquearSAT", numeroSessao, "16000", "Equipamento SAT bloqueado com sucesso"); }
char *DesbloquearSAT(int numeroSessao, const char *codigoDeAtivacao) { return Simples("DesbloquearSAT", numeroSessao, "17000", "Equipamento SAT desbloqueado com sucesso"); }
char *ComunicarCertificadoICPBRASIL(int numeroSessao, const char *codigoDeAtivacao, const char *certificado) { return Simples("ComunicarCertificadoICPBRASIL", numeroSessao, "05000", "Certificado transmitido com sucesso"); }
char *ConfigurarInterfaceDeRede(int numeroSessao, const char *codigoDeAtivacao, const char *dadosConfiguracao) { return Simples("ConfigurarInterfaceDeRede", numeroSessao, "12000", "Rede configurada com sucesso"); }
char *ConsultarSAT(int numeroSessao) { return Simples("ConsultarSAT", numeroSessao, "08000", "SAT em operacao"); }
char *DesligarSAT(void) { return Simples("DesligarSAT", 0, "19000", "SAT desligado"); }
char *TrocarCodigoDeAtivacao(int numeroSessao, const char *codigoDeAtivacao, int opcao, const char *novoCodigo, const char *confNovoCodigo)
{
    if (strcmp(novoCodigo ? novoCodigo : "", confNovoCodigo ? confNovoCodigo : ""))
        return Simples("TrocarCodigoDeAtivacao", numeroSessao, "18004", "Codigo de ativacao e confirmacao nao conferem");
    return Simples("TrocarCodigoDeAtivacao", numeroSessao, "18000", "Codigo de ativacao alterado com sucesso");
}
char *ConsultarNumeroSessao(int numeroSessao, int cNumeroDeSessao)
{
    Iniciar(numeroSessao);
    if (E.resposta && *E.resposta && cNumeroDeSessao == E.sessao) return Responder("ConsultarNumeroSessao", Dup(E.resposta));
    return Responder("ConsultarNumeroSessao", Fmt("%d|11003|Sessao %d nao existe||", numeroSessao, cNumeroDeSessao));
}
char *ConsultarStatusOperacional(int numeroSessao, const char *codigoDeAtivacao)
{
    struct stat st; char sVal[16]; long lUsada;
    Iniciar(numeroSessao);
    lUsada = stat(ARQ_ESTADO, &st) == 0 ? (long)st.st_size : 0;
    snprintf(sVal, sizeof sVal, "%04d%.4s", atoi(E.ativado) / 10000 + 5, E.ativado + 4);
    return Responder("ConsultarStatusOperacional", Fmt(
        "%d|10000|Resposta com sucesso|||"
        "%s|DHCP|127.0.0.1|00:00:00:00:00:00|255.0.0.0|127.0.0.1|127.0.0.1|127.0.0.1|CONECTADO|ALTO|1 GB|%ld Bytes|%s|01.00.00|00.08|%s|%s|%s|%s|%s|%s|%s|0",
        numeroSessao, NSERIE, lUsada, sAgora, E.ultima, E.primeira, E.ultima, E.dhCFe, E.dhCFe, E.ativado, sVal));
}
char *ExtrairLogs(int numeroSessao, const char *codigoDeAtivacao)
{
    char *s, *t, *b; int i;
    Iniciar(numeroSessao);
    s = Fmt("LOG DO EQUIPAMENTO SAT\nnserieSAT=%s\nversaoSB=01.00.00\ngerado=%s\nregistros=%d\n", NSERIE, sAgora, E.nLog);
    for (i = 0; i < E.nLog; i++) { t = Fmt("%s%s\n", s, E.log[i]); free(s); s = t; }
    b = Base64((unsigned char *)s, strlen(s)); free(s);
    s = Fmt("%d|15000|Transferencia completa|||%s", numeroSessao, b); free(b);
    return Responder("ExtrairLogs", s);
}
char *EnviarDadosVenda(int numeroSessao, const char *codigoDeAtivacao, const char *dadosVenda) { return Venda("EnviarDadosVenda", numeroSessao, dadosVenda, 0); }
char *TesteFimAFim(int numeroSessao, const char *codigoDeAtivacao, const char *dadosVenda) { return Venda("TesteFimAFim", numeroSessao, dadosVenda, 1); }

char *CancelarUltimaVenda(int numeroSessao, const char *codigoDeAtivacao, const char *chave, const char *dadosCancelamento)
{
    const char *p = dadosCancelamento ? dadosCancelamento : "", *k = chave ? chave : ""; size_t i;
    no_t *canc, *venda, *inf, *vinf, *ide, *dest; char sChave[48], *sXML, *sQR, *sQRAss, *b, *a; const char *sDoc;
    Iniciar(numeroSessao);
    for (i = 3; k[i] >= '0' && k[i] <= '9'; i++);
    canc = Ler(&p);
    if (strncmp(k, "CFe", 3) || i != 47 || k[i] || !canc || strcmp(canc->nome, "CFeCanc") || !Filho(canc, "infCFe"))
        { Liberar(canc); return Recusar("CancelarUltimaVenda", "07007", "Erro de validacao do conteudo: chave ou CFeCanc invalido"); }
    if (strcmp(k + 3, E.chave) || !E.venda) { Liberar(canc); return Recusar("CancelarUltimaVenda", "07002", "Cupom invalido: nao e a ultima venda"); }
    p = E.venda; venda = Ler(&p); vinf = Filho(venda, "infCFe");
    inf = Filho(canc, "infCFe");
    Liberar(inf->filho); inf->filho = NULL;
    Definir(inf, "dEmi", Valor(vinf, "ide/dEmi")); Definir(inf, "hEmi", Valor(vinf, "ide/hEmi"));
    ide = Anexar(inf, Novo("ide", ""));
    Definir(ide, "CNPJ", Valor(vinf, "ide/CNPJ")); Definir(ide, "signAC", Valor(vinf, "ide/signAC")); Definir(ide, "numeroCaixa", Valor(vinf, "ide/numeroCaixa"));
    Anexar(inf, Clonar(Filho(vinf, "emit")));
    dest = Anexar(inf, Novo("dest", ""));
    sDoc = *Valor(vinf, "dest/CPF") ? "CPF" : *Valor(vinf, "dest/CNPJ") ? "CNPJ" : NULL;
    if (sDoc) Definir(dest, sDoc, Valor(vinf, sDoc[1] == 'P' ? "dest/CPF" : "dest/CNPJ"));
    sDoc = sDoc ? Valor(dest, sDoc) : "";
    Definir(Anexar(inf, Novo("total", "")), "vCFe", Valor(vinf, "total/vCFe"));
    Numerar(ide, sChave, Valor(vinf, "emit/CNPJ"), E.nCFe + 1);
    sQR = Fmt("%s|%s|%s|%s", sChave, sAgora, Valor(vinf, "total/vCFe"), sDoc);
    a = Fmt(" Id=\"CFe%s\" chCanc=\"CFe%s\" versao=\"%s\"", sChave, E.chave, strstr(vinf->attrs ? vinf->attrs : "", "0.08") ? "0.08" : "0.07");
    sXML = Fechar(canc, inf, a, sChave, sQR, &sQRAss); free(a);
    E.nCFe++; E.chave[0] = 0; snprintf(E.ultima, sizeof E.ultima, "%s", sChave); snprintf(E.dhCFe, sizeof E.dhCFe, "%s", sAgora);
    b = Base64((unsigned char *)sXML, strlen(sXML));
    a = Fmt("%d|07000|0000|Cupom cancelado com sucesso + conteudo CF-eCanc.|||%s|%s|CFe%s|%s|%s|%s", numeroSessao, b, sAgora, sChave, Valor(vinf, "total/vCFe"), sDoc, sQRAss);
    free(b); free(sXML); free(sQR); free(sQRAss); Liberar(canc); Liberar(venda);
    return Responder("CancelarUltimaVenda", a);
}
