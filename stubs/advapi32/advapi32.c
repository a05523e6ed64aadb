/*
 * Stand-in for the Windows advapi32/kernel32 calls of 002 CS's RegAPI and Encdec, for Mono on Linux
 * (mapped with dllmap). Only the functions those classes call:
 *   registry: RegOpenKeyExA, RegQueryValueExA, RegCloseKey - values read from a plain text file;
 *   CryptoAPI: CryptAcquireContextA, CryptCreateHash (MD5), CryptHashData, CryptDeriveKey (RC4),
 *   CryptEncrypt, CryptDecrypt, CryptDestroyHash, CryptDestroyKey, CryptReleaseContext;
 *   kernel32: GetLastError.
 *
 * Registry file: $ADVAPI32_REGISTRY, else registry.txt beside this library. Sections name a key,
 * lines name a string value:
 *   [HKEY_LOCAL_MACHINE\Software\Norrenia\MVPTax\Security]
 *   DataSource=TAXDEV01
 * Names compare without regard to case; text is UTF-8, as Mono passes ANSI strings.
 *
 * Crypto: MD5 and RC4 from libcrypto. CryptDeriveKey as the Base provider does by default: a 40-bit
 * key (the first 5 bytes of the hash) with 11 bytes of zero salt, so RC4 runs on a 16-byte key.
 * Mono hands a VB ByVal String over as UTF-8 and reads back as many bytes as the managed string
 * has characters; each character stands for one ANSI byte (0-255), so data buffers are decoded to
 * bytes, transformed, and written back within that length.
 */
#define _GNU_SOURCE
#define OPENSSL_SUPPRESS_DEPRECATED
#include <openssl/md5.h>
#include <openssl/rc4.h>
#include <dlfcn.h>
#include <libgen.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6
#define ERROR_MORE_DATA 234
#define NTE_BAD_ALGID 0x80090008
#define NTE_BAD_HASH 0x80090002
#define NTE_BAD_KEY 0x80090003
#define REG_SZ 1
#define CALG_MD5 0x8003
#define CALG_RC4 0x6801
#define CRYPT_NO_SALT 0x10
#define MAXH 16

static __thread unsigned int last_error;
static int ok(void) { last_error = 0; return 1; }
static int fail(unsigned int e) { last_error = e; return 0; }
unsigned int GetLastError(void) { return last_error; }

/* ---------------- registry ---------------- */

static char *reg_keys[MAXH];

static const char *root_name(int h)
{
    switch ((unsigned int)h) {
    case 0x80000000u: return "HKEY_CLASSES_ROOT";
    case 0x80000001u: return "HKEY_CURRENT_USER";
    case 0x80000002u: return "HKEY_LOCAL_MACHINE";
    case 0x80000003u: return "HKEY_USERS";
    default: return NULL;
    }
}

static FILE *open_registry(void)
{
    const char *path = getenv("ADVAPI32_REGISTRY");
    char buf[4096];
    Dl_info info;
    if (path && *path) return fopen(path, "r");
    if (!dladdr((void *)open_registry, &info) || !info.dli_fname) return NULL;
    snprintf(buf, sizeof buf, "%s", info.dli_fname);
    snprintf(buf + strlen(dirname(buf)), sizeof buf - strlen(buf), "/registry.txt");
    return fopen(buf, "r");
}

static void chomp(char *s)
{
    size_t n = strlen(s);
    while (n && (s[n - 1] == '\n' || s[n - 1] == '\r')) s[--n] = 0;
}

/* Finds the key (and the value name when given); copies the value into out. 1 when found. */
static int find_in_registry(const char *key, const char *name, char *out, size_t outlen)
{
    FILE *f = open_registry();
    char line[8192];
    int inkey = 0, found = 0;
    if (!f) return 0;
    while (!found && fgets(line, sizeof line, f)) {
        chomp(line);
        if (line[0] == '[') {
            char *end = strrchr(line, ']');
            if (end) *end = 0;
            inkey = strcasecmp(line + 1, key) == 0;
            if (inkey && !name) found = 1;
        } else if (inkey && name) {
            char *eq = strchr(line, '=');
            if (eq) {
                *eq = 0;
                if (strcasecmp(line, name) == 0) {
                    snprintf(out, outlen, "%s", eq + 1);
                    found = 1;
                }
            }
        }
    }
    fclose(f);
    return found;
}

