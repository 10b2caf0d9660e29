/*
 * hfrdapi.c - a stand-in for the HF card reader's vendor library hfrdapi.dll (a device),
 * written from the program's own calls (mo_declare.vb / M1Comm.vb and CardRead.cs).
 * Only the functions the program calls are here.
 *
 * Build:  gcc -shared -fPIC -O2 -o libhfrdapi.so hfrdapi.c -lcrypto
 *         (OpenSSL's libcrypto from libssl-dev supplies DES and random bytes)
 *
 * The reader and the card:
 *   HFRDAPI_CARD unset/empty  no reader attached: device count 0, Sys_Open fails.
 *   names a missing file      the reader is there, no card on it.
 *   names an empty file       a blank card: on first use it becomes a factory Mifare 1K card.
 *   names a 1024-byte file    that Mifare 1K card (64 blocks x 16 bytes); writes are saved at once.
 *   HFRDAPI_EXTKEY            the card's external-authentication key (hex, 16 or 32 chars),
 *                             default FFFFFFFFFFFFFFFF.
 * Every function returns 0 on success and a small positive code on failure.
 */
#define OPENSSL_SUPPRESS_DEPRECATED
#include <openssl/des.h>
#include <openssl/rand.h>
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define CARD_SIZE 1024
#define ERR 1            /* generic failure */
#define ERR_NOCARD 2     /* no card in the field */
#define ERR_AUTH 3       /* authentication failed / needed */
#define ERR_PARAM 4      /* bad parameter */

typedef unsigned char u8;
typedef unsigned short u16;
typedef unsigned int u32;

static struct {
    int open;
    int selected;        /* a card has been selected */
    u8 uid[4];           /* ...with this UID */
    int auth_sector;     /* sector authenticated since the select, -1 none */
    u8 chal[8];          /* last GET CHALLENGE, zero padded */
    int have_chal;
} dev = { 0, 0, {0}, -1, {0}, 0 };

static const char *card_path(void)
{
    const char *p = getenv("HFRDAPI_CARD");
    return (p && *p) ? p : NULL;
}

static int is_dev(void *h) { return dev.open && h == (void *)&dev; }

static void end_session(void)
{
    dev.selected = 0;
    dev.auth_sector = -1;
    dev.have_chal = 0;
}

static int save_card(const u8 *card)
{
    const char *path = card_path();
    FILE *f;
    int ok;
    if (!path || !(f = fopen(path, "wb")))
        return 0;
    ok = fwrite(card, 1, CARD_SIZE, f) == CARD_SIZE;
    return (fclose(f) == 0) && ok;
}

/* Loads the card on the reader into card; an empty file becomes a factory card first.
 * Returns 1 when a card is there. */
static int load_card(u8 *card)
{
    const char *path = card_path();
    FILE *f;
    size_t n;
    int b;
    if (!path || !(f = fopen(path, "rb")))
        return 0;
    n = fread(card, 1, CARD_SIZE, f);
    b = fgetc(f);
    fclose(f);
    if (n == CARD_SIZE && b == EOF)
        return 1;
    if (n != 0)
        return 0;                    /* neither blank nor a 1K card: nothing answers */
    memset(card, 0, CARD_SIZE);
    if (RAND_bytes(card, 4) != 1)
        return 0;
    card[4] = card[0] ^ card[1] ^ card[2] ^ card[3];          /* BCC */
    card[5] = 0x08; card[6] = 0x04; card[7] = 0x00;           /* SAK, ATQA */
    memcpy(card + 8, "\x62\x63\x64\x65\x66\x67\x68\x69", 8);  /* manufacturer data */
    for (b = 3; b < 64; b += 4) {
        u8 *t = card + b * 16;
        memset(t, 0xFF, 16);
        memcpy(t + 6, "\xFF\x07\x80\x69", 4);
    }
    return save_card(card);
}

/* The card must be present and be the one selected. */
static int load_selected(u8 *card)
{
    if (!load_card(card))
        return ERR_NOCARD;
    if (!dev.selected || memcmp(card, dev.uid, 4) != 0) {
        end_session();
        return ERR_NOCARD;
    }
    return 0;
}

/* ---- reader ---- */

