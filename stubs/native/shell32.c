/* Stand-in for shell32.dll (SHGetFileInfo), which IconSystem.GetIcon declares; built as
   libshell32.so and found by Mono through LD_LIBRARY_PATH. It works from the path it is given:
   the display name (the name, or the path of a drive root), the type name (a folder's, a
   drive's, or a file's after its extension), an icon index that tells drives, folders and
   files apart, and a non-zero value, the image-list handle, as return value. Asked for an icon
   (SHGFI_ICON), it hands out in hIcon a blank placeholder for the missing art: a transparent
   libgdiplus bitmap, the form in which Mono's System.Drawing takes an icon handle, 16 x 16 with
   SHGFI_SMALLICON and 32 x 32 without, each made once and handed out again. */
#include <ctype.h>
#include <dlfcn.h>
#include <mntent.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>

#define SHGFI_SMALLICON 0x1
#define SHGFI_OPENICON 0x2
#define SHGFI_ICON 0x100
#define PIXEL_FORMAT_32BPP_ARGB 0x26200A

enum { ICONA_FILE = 0, ICONA_CARTELLA = 3, ICONA_CARTELLA_APERTA = 4, ICONA_DISCO = 8 };

static int punto_di_montaggio(const char *percorso)
{
    int trovato = strcmp(percorso, "/") == 0;
    FILE *f = setmntent("/proc/self/mounts", "r");
    struct mntent *m;
    while (f && !trovato && (m = getmntent(f)) != NULL)
        trovato = strcmp(m->mnt_dir, percorso) == 0;
    if (f) endmntent(f);
    return trovato;
}

/* The blank icon of the given side, made at the first call through libgdiplus; 0 if it can't be. */
static void *icona_vuota(int lato)
{
    static void *icone[2];
    static uint32_t pixel_piccoli[16 * 16], pixel_grandi[32 * 32];
    struct { uint32_t versione; void *callback; int senza_thread, senza_codec; } avvio = { 1, NULL, 0, 0 };
    struct { void *aggancio, *sgancio; } uscita;
    uintptr_t gettone;
    int (*GdiplusStartup)(uintptr_t *, void *, void *);
    int (*GdipCreateBitmapFromScan0)(int, int, int, int, void *, void **);
    int grande = lato == 32;
    void *gdiplus;

    if (icone[grande] == NULL && (gdiplus = dlopen("libgdiplus.so.0", RTLD_NOW)) != NULL) {
        GdiplusStartup = (int (*)(uintptr_t *, void *, void *))dlsym(gdiplus, "GdiplusStartup");
        GdipCreateBitmapFromScan0 =
            (int (*)(int, int, int, int, void *, void **))dlsym(gdiplus, "GdipCreateBitmapFromScan0");
        if (GdiplusStartup && GdipCreateBitmapFromScan0 && GdiplusStartup(&gettone, &avvio, &uscita) == 0)
            GdipCreateBitmapFromScan0(lato, lato, lato * 4, PIXEL_FORMAT_32BPP_ARGB,
                                      grande ? (void *)pixel_grandi : (void *)pixel_piccoli, &icone[grande]);
    }
    return icone[grande];
}

/* Writes s into a field of n characters, one byte wide (UTF-8) or two (UTF-16). */
static void scrivi(char *campo, int n, int largo, const char *s)
{
    int i;
    for (i = 0; i < n - 1 && s[i]; i++) {
        if (largo) ((uint16_t *)campo)[i] = (unsigned char)s[i]; else campo[i] = s[i];
    }
    if (largo) ((uint16_t *)campo)[i] = 0; else campo[i] = 0;
}

intptr_t SHGetFileInfo(const char *pszPath, int dwFileAttributes, char *sfi, int cbsfi, int uFlags)
{
    char percorso[4096], tipo[80];
    const char *nome, *estensione;
    void *icona;
    struct stat st;
    int largo = cbsfi >= 8 + 4 + 4 + 2 * (260 + 80), indice, i;
    size_t n;

    if (pszPath == NULL || strlen(pszPath) >= sizeof percorso) return 0;
    strcpy(percorso, pszPath);
    for (i = 0; percorso[i]; i++) if (percorso[i] == '\\') percorso[i] = '/';
    for (n = strlen(percorso); n > 1 && percorso[n - 1] == '/'; n--) percorso[n - 1] = 0;
    if (stat(percorso, &st) != 0) return 0;

    nome = strrchr(percorso, '/');
    nome = (nome && nome[1]) ? nome + 1 : percorso;
    if (S_ISDIR(st.st_mode) && punto_di_montaggio(percorso)) {
        nome = percorso;
        indice = ICONA_DISCO;
        strcpy(tipo, "Disco locale");
    } else if (S_ISDIR(st.st_mode)) {
        indice = (uFlags & SHGFI_OPENICON) ? ICONA_CARTELLA_APERTA : ICONA_CARTELLA;
        strcpy(tipo, "Cartella di file");
    } else {
        indice = ICONA_FILE;
        estensione = strrchr(nome, '.');
        if (estensione && estensione != nome && strlen(estensione) < 60) {
            strcpy(tipo, "File ");
            for (i = 1; estensione[i]; i++) tipo[4 + i] = (char)toupper((unsigned char)estensione[i]);
            tipo[4 + i] = 0;
        } else {
            strcpy(tipo, "File");
        }
    }

    /* SHFILEINFO: hIcon, iIcon, dwAttributes, szDisplayName[260], szTypeName[80]. */
    icona = (uFlags & SHGFI_ICON) ? icona_vuota((uFlags & SHGFI_SMALLICON) ? 16 : 32) : NULL;
    memcpy(sfi, &icona, 8);
    memcpy(sfi + 8, &indice, 4);
    memset(sfi + 12, 0, 4);
    scrivi(sfi + 16, 260, largo, nome);
    scrivi(sfi + 16 + 260 * (largo ? 2 : 1), 80, largo, tipo);
    return 1;
}