int RegOpenKeyExA(int hKey, const char *lpSubKey, int ulOptions, int samDesired, int *phkResult)
{
    char key[4096];
    const char *root = root_name(hKey);
    int i;
    if (root) snprintf(key, sizeof key, "%s\\%s", root, lpSubKey ? lpSubKey : "");
    else if (hKey > 0 && hKey <= MAXH && reg_keys[hKey - 1])
        snprintf(key, sizeof key, "%s\\%s", reg_keys[hKey - 1], lpSubKey ? lpSubKey : "");
    else return ERROR_INVALID_HANDLE;
    if (!find_in_registry(key, NULL, NULL, 0)) return ERROR_FILE_NOT_FOUND;
    for (i = 0; i < MAXH; i++)
        if (!reg_keys[i]) {
            reg_keys[i] = strdup(key);
            *phkResult = i + 1;
            return 0;
        }
    return ERROR_MORE_DATA;
}

/* lpData is a string buffer, or 0 to ask only for the type and size. */
int RegQueryValueExA(int hKey, const char *lpValueName, int lpReserved, int *lpType, char *lpData, int *lpcbData)
{
    char value[8192];
    const char *p;
    int need;
    if (hKey <= 0 || hKey > MAXH || !reg_keys[hKey - 1]) return ERROR_INVALID_HANDLE;
    if (!find_in_registry(reg_keys[hKey - 1], lpValueName ? lpValueName : "", value, sizeof value))
        return ERROR_FILE_NOT_FOUND;
    need = (int)strlen(value) + 1;
    if (lpType) *lpType = REG_SZ;
    if ((uintptr_t)lpData < 65536) { /* the null pointer of the size query */
        if (lpcbData) *lpcbData = need;
        return 0;
    }
    if (!lpcbData || *lpcbData < need) {
        if (lpcbData) *lpcbData = need;
        return ERROR_MORE_DATA;
    }
    memcpy(lpData, value, need);
    /* The length in characters, as the caller trims by it (Mono reads the UTF-8 back as text). */
    for (need = 1, p = value; *p; p++) need += (*p & 0xC0) != 0x80;
    *lpcbData = need;
    return 0;
}

int RegCloseKey(int hKey)
{
    if (hKey > 0 && hKey <= MAXH && reg_keys[hKey - 1]) {
        free(reg_keys[hKey - 1]);
        reg_keys[hKey - 1] = NULL;
    }
    return 0;
}

/* ---------------- text buffers: UTF-8 <-> one byte per character ---------------- */

/* Decodes up to max characters (all when max < 0) into bytes; returns the count. */
static int decode(const char *s, unsigned char *out, int max)
{
    const unsigned char *p = (const unsigned char *)s;
    int n = 0;
    while (*p && (max < 0 || n < max)) {
        unsigned int c = *p++;
        if (c >= 0xC0 && c < 0xE0 && (*p & 0xC0) == 0x80) c = ((c & 0x1F) << 6) | (*p++ & 0x3F);
        else if (c >= 0xE0 && c < 0xF0 && (p[0] & 0xC0) == 0x80 && (p[1] & 0xC0) == 0x80) { c = '?'; p += 2; }
        else if (c >= 0xF0 && (p[0] & 0xC0) == 0x80 && (p[1] & 0xC0) == 0x80 && (p[2] & 0xC0) == 0x80) { c = '?'; p += 3; }
        out[n++] = (unsigned char)(c > 0xFF ? '?' : c);
    }
    return n;
}

/* Writes the characters back as UTF-8 in at most room bytes, the rest filled with zeros. */
static void encode(char *s, const unsigned char *in, int n, int room)
{
    int w = 0, i;
    for (i = 0; i < n; i++) {
        int len = in[i] < 0x80 ? 1 : 2;
        if (w + len > room) break;
        if (len == 1) s[w++] = (char)in[i];
        else { s[w++] = (char)(0xC0 | (in[i] >> 6)); s[w++] = (char)(0x80 | (in[i] & 0x3F)); }
    }
    memset(s + w, 0, (size_t)(room - w) + 1);
}

/* ---------------- CryptoAPI ---------------- */

static MD5_CTX *hashes[MAXH];
static struct rc4key { unsigned char key[16]; int len; RC4_KEY state; } *keys[MAXH];

static int slot(void **table)
{
    int i;
    for (i = 0; i < MAXH; i++) if (!table[i]) return i;
    return -1;
}

