/* Stands in for advapi32.dll (Windows) on Linux under Mono: GetUserNameA, and the
 * CryptoAPI calls of clsCryptFile.EncryptFile (MD5 hash of the password, RC4 key
 * derived from it, RC4 encryption), computed as Microsoft's RSA providers do:
 * CryptDeriveKey takes the first bytes of the MD5 hash as the key, 40 bits by default
 * with the base provider ("Microsoft Base Cryptographic Provider v1.0", which the
 * program names) and 128 with the others, or the length in the flags' upper 16 bits;
 * a 40-bit key gets 11 zero bytes of salt (unless CRYPT_NO_SALT), so RC4 runs on a
 * 16-byte key. RC4 keeps its state across CryptEncrypt calls until Final is TRUE.
 * There is one key container: its name is not looked at, so NULL and "" (which
 * clsCryptFile passes, as Mono cannot pass Nothing) both mean the default one.
 *
 * Handles are small numbers, because the program keeps some of them in 32-bit
 * Integers. MD5 (RFC 1321) and RC4 are written out below. */
#define _GNU_SOURCE
#include <errno.h>
#include <pwd.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

/* ---- MD5 ---- */

typedef struct {
    uint32_t h[4];
    uint64_t len;
    unsigned char block[64];
} md5_ctx;

static const uint32_t md5_k[64] = {
    0xd76aa478, 0xe8c7b756, 0x242070db, 0xc1bdceee, 0xf57c0faf, 0x4787c62a, 0xa8304613, 0xfd469501,
    0x698098d8, 0x8b44f7af, 0xffff5bb1, 0x895cd7be, 0x6b901122, 0xfd987193, 0xa679438e, 0x49b40821,
    0xf61e2562, 0xc040b340, 0x265e5a51, 0xe9b6c7aa, 0xd62f105d, 0x02441453, 0xd8a1e681, 0xe7d3fbc8,
    0x21e1cde6, 0xc33707d6, 0xf4d50d87, 0x455a14ed, 0xa9e3e905, 0xfcefa3f8, 0x676f02d9, 0x8d2a4c8a,
    0xfffa3942, 0x8771f681, 0x6d9d6122, 0xfde5380c, 0xa4beea44, 0x4bdecfa9, 0xf6bb4b60, 0xbebfbc70,
    0x289b7ec6, 0xeaa127fa, 0xd4ef3085, 0x04881d05, 0xd9d4d039, 0xe6db99e5, 0x1fa27cf8, 0xc4ac5665,
    0xf4292244, 0x432aff97, 0xab9423a7, 0xfc93a039, 0x655b59c3, 0x8f0ccc92, 0xffeff47d, 0x85845dd1,
    0x6fa87e4f, 0xfe2ce6e0, 0xa3014314, 0x4e0811a1, 0xf7537e82, 0xbd3af235, 0x2ad7d2bb, 0xeb86d391,
};
static const unsigned char md5_r[16] = { 7, 12, 17, 22, 5, 9, 14, 20, 4, 11, 16, 23, 6, 10, 15, 21 };

static void md5_init(md5_ctx *c)
{
    c->h[0] = 0x67452301, c->h[1] = 0xefcdab89, c->h[2] = 0x98badcfe, c->h[3] = 0x10325476;
    c->len = 0;
}

static void md5_block(md5_ctx *c, const unsigned char *p)
{
    uint32_t w[16], a = c->h[0], b = c->h[1], cc = c->h[2], d = c->h[3];
    for (int i = 0; i < 16; i++)
        w[i] = p[4 * i] | p[4 * i + 1] << 8 | p[4 * i + 2] << 16 | (uint32_t)p[4 * i + 3] << 24;
    for (int i = 0; i < 64; i++) {
        uint32_t f;
        int g;
        if (i < 16)
            f = (b & cc) | (~b & d), g = i;
        else if (i < 32)
            f = (d & b) | (~d & cc), g = (5 * i + 1) % 16;
        else if (i < 48)
            f = b ^ cc ^ d, g = (3 * i + 5) % 16;
        else
            f = cc ^ (b | ~d), g = (7 * i) % 16;
        uint32_t t = a + f + md5_k[i] + w[g];
        int s = md5_r[(i / 16) * 4 + i % 4];
        a = d, d = cc, cc = b;
        b += t << s | t >> (32 - s);
    }
    c->h[0] += a, c->h[1] += b, c->h[2] += cc, c->h[3] += d;
}

static void md5_update(md5_ctx *c, const unsigned char *p, size_t n)
{
    while (n--) {
        c->block[c->len++ % 64] = *p++;
        if (c->len % 64 == 0)
            md5_block(c, c->block);
    }
}

static void md5_final(md5_ctx *c, unsigned char out[16])
{
    uint64_t bits = c->len * 8;
    unsigned char pad = 0x80, len[8];
    md5_update(c, &pad, 1);
    pad = 0;
    while (c->len % 64 != 56)
        md5_update(c, &pad, 1);
    for (int i = 0; i < 8; i++)
        len[i] = (unsigned char)(bits >> (8 * i));
    md5_update(c, len, 8);
    for (int i = 0; i < 16; i++)
        out[i] = (unsigned char)(c->h[i / 4] >> (8 * (i % 4)));
}

/* ---- RC4 ---- */

typedef struct {
    unsigned char s[256], i, j;
} rc4_state;

static void rc4_init(rc4_state *r, const unsigned char *key, int len)
{
    for (int i = 0; i < 256; i++)
        r->s[i] = (unsigned char)i;
    for (int i = 0, j = 0; i < 256; i++) {
        j = (j + r->s[i] + key[i % len]) & 255;
        unsigned char t = r->s[i];
        r->s[i] = r->s[j], r->s[j] = t;
    }
    r->i = r->j = 0;
}

