/* Stand-in for shell32.dll (SHGetFileInfo), which IconSystem.GetIcon declares; built as
   libshell32.so and found by Mono through LD_LIBRARY_PATH. It works from the path it is given:
   the display name (the name, or the path of a drive root), the type name (a folder's, a
   drive's, or a file's after its extension), an icon index that tells drives, folders and
   files apart, and a non-zero value, the image-list handle, as return value. */
#include <ctype.h>
#include <mntent.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>

#define SHGFI_OPENICON 0x2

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
    memset(sfi, 0, 8);
    memcpy(sfi + 8, &indice, 4);
    memset(sfi + 12, 0, 4);
    scrivi(sfi + 16, 260, largo, nome);
    scrivi(sfi + 16 + 260 * (largo ? 2 : 1), 80, largo, tipo);
    return 1;
}