int CryptAcquireContextA(int *phProv, int pszContainer, const char *pszProvider, int dwProvType, int dwFlags)
{
    *phProv = 1;
    return ok();
}

int CryptReleaseContext(int hProv, int dwFlags) { return ok(); }

int CryptCreateHash(int hProv, int Algid, int hKey, int dwFlags, int *phHash)
{
    int i = slot((void **)hashes);
    if (Algid != CALG_MD5) return fail(NTE_BAD_ALGID);
    if (i < 0) return fail(NTE_BAD_HASH);
    hashes[i] = malloc(sizeof(MD5_CTX));
    MD5_Init(hashes[i]);
    *phHash = i + 1;
    return ok();
}

static MD5_CTX *hash_of(int h) { return h > 0 && h <= MAXH ? hashes[h - 1] : NULL; }
static struct rc4key *key_of(int h) { return h > 0 && h <= MAXH ? keys[h - 1] : NULL; }

int CryptHashData(int hHash, const char *pbData, int dwDataLen, int dwFlags)
{
    MD5_CTX *ctx = hash_of(hHash);
    unsigned char *bytes;
    int n;
    if (!ctx) return fail(NTE_BAD_HASH);
    bytes = malloc((size_t)dwDataLen + 1);
    n = decode(pbData, bytes, dwDataLen);
    MD5_Update(ctx, bytes, (size_t)n);
    free(bytes);
    return ok();
}

int CryptDeriveKey(int hProv, int Algid, int hBaseData, int dwFlags, int *phKey)
{
    MD5_CTX *ctx = hash_of(hBaseData), copy;
    unsigned char digest[MD5_DIGEST_LENGTH];
    int i = slot((void **)keys), bits = (int)((unsigned int)dwFlags >> 16);
    if (Algid != CALG_RC4) return fail(NTE_BAD_ALGID);
    if (!ctx) return fail(NTE_BAD_HASH);
    if (i < 0) return fail(NTE_BAD_KEY);
    copy = *ctx;
    MD5_Final(digest, &copy);
    keys[i] = calloc(1, sizeof(struct rc4key));
    if (bits == 0) bits = 40;
    if (bits > 128) bits = 128;
    memcpy(keys[i]->key, digest, (size_t)bits / 8);
    /* A 40-bit key carries 11 bytes of zero salt unless CRYPT_NO_SALT is given. */
    keys[i]->len = (bits == 40 && !(dwFlags & CRYPT_NO_SALT)) ? 16 : bits / 8;
    RC4_set_key(&keys[i]->state, keys[i]->len, keys[i]->key);
    *phKey = i + 1;
    return ok();
}

/* RC4 over the first *pdwDataLen characters of the buffer; Final starts the key stream again. */
static int rc4_buffer(int hKey, int Final, char *pbData, int *pdwDataLen)
{
    struct rc4key *k = key_of(hKey);
    unsigned char *bytes;
    int total, n;
    if (!k) return fail(NTE_BAD_KEY);
    bytes = malloc(strlen(pbData) + 1);
    total = decode(pbData, bytes, -1);
    n = *pdwDataLen < total ? *pdwDataLen : total;
    RC4(&k->state, (size_t)n, bytes, bytes);
    encode(pbData, bytes, total, total);
    free(bytes);
    if (Final) RC4_set_key(&k->state, k->len, k->key);
    return ok();
}

int CryptEncrypt(int hKey, int hHash, int Final, int dwFlags, char *pbData, int *pdwDataLen, int dwBufLen)
{
    if (*pdwDataLen > dwBufLen) return fail(ERROR_MORE_DATA);
    return rc4_buffer(hKey, Final, pbData, pdwDataLen);
}

int CryptDecrypt(int hKey, int hHash, int Final, int dwFlags, char *pbData, int *pdwDataLen)
{
    return rc4_buffer(hKey, Final, pbData, pdwDataLen);
}

int CryptDestroyHash(int hHash)
{
    if (!hash_of(hHash)) return fail(NTE_BAD_HASH);
    free(hashes[hHash - 1]);
    hashes[hHash - 1] = NULL;
    return ok();
}

int CryptDestroyKey(int hKey)
{
    if (!key_of(hKey)) return fail(NTE_BAD_KEY);
    free(keys[hKey - 1]);
    keys[hKey - 1] = NULL;
    return ok();
}