static void rc4_crypt(rc4_state *r, unsigned char *p, int n)
{
    while (n-- > 0) {
        r->i++;
        r->j += r->s[r->i];
        unsigned char t = r->s[r->i];
        r->s[r->i] = r->s[r->j], r->s[r->j] = t;
        *p++ ^= r->s[(unsigned char)(r->s[r->i] + r->s[r->j])];
    }
}

/* ---- handles ---- */

#define CALG_MD5 0x8003
#define CALG_RC4 0x6801
#define CRYPT_NO_SALT 0x10
#define MS_DEF_PROV "Microsoft Base Cryptographic Provider v1.0"

enum { FREE, PROV, HASH, KEY };

static struct object {
    int type;
    int key_bits;               /* PROV: default RC4 key length */
    md5_ctx md5;                /* HASH */
    int done;                   /* HASH: value taken, no more data */
    unsigned char key[16];      /* KEY: RC4 key (with salt) */
    int key_len;
    rc4_state rc4;
} objects[64];

static intptr_t new_object(int type)
{
    for (int i = 0; i < 64; i++)
        if (objects[i].type == FREE) {
            memset(&objects[i], 0, sizeof objects[i]);
            objects[i].type = type;
            return i + 1;
        }
    errno = ENOMEM;
    return 0;
}

static struct object *object(intptr_t handle, int type)
{
    if (handle < 1 || handle > 64 || objects[handle - 1].type != type) {
        errno = EBADF;
        return NULL;
    }
    return &objects[handle - 1];
}

static int destroy(intptr_t handle, int type)
{
    struct object *o = object(handle, type);
    if (!o)
        return 0;
    memset(o, 0, sizeof *o);
    errno = 0;
    return 1;
}

int CryptAcquireContextA(int *prov, const char *container, const char *provider, int type, int flags)
{
    (void)container; (void)type; (void)flags;
    intptr_t h = new_object(PROV);
    if (!h)
        return 0;
    objects[h - 1].key_bits = provider && strcmp(provider, MS_DEF_PROV) == 0 ? 40 : 128;
    *prov = (int)h;
    errno = 0;
    return 1;
}

int CryptReleaseContext(int prov, int flags)
{
    (void)flags;
    return destroy(prov, PROV);
}

int CryptCreateHash(int prov, int alg, int key, int flags, intptr_t *hash)
{
    (void)key; (void)flags;
    if (!object(prov, PROV))
        return 0;
    if (alg != CALG_MD5) {
        errno = EINVAL;
        return 0;
    }
    if (!(*hash = new_object(HASH)))
        return 0;
    md5_init(&objects[*hash - 1].md5);
    errno = 0;
    return 1;
}

int CryptHashData(intptr_t hash, const unsigned char *data, int len, int flags)
{
    (void)flags;
    struct object *h = object(hash, HASH);
    if (!h)
        return 0;
    if (h->done) {
        errno = EINVAL;
        return 0;
    }
    md5_update(&h->md5, data, len);
    errno = 0;
    return 1;
}

int CryptDestroyHash(intptr_t hash)
{
    return destroy(hash, HASH);
}

int CryptDeriveKey(int prov, int alg, int hash, int flags, intptr_t *key)
{
    struct object *p = object(prov, PROV), *h = object(hash, HASH);
    unsigned char digest[16];
    if (!p || !h)
        return 0;
    int bits = (flags >> 16) & 0xFFFF ? (flags >> 16) & 0xFFFF : p->key_bits;
    if (alg != CALG_RC4 || bits < 40 || bits > 128 || bits % 8) {
        errno = EINVAL;
        return 0;
    }
    if (!(*key = new_object(KEY)))
        return 0;
    struct object *k = &objects[*key - 1];
    md5_ctx copy = h->md5;
    md5_final(&copy, digest);
    h->done = 1;
    k->key_len = bits / 8;
    memcpy(k->key, digest, k->key_len);
    if (bits == 40 && !(flags & CRYPT_NO_SALT))
        k->key_len = 16;                     /* 11 zero bytes of salt follow the 5 key bytes */
    rc4_init(&k->rc4, k->key, k->key_len);
    errno = 0;
    return 1;
}

int CryptDestroyKey(intptr_t key)
{
    return destroy(key, KEY);
}

/* Encrypts *len bytes of data in place (RC4 keeps the length). hash is 0 where the
 * program calls this. With Final the key starts afresh for the next message. */
int CryptEncrypt(intptr_t key, intptr_t hash, int final, int flags, unsigned char *data,
                 int *len, int buf_len)
{
    (void)hash; (void)flags;
    struct object *k = object(key, KEY);
    if (!k)
        return 0;
    if (*len > buf_len) {
        errno = EOVERFLOW;
        return 0;
    }
    rc4_crypt(&k->rc4, data, *len);
    if (final)
        rc4_init(&k->rc4, k->key, k->key_len);
    errno = 0;
    return 1;
}

/* The name of the user running the program; *size is the buffer size in, the length
 * copied including the NUL out. */
int GetUserNameA(char *buf, int *size)
{
    struct passwd *pw = getpwuid(geteuid());
    const char *name = pw ? pw->pw_name : getenv("USER");
    if (!name)
        return 0;
    int n = (int)strlen(name) + 1;
    if (n > *size) {
        *size = n;
        errno = EOVERFLOW;
        return 0;
    }
    memcpy(buf, name, n);
    *size = n;
    errno = 0;
    return 1;
}