int Sys_GetDeviceNum(u16 vid, u16 pid, u32 *pNum)
{
    (void)vid; (void)pid;
    if (!pNum)
        return ERR_PARAM;
    *pNum = card_path() ? 1 : 0;
    return 0;
}

int Sys_Open(void **device, u32 index, u16 vid, u16 pid)
{
    (void)vid; (void)pid;
    if (!device)
        return ERR_PARAM;
    if (!card_path() || index != 0)
        return ERR;
    dev.open = 1;
    end_session();
    *device = (void *)&dev;
    return 0;
}

int Sys_IsOpen(void *device) { return is_dev(device) ? 1 : 0; }   /* Win32 BOOL */

int Sys_Close(void **device)
{
    if (!device || !is_dev(*device))
        return ERR;
    dev.open = 0;
    end_session();
    *device = NULL;
    return 0;
}

int Sys_SetAntenna(void *device, u8 mode) { (void)mode; return is_dev(device) ? 0 : ERR; }
int Sys_InitType(void *device, u8 type) { (void)type; return is_dev(device) ? 0 : ERR; }
int Sys_SetBuzzer(void *device, u8 msec) { (void)msec; return is_dev(device) ? 0 : ERR; }

/* ---- Type A / Mifare Classic ---- */

int TyA_Request(void *device, u8 mode, u16 *pTagType)
{
    u8 card[CARD_SIZE];
    (void)mode;
    if (!is_dev(device))
        return ERR;
    if (!load_card(card))
        return ERR_NOCARD;
    if (pTagType)
        *pTagType = 0x0004;          /* Mifare Classic 1K */
    return 0;
}

int TyA_Anticollision(void *device, u8 bcnt, u8 *pSnr, u8 *pLen)
{
    u8 card[CARD_SIZE];
    (void)bcnt;
    if (!is_dev(device) || !pSnr || !pLen)
        return ERR;
    if (!load_card(card))
        return ERR_NOCARD;
    memcpy(pSnr, card, 4);
    *pLen = 4;
    return 0;
}

int TyA_Select(void *device, u8 *pSnr, u8 snrLen, u8 *pSak)
{
    u8 card[CARD_SIZE];
    if (!is_dev(device) || !pSnr)
        return ERR;
    end_session();
    if (!load_card(card))
        return ERR_NOCARD;
    if (snrLen != 4 || memcmp(pSnr, card, 4) != 0)
        return ERR_NOCARD;
    dev.selected = 1;
    memcpy(dev.uid, card, 4);
    if (pSak)
        *pSak = 0x08;
    return 0;
}

int TyA_CS_Authentication2(void *device, u8 mode, u8 block, u8 *pKey)
{
    u8 card[CARD_SIZE];
    const u8 *trailer;
    int rc;
    if (!is_dev(device))
        return ERR;
    dev.auth_sector = -1;
    if ((rc = load_selected(card)) != 0)
        return rc;
    if (!pKey || block >= 64 || (mode != 0x60 && mode != 0x61))
        return ERR_PARAM;
    trailer = card + (block / 4 * 4 + 3) * 16;
    if (memcmp(pKey, trailer + (mode == 0x60 ? 0 : 10), 6) != 0)
        return ERR_AUTH;
    dev.auth_sector = block / 4;
    return 0;
}

int TyA_CS_Read(void *device, u8 block, u8 *pData, u8 *pLen)
{
    u8 card[CARD_SIZE];
    int rc;
    if (!is_dev(device) || !pData || !pLen)
        return ERR;
    if ((rc = load_selected(card)) != 0)
        return rc;
    if (block >= 64 || dev.auth_sector != block / 4)
        return ERR_AUTH;
    memcpy(pData, card + block * 16, 16);
    *pLen = 16;
    return 0;
}

int TyA_CS_Write(void *device, u8 block, u8 *pData)
{
    u8 card[CARD_SIZE];
    int rc;
    if (!is_dev(device) || !pData)
        return ERR;
    if ((rc = load_selected(card)) != 0)
        return rc;
    if (block == 0 || block >= 64)
        return ERR_PARAM;            /* block 0 is the manufacturer block */
    if (dev.auth_sector != block / 4)
        return ERR_AUTH;
    memcpy(card + block * 16, pData, 16);
    return save_card(card) ? 0 : ERR;
}

/* ---- DES helpers ---- */

static int des_ecb(int triple, u8 desType, const u8 *key, const u8 *src, u32 len,
                   u8 *dest, u32 *destLen)
{
    DES_key_schedule k1, k2;
    DES_cblock in, out;
    u32 i;
    if (!key || !src || !dest || !destLen || (len % 8) != 0 || desType > 1)
        return ERR_PARAM;
    DES_set_key_unchecked((const_DES_cblock *)key, &k1);
    if (triple)
        DES_set_key_unchecked((const_DES_cblock *)(key + 8), &k2);
    for (i = 0; i < len; i += 8) {
        memcpy(in, src + i, 8);
        if (triple)
            DES_ecb3_encrypt(&in, &out, &k1, &k2, &k1, desType == 0 ? DES_ENCRYPT : DES_DECRYPT);
        else
            DES_ecb_encrypt(&in, &out, &k1, desType == 0 ? DES_ENCRYPT : DES_DECRYPT);
        memcpy(dest + i, out, 8);
    }
    *destLen = len;
    return 0;
}

int Aux_SingleDES(u8 desType, u8 *key, u8 *src, u32 srcLen, u8 *dest, u32 *destLen)
{
    return des_ecb(0, desType, key, src, srcLen, dest, destLen);
}

int Aux_TripleDES(u8 desType, u8 *key, u8 *src, u32 srcLen, u8 *dest, u32 *destLen)
{
    return des_ecb(1, desType, key, src, srcLen, dest, destLen);
}

/* ---- CPU card commands (APDU) ---- */

/* The card's external-authentication key; returns its length (8 or 16), 0 if malformed. */
static int ext_key(u8 *key)
{
    const char *h = getenv("HFRDAPI_EXTKEY");
    size_t n, i;
    unsigned v;
    if (!h || !*h)
        h = "FFFFFFFFFFFFFFFF";
    n = strlen(h);
    if (n != 16 && n != 32)
        return 0;
    for (i = 0; i < n / 2; i++) {
        if (!isxdigit((u8)h[2 * i]) || !isxdigit((u8)h[2 * i + 1]) ||
            sscanf(h + 2 * i, "%2x", &v) != 1)
            return 0;
        key[i] = (u8)v;
    }
    return (int)(n / 2);
}

static void sw(u8 *out, u8 *len, u8 pos, u8 sw1, u8 sw2)
{
    out[pos] = sw1;
    out[pos + 1] = sw2;
    *len = pos + 2;
}

int TyA_CosCommand(void *device, u8 *pCommand, u8 cmdLen, u8 *pData, u8 *pMsgLg)
{
    u8 card[CARD_SIZE], key[16], expect[8];
    u32 n;
    int klen;
    if (!is_dev(device) || !pCommand || !pData || !pMsgLg || cmdLen < 4)
        return ERR;
    if (!load_card(card))
        return ERR_NOCARD;
    if (pCommand[0] == 0x00 && pCommand[1] == 0x84) {                 /* GET CHALLENGE */
        u8 le = cmdLen >= 5 ? pCommand[4] : 0;
        if (cmdLen != 5 || le == 0 || le > 253) {
            sw(pData, pMsgLg, 0, 0x67, 0x00);
            return 0;
        }
        if (RAND_bytes(pData, le) != 1)
            return ERR;
        memset(dev.chal, 0, 8);
        memcpy(dev.chal, pData, le < 8 ? le : 8);
        dev.have_chal = 1;
        sw(pData, pMsgLg, le, 0x90, 0x00);
        return 0;
    }
    if (pCommand[0] == 0x00 && pCommand[1] == 0x82) {                 /* EXTERNAL AUTHENTICATE */
        int ok = 0;
        if (cmdLen == 13 && pCommand[4] == 8 && dev.have_chal && (klen = ext_key(key)) != 0 &&
            des_ecb(klen == 16, 0, key, dev.chal, 8, expect, &n) == 0)
            ok = memcmp(expect, pCommand + 5, 8) == 0;
        dev.have_chal = 0;           /* a challenge is good for one attempt */
        sw(pData, pMsgLg, 0, ok ? 0x90 : 0x63, 0x00);
        return 0;
    }
    sw(pData, pMsgLg, 0, 0x6D, 0x00);                                 /* not supported */
    return 0;
}
