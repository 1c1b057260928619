/*
 * cypress_dll.c - stand-in for the MiniFB's USB driver cypress_dll.dll.
 *
 * There is no printer here: the printer's memories are files in the folder named by the
 * environment variable MINIFB_STATE_DIR, and print, service and head-change jobs are simulated.
 * The printer is present exactly when that folder exists. A folder without files behaves like a
 * printer whose memories are empty/zeroed; what is written is read back unchanged. Only the
 * functions the project calls are here, with the buffers dll_interface.vb and MiniFBTray.vb pass.
 *
 * Build: gcc -shared -fPIC -O2 -Wall -o libcypress_dll.so stubs/cypress_dll/cypress_dll.c
 * (Mono resolves Lib "cypress_dll.dll" to libcypress_dll.so.)
 *
 * Files in $MINIFB_STATE_DIR (all optional):
 *   param.bin            the 3192-byte parameter block (32-bit little-endian words)
 *   logo.bin             the logo last written          dictionary.bin   rows x 160 bytes
 *   cartridge.bin        cartridge log, 340 x 20 bytes  cartridge_count.txt  its count
 *   errors.bin           error log, 500 x 16 bytes      errors_count.txt     its count
 *   fw_mb.bin, fw_mcb.bin  the firmware files last uploaded (an empty fw_mb.bin = an FPGA that
 *                        was loaded with an empty bitstream: it no longer answers status)
 *   mcb_version.txt      MCB firmware version, a number (e.g. 102)
 *   cb_version.txt       CB firmware version, four characters, a dot may stand between (01.01)
 *   dna.txt              FPGA DNA, a number (decimal or 0x hex)
 *   sensors.txt          up to four numbers: motor X, motor Y, motor Z sensors, GPIO
 * Numbers in .txt files are read with strtoll base 0, so 0x.. hex works.
 *
 * Jobs live in this process's memory (MiniFB polls from one process). Each GetPrinterStatus
 * call reports the job's current step and then advances it by one.
 */
#define _POSIX_C_SOURCE 200809L
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <pthread.h>
#include <sys/stat.h>

/* ---- results ---- */
#define R_OK        1
#define R_ARG      (-1)   /* bad argument, missing or unreadable file, no printer on InitDevice */
#define R_BUSY     (-2)   /* a job is already running */
#define R_IO       (-3)   /* the state folder could not be written */
#define R_STOPPED  (-4)   /* the job was stopped while its data were being sent */
#define R_NOPRN  (-205)   /* no printer (state folder missing) or FPGA not answering */
#define R_NOFW   (-209)   /* FPGA holds no firmware */

/* ---- the parameter block: byte offsets, in the order GetParameterFromFB reads it ---- */
#define PARAM_SIZE        3192
#define P_STATUS          0
#define P_FWVERSION       4
#define P_PARVERSION      8
#define P_PRINTER_NUMBER  12
#define P_DT              16                      /* DT(0..3), 8-bit two's complement */
#define P_ERR_PASSO       (P_DT + 4 * 4)          /* 32, 16-bit two's complement */
#define P_DT_DEF          (P_ERR_PASSO + 4)       /* 36 */
#define P_ERR_PASSO_DEF   (P_DT_DEF + 4 * 4)      /* 52 */
#define P_CUSTOMER        (P_ERR_PASSO_DEF + 4)   /* 56 */
#define P_N_APPLICATIONS  (P_CUSTOMER + 4)        /* 60 */
#define P_APPLICATIONS    (P_N_APPLICATIONS + 4)  /* 64, always 256 words */
#define P_N_INKS          (P_APPLICATIONS + 256 * 4) /* 1088 */
#define P_INKS            (P_N_INKS + 4)          /* 1092, always 256 words */
#define P_OFFSET_X        (P_INKS + 256 * 4)      /* 2116, full 32-bit signed */
#define P_OFFSET_Y        (P_OFFSET_X + 4)
#define P_OFFSET_Z        (P_OFFSET_X + 8)
#define P_ZSUBTH          (P_OFFSET_X + 12)       /* 2128, 16-bit two's complement */
#define P_OPTION1         (P_ZSUBTH + 4)
#define P_OPTION2         (P_ZSUBTH + 8)
#define P_CNT_PRINTS      (P_ZSUBTH + 12)         /* 2140 */
#define P_CNT_STEP        (P_CNT_PRINTS + 4)      /* 2144 */
#define P_PRINTER_CODE    (P_CNT_PRINTS + 8)      /* 2148 */
#define P_NUM_HEADS       (P_CNT_PRINTS + 12)     /* 2152 */
#define P_FPGA_TYPE       (P_CNT_PRINTS + 16)     /* 2156 */
#define P_HEAD            (P_FPGA_TYPE + 4)       /* 2160: 4 heads x 9 words */
#define HEAD_SIZE         36
#define H_APPLICATION     0
#define H_INK             4
#define H_FILLD           8
#define H_FILLEND         12
#define P_MOTOR           (P_HEAD + 4 * HEAD_SIZE)   /* 2304: 3 motors x 31 words (one 8-byte) */
#define MOTOR_SIZE        124
#define P_DROPS           (P_MOTOR + 3 * MOTOR_SIZE) /* 2676: 4 x count, max, warning */
#define DROPS_SIZE        12
#define D_COUNT           0
#define D_MAX             4
#define D_WARNING         8
#define P_POSITIONXZ      (P_DROPS + 4 * DROPS_SIZE) /* 2724, then 6 more single words */
#define P_ENCODER_TEST    (P_POSITIONXZ + 7 * 4)     /* 2752: 5 words */
#define P_ENCODER         (P_ENCODER_TEST + 5 * 4)   /* 2772: 13 words */
#define P_SDRAM           (P_ENCODER + 13 * 4)       /* 2824: 4 words */
#define P_HP              (P_SDRAM + 4 * 4)          /* 2840: 4 heads x 11 words */
#define HP_SIZE           44
#define HP_T_HEAD         4
#define HP_T_AMB          8
#define HP_HEAD_STATUS    36
#define P_PURGE_DROPS     (P_HP + 4 * HP_SIZE)       /* 3016: 4 words */
#define P_PURGE_PATTERN   (P_PURGE_DROPS + 4 * 4)    /* 3032: 22 words */
#define P_PURGE_DROPS_PRN (P_PURGE_PATTERN + 22 * 4) /* 3120: 4 words */
#define P_END             (P_PURGE_DROPS_PRN + 4 * 4)
_Static_assert(P_END == 3136, "parameter layout must take 3136 of the 3192 bytes");

#define HEAD_PRESENT 0xF0            /* HeadStatus of a present head, as MiniFB and J3 test it */

/* ---- logs ---- */
#define CART_RECORDS 340
#define CART_SIZE    (CART_RECORDS * 20)
#define ERR_RECORDS  500
#define ERR_SIZE     (ERR_RECORDS * 16)
#define DIC_ROW      160

/* ---- state files ---- */
#define F_PARAM      "param.bin"
#define F_LOGO       "logo.bin"
#define F_DIC        "dictionary.bin"
#define F_CART       "cartridge.bin"
#define F_CART_N     "cartridge_count.txt"
#define F_ERR        "errors.bin"
#define F_ERR_N      "errors_count.txt"
#define F_FW_MB      "fw_mb.bin"
#define F_FW_MCB     "fw_mcb.bin"
#define F_MCB_VER    "mcb_version.txt"
#define F_CB_VER     "cb_version.txt"
#define F_DNA        "dna.txt"
#define F_SENSORS    "sensors.txt"

/* ---- scenarios (MiniFBTray.ScenarioPrinter) and status bits (GetStatusPrn) ---- */
enum { SC_SETUP, SC_IDLE, SC_PRINT, SC_INIT_PRINT, SC_SERVICE, SC_ERROR, SC_CHANGE_HEADS,
       SC_AFTER_PRINTING };
#define ST_SERVICE      0x001
#define ST_INIT_PRINT   0x010
#define ST_PRINT        0x020
#define ST_CHANGE_HEADS 0x080
/* What ReadVariable's last value reports about the driver's own work on a file. */
enum { DLL_READING, DLL_READ_PROGRESS, DLL_MODULATION /* SCENARIO_MODULATION */, DLL_READY };

/* ---- the simulated job ---- */
#define STRIP_BYTES   65536          /* one more strip per 64 KiB of image data */
#define MIN_STRIPS    2
#define MAX_STRIPS    10
#define PACKET_BYTES  4096           /* packets reported by ReadVariable */
#define SEND_MS       400            /* sending one strip to the printer */
#define AFTER_POLLS   2              /* polls spent in after-printing */
#define SERVICE_POLLS 4
#define HEADS_POLLS   4

enum { JOB_NONE, JOB_PRINT, JOB_SERVICE, JOB_HEADS };
enum { PH_SENDING, PH_PRINTING };

static struct {
    int kind, phase, t;              /* t: polls seen since the printer took over */
    int strips, read, sent, dll, status;
    long bytes;
    uint32_t drops[MAX_STRIPS];      /* drops fired per strip: the set bits of its data */
} job = { .dll = DLL_READY };
static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
#define LOCK()   pthread_mutex_lock(&mu)
#define UNLOCK() pthread_mutex_unlock(&mu)
#define OUT(p, v) do { if (p) *(p) = (v); } while (0)

/* ---- helpers ---- */
static uint32_t get32(const uint8_t *b, int o)
{
    return b[o] | (uint32_t)b[o + 1] << 8 | (uint32_t)b[o + 2] << 16 | (uint32_t)b[o + 3] << 24;
}

static void put32(uint8_t *b, int o, uint32_t v)
{
    b[o] = v; b[o + 1] = v >> 8; b[o + 2] = v >> 16; b[o + 3] = v >> 24;
}

static const char *state_dir(void)
{
    const char *d = getenv("MINIFB_STATE_DIR");
    return d && *d ? d : NULL;
}

static int present(void)
{
    struct stat st;
    const char *d = state_dir();
    return d && stat(d, &st) == 0 && S_ISDIR(st.st_mode);
}

static void spath(char *out, size_t n, const char *name)
{
    snprintf(out, n, "%s/%s", state_dir(), name);
}

/* Reads up to len bytes of a state file into buf, zero-filling the rest; returns bytes read. */
static long load(const char *name, void *buf, long len)
{
    char p[4096];
    long n = 0;
    memset(buf, 0, len);
    spath(p, sizeof p, name);
    FILE *f = fopen(p, "rb");
    if (f) { n = (long)fread(buf, 1, len, f); fclose(f); }
    return n;
}

/* Writes a state file whole (through a temporary file, so readers never see half of it). */
static int save(const char *name, const void *buf, long len)
{
    char p[4096], tmp[4200];
    spath(p, sizeof p, name);
    snprintf(tmp, sizeof tmp, "%s.tmp", p);
    FILE *f = fopen(tmp, "wb");
    if (!f) return R_IO;
    int ok = (long)fwrite(buf, 1, len, f) == len;
    ok = (fclose(f) == 0) && ok;
    if (!ok || rename(tmp, p) != 0) { remove(tmp); return R_IO; }
    return R_OK;
}

/* Reads up to max numbers from a text state file; missing ones are 0. Returns how many. */
static int load_nums(const char *name, long long *v, int max)
{
    char txt[256], *s = txt, *e;
    int i, n = 0;
    load(name, txt, sizeof txt - 1);
    txt[sizeof txt - 1] = 0;
    for (i = 0; i < max; i++) v[i] = 0;
    while (n < max) {
        long long x = strtoll(s, &e, 0);
        if (e == s) break;
        v[n++] = x;
        s = e;
    }
    return n;
}

static int save_num(const char *name, long long v)
{
    char txt[32];
    int n = snprintf(txt, sizeof txt, "%lld\n", v);
    return save(name, txt, n);
}

/* Opens a file the caller names; Windows-style backslashes are retried as slashes. */
static FILE *open_in(const char *path)
{
    char q[4096], *c;
    if (!path || !*path) return NULL;
    FILE *f = fopen(path, "rb");
    if (!f && strchr(path, '\\')) {
        snprintf(q, sizeof q, "%s", path);
        for (c = q; *c; c++) if (*c == '\\') *c = '/';
        f = fopen(q, "rb");
    }
    return f;
}

/* Copies a caller's file into the state folder (firmware uploads). */
static short copy_in(const char *path, const char *name)
{
    char p[4096], tmp[4200], buf[65536];
    size_t n;
    int ok = 1;
    if (!present()) return R_NOPRN;
    FILE *in = open_in(path);
    if (!in) return R_ARG;
    spath(p, sizeof p, name);
    snprintf(tmp, sizeof tmp, "%s.tmp", p);
    FILE *out = fopen(tmp, "wb");
    if (!out) { fclose(in); return R_IO; }
    while ((n = fread(buf, 1, sizeof buf, in)) > 0)
        if (fwrite(buf, 1, n, out) != n) { ok = 0; break; }
    if (ferror(in)) ok = 0;
    fclose(in);
    ok = (fclose(out) == 0) && ok;
    if (!ok || rename(tmp, p) != 0) { remove(tmp); return R_IO; }
    return R_OK;
}

/* False when the last MB bitstream uploaded was empty: such an FPGA does not answer. */
static int fpga_loaded(void)
{
    char p[4096];
    struct stat st;
    spath(p, sizeof p, F_FW_MB);
    return stat(p, &st) != 0 || st.st_size > 0;
}

static int head_present(const uint8_t *prm, int i)
{
    return get32(prm, P_HP + i * HP_SIZE + HP_HEAD_STATUS) == HEAD_PRESENT;
}

/* Adds to the counters kept in the parameter block: prints, steps, and drops fired by each
 * present head (a purge fires each head's purge_drops instead). */
static void bump(uint32_t prints, uint32_t steps, uint32_t drops, int purge)
{
    uint8_t prm[PARAM_SIZE];
    int i;
    load(F_PARAM, prm, PARAM_SIZE);
    for (i = 0; i < 4; i++) {
        if (!head_present(prm, i)) continue;
        int o = P_DROPS + i * DROPS_SIZE + D_COUNT;
        put32(prm, o, get32(prm, o) + (purge ? get32(prm, P_PURGE_DROPS + 4 * i) : drops));
    }
    put32(prm, P_CNT_PRINTS, get32(prm, P_CNT_PRINTS) + prints);
    put32(prm, P_CNT_STEP, get32(prm, P_CNT_STEP) + steps);
    save(F_PARAM, prm, PARAM_SIZE);
}

/* A job blocks a new one until the printer has reported after-printing (MiniFB sends the next
 * file from there). Call with the lock held. */
static int busy(void)
{
    return job.kind != JOB_NONE &&
           !(job.kind == JOB_PRINT && job.phase == PH_PRINTING && job.t > job.strips + 1);
}

static void end_job(void)
{
    LOCK();
    job.kind = JOB_NONE;
    job.status = 0;
    job.dll = DLL_READY;
    UNLOCK();
}

static void sleep_ms(int ms)
{
    struct timespec ts = { ms / 1000, (ms % 1000) * 1000000L };
    nanosleep(&ts, NULL);
}

/* A print job: the driver reads the file into strips (ReadVariable shows DLL_READING, then
 * DLL_READ_PROGRESS), sends them (DLL_MODULATION, SEND_MS per strip) and returns; the printer
 * then prints one strip per status poll. data_off skips a header that holds no image data. */
static short print_file(const char *path, int bmp)
{
    unsigned char hdr[14], buf[65536];
    long size, off = 0;
    int k, n;
    if (!present()) return R_NOPRN;
    FILE *f = open_in(path);
    if (!f) return R_ARG;
    LOCK();
    if (busy()) { UNLOCK(); fclose(f); return R_BUSY; }
    memset(&job, 0, sizeof job);
    job.kind = JOB_PRINT;
    job.phase = PH_SENDING;
    job.dll = DLL_READING;
    UNLOCK();

    if (fseek(f, 0, SEEK_END) != 0 || (size = ftell(f)) < 0) goto bad;
    rewind(f);
    if (bmp) {                         /* a BMP: "BM", pixel data from the offset at byte 10 */
        if (fread(hdr, 1, sizeof hdr, f) != sizeof hdr || hdr[0] != 'B' || hdr[1] != 'M')
            goto bad;
        off = get32(hdr, 10);
    }
    if (size <= off || fseek(f, off, SEEK_SET) != 0) goto bad;
    size -= off;
    n = MIN_STRIPS + (int)(size / STRIP_BYTES);
    if (n > MAX_STRIPS) n = MAX_STRIPS;
    LOCK(); job.strips = n; job.bytes = size; job.dll = DLL_READ_PROGRESS; UNLOCK();

    for (k = 0; k < n; k++) {          /* strip k holds bytes [size*k/n, size*(k+1)/n) */
        long left = size * (k + 1) / n - size * k / n;
        uint32_t bits = 0;
        while (left > 0) {
            size_t want = left < (long)sizeof buf ? (size_t)left : sizeof buf, i;
            size_t got = fread(buf, 1, want, f);
            if (got != want) goto bad;
            for (i = 0; i < got; i++) bits += __builtin_popcount(buf[i]);
            left -= got;
        }
        LOCK(); job.drops[k] = bits; job.read = k + 1; UNLOCK();
    }
    fclose(f);

    LOCK(); job.dll = DLL_MODULATION; UNLOCK();
    for (k = 0; k < n; k++) {
        sleep_ms(SEND_MS);
        LOCK();
        if (job.kind != JOB_PRINT) { UNLOCK(); return R_STOPPED; }
        job.sent = k + 1;
        UNLOCK();
    }
    LOCK(); job.dll = DLL_READY; job.phase = PH_PRINTING; job.t = 0; UNLOCK();
    return R_OK;
bad:
    fclose(f);
    end_job();
    return R_ARG;
}

static short start_job(int kind)
{
    if (!present()) return R_NOPRN;
    LOCK();
    if (busy()) { UNLOCK(); return R_BUSY; }
    memset(&job, 0, sizeof job);
    job.kind = kind;
    job.phase = PH_PRINTING;
    job.dll = DLL_READY;
    UNLOCK();
    return R_OK;
}

/* ======================= exported functions ======================= */

short InitDevice(void)
{
    return present() ? R_OK : R_ARG;
}

short ReadInfoPrinterFromDisk(short H, uint8_t *data)
{
    if (!present()) return R_NOPRN;
    if (!data) return R_ARG;
    load(F_PARAM, data, PARAM_SIZE);
    return R_OK;
}

short WriteInfoPrinterToDisk(short H, const uint8_t *data)
{
    if (!present()) return R_NOPRN;
    if (!data) return R_ARG;
    LOCK();
    short r = save(F_PARAM, data, PARAM_SIZE);
    UNLOCK();
    return r;
}

short WriteLogoToDisk(short H, const uint8_t *logo, int size)
{
    if (!present()) return R_NOPRN;
    if (!logo || size <= 0) return R_ARG;
    return save(F_LOGO, logo, size);
}

short WriteDicToDisk(short H, const uint8_t *dic, short nrighe)
{
    if (!present()) return R_NOPRN;
    if (!dic || nrighe <= 0) return R_ARG;
    return save(F_DIC, dic, (long)nrighe * DIC_ROW);
}

/* A log and its count, as the two logs below keep them. */
static short read_log(const char *file, const char *count_file, long size, uint8_t *db,
                      uint32_t *addr_mem)
{
    long long n;
    if (!present()) return R_NOPRN;
    if (!db) return R_ARG;
    load(file, db, size);
    load_nums(count_file, &n, 1);
    OUT(addr_mem, (uint32_t)n);
    return R_OK;
}

static short erase_log(const char *file, const char *count_file)
{
    char p[4096];
    if (!present()) return R_NOPRN;
    spath(p, sizeof p, file); remove(p);
    spath(p, sizeof p, count_file); remove(p);
    return R_OK;
}

/* Cartridge log: 340 records of five words; the count is what WriteDatabaseToDisk was given. */
short ReadDatabaseFromDisk(short H, uint8_t *db, uint32_t *addr_mem)
{
    return read_log(F_CART, F_CART_N, CART_SIZE, db, addr_mem);
}

short WriteDatabaseToDisk(short H, const uint8_t *db, short addr_mem)
{
    if (!present()) return R_NOPRN;
    if (!db) return R_ARG;
    short r = save(F_CART, db, CART_SIZE);
    return r == R_OK ? save_num(F_CART_N, addr_mem) : r;
}

short EraseDatabaseFromDisk(short H)
{
    return erase_log(F_CART, F_CART_N);
}

/* Error log: 500 records of four words (printer code, motor X, Y, Z); count in its own file. */
short ReadErrorDatabaseFromDisk(short H, uint8_t *db, uint32_t *addr_mem)
{
    return read_log(F_ERR, F_ERR_N, ERR_SIZE, db, addr_mem);
}

short EraseErrorDatabaseFromDisk(short H)
{
    return erase_log(F_ERR, F_ERR_N);
}

/* How many of the logged records (the first errors_count, at most 500) carry a printer error,
 * and how many a motor X, Y, Z error (a nonzero word). */
short GetErrorNumber(short H, uint32_t *printerN, uint32_t *motorXN, uint32_t *motorYN,
                     uint32_t *motorZN)
{
    static uint8_t db[ERR_SIZE];
    uint32_t c[4] = { 0, 0, 0, 0 };
    long long n;
    int i, w;
    if (!present()) return R_NOPRN;
    LOCK();
    load(F_ERR, db, ERR_SIZE);
    load_nums(F_ERR_N, &n, 1);
    if (n < 0) n = 0;
    if (n > ERR_RECORDS) n = ERR_RECORDS;
    for (i = 0; i < n; i++)
        for (w = 0; w < 4; w++)
            if (get32(db, i * 16 + w * 4)) c[w]++;
    UNLOCK();
    OUT(printerN, c[0]); OUT(motorXN, c[1]); OUT(motorYN, c[2]); OUT(motorZN, c[3]);
    return R_OK;
}

/* Versions as ReadFPGAInfo decodes them: MB and PAR are the block's FWversion and Parversion
 * words, byte 0 first (0x30323236 reads "02.26"); CB is cb_version.txt's four characters packed
 * the same way; MCB (a number) and the printer code are written as 16-bit words, DNA whole. */
short GetFPGAInfo(short H, uint8_t *MB, uint16_t *MCB, uint8_t *CB, uint8_t *PAR, uint64_t *DNA,
                  uint16_t *PC)
{
    uint8_t prm[PARAM_SIZE];
    char txt[32];
    long long mcb, dna;
    uint32_t cb = 0;
    int i, k = 0;
    if (!present()) return R_NOPRN;
    load(F_PARAM, prm, PARAM_SIZE);
    load(F_CB_VER, txt, sizeof txt - 1);
    txt[sizeof txt - 1] = 0;
    for (i = 0; txt[i] && k < 4; i++)
        if (txt[i] != '.' && txt[i] > ' ') { cb = cb << 8 | (uint8_t)txt[i]; k++; }
    load_nums(F_MCB_VER, &mcb, 1);
    load_nums(F_DNA, &dna, 1);
    if (MB) put32(MB, 0, get32(prm, P_FWVERSION));
    if (PAR) put32(PAR, 0, get32(prm, P_PARVERSION));
    if (k) cb <<= 8 * (4 - k);          /* fewer than four characters: the first ones lead */
    if (CB) put32(CB, 0, cb);
    OUT(MCB, (uint16_t)mcb);
    OUT(DNA, (uint64_t)dna);
    OUT(PC, get32(prm, P_PRINTER_CODE));
    if (!fpga_loaded() || get32(prm, P_FWVERSION) == 0) return R_NOFW;
    return R_OK;
}

short UploadBitstreamMB(short H, const char *path)
{
    return copy_in(path, F_FW_MB);
}

short UploadFWMCB(short H, const char *path)
{
    return copy_in(path, F_FW_MCB);
}

short flashFirstFreeSector(short H)
{
    return present() ? R_OK : R_NOPRN;
}

/* A reset of either board ends whatever job was running. */
short ResetFPGA(short H)
{
    if (!present()) return R_NOPRN;
    end_job();
    return R_OK;
}

short ResetCB(short H)
{
    return ResetFPGA(H);
}

/* Stores the correction values in the parameter block, masked the way GetParameterFromFB
 * decodes them: DT as 8-bit, the step error and the Z threshold as 16-bit two's complement. */
short SetPrintParameter(short H, int Z_subth, short DT1, short DT2, short DT3, short DT4,
                        short ErrPass)
{
    uint8_t prm[PARAM_SIZE];
    short dt[4] = { DT1, DT2, DT3, DT4 }, r;
    int i;
    if (!present()) return R_NOPRN;
    LOCK();
    load(F_PARAM, prm, PARAM_SIZE);
    for (i = 0; i < 4; i++) put32(prm, P_DT + 4 * i, (uint8_t)dt[i]);
    put32(prm, P_ERR_PASSO, (uint16_t)ErrPass);
    put32(prm, P_ZSUBTH, (uint16_t)Z_subth);
    r = save(F_PARAM, prm, PARAM_SIZE);
    UNLOCK();
    return r;
}

/* Reports the job's current step, then advances it. A print goes init-print (1 poll), print
 * (one strip per poll, each adding its drops to the present heads and one step), after-printing
 * (AFTER_POLLS polls, the first adding one print), then idle. While the driver still sends the
 * strips the printer reports idle. Service and head change run their scenario for their polls. */
short GetPrinterStatus(short H, int16_t *scenario, int32_t *status, int16_t *step,
                       int16_t *step_tot)
{
    int sc = SC_IDLE, bits = 0, a = 0, b = 0, t, n;
    if (!present() || !fpga_loaded()) return R_NOPRN;
    LOCK();
    if (job.kind != JOB_NONE && job.phase == PH_PRINTING) {
        t = job.t++;
        n = job.strips;
        switch (job.kind) {
        case JOB_PRINT:
            if (t == 0) { sc = SC_INIT_PRINT; bits = ST_INIT_PRINT; b = n; }
            else if (t <= n) {
                sc = SC_PRINT; bits = ST_PRINT; a = t; b = n;
                bump(0, 1, job.drops[t - 1], 0);
            } else if (t <= n + AFTER_POLLS) {
                sc = SC_AFTER_PRINTING; a = b = n;
                if (t == n + 1) bump(1, 0, 0, 0);
            } else job.kind = JOB_NONE;
            break;
        case JOB_SERVICE:
            if (t < SERVICE_POLLS) { sc = SC_SERVICE; bits = ST_SERVICE; if (t == 0) bump(0, 0, 0, 1); }
            else job.kind = JOB_NONE;
            break;
        case JOB_HEADS:
            if (t < HEADS_POLLS) { sc = SC_CHANGE_HEADS; bits = ST_CHANGE_HEADS; }
            else job.kind = JOB_NONE;
            break;
        }
    }
    job.status = bits;
    UNLOCK();
    OUT(scenario, sc); OUT(status, bits); OUT(step, a); OUT(step_tot, b);
    return R_OK;
}

/* The driver's own progress on the file being sent (MiniFBTray.ThreadGuiTask's order):
 * packets to send / sent, strips to send / sent, printer status, strips to read / read,
 * and DLL_READING / DLL_READ_PROGRESS / DLL_MODULATION / DLL_READY. */
void ReadVariable(int16_t *v1, int16_t *v2, int16_t *v3, int16_t *v4, int16_t *v5, int16_t *v6,
                  int16_t *v7, int16_t *v8)
{
    LOCK();
    long pk = (job.bytes + PACKET_BYTES - 1) / PACKET_BYTES;
    if (pk > 32767) pk = 32767;
    OUT(v1, pk);
    OUT(v2, job.strips ? pk * job.sent / job.strips : 0);
    OUT(v3, job.strips); OUT(v4, job.sent); OUT(v5, job.status);
    OUT(v6, job.strips); OUT(v7, job.read); OUT(v8, job.dll);
    UNLOCK();
}

/* Each value is written as 16 bits, the two-byte blocks MiniFBTray passes. */
short GetPrinterInfo(short H, int16_t *printer_number, int16_t *customer,
                     int16_t *InkT1, int16_t *InkT2, int16_t *InkT3, int16_t *InkT4,
                     int16_t *App1, int16_t *App2, int16_t *App3, int16_t *App4,
                     int16_t *FillEnd1, int16_t *FillEnd2, int16_t *FillEnd3, int16_t *FillEnd4,
                     int16_t *DT1, int16_t *DT2, int16_t *DT3, int16_t *DT4,
                     int16_t *offset_x, int16_t *offset_y, int16_t *offset_z,
                     int16_t *Zsubth, int16_t *ErrY)
{
    uint8_t p[PARAM_SIZE];
    int16_t *ink[4] = { InkT1, InkT2, InkT3, InkT4 }, *app[4] = { App1, App2, App3, App4 };
    int16_t *fe[4] = { FillEnd1, FillEnd2, FillEnd3, FillEnd4 };
    int16_t *dt[4] = { DT1, DT2, DT3, DT4 };
    int i;
    if (!present()) return R_NOPRN;
    LOCK(); load(F_PARAM, p, PARAM_SIZE); UNLOCK();
    OUT(printer_number, get32(p, P_PRINTER_NUMBER));
    OUT(customer, get32(p, P_CUSTOMER));
    for (i = 0; i < 4; i++) {
        OUT(ink[i], get32(p, P_HEAD + i * HEAD_SIZE + H_INK));
        OUT(app[i], get32(p, P_HEAD + i * HEAD_SIZE + H_APPLICATION));
        OUT(fe[i], get32(p, P_HEAD + i * HEAD_SIZE + H_FILLEND));
        OUT(dt[i], (int8_t)get32(p, P_DT + 4 * i));
    }
    OUT(offset_x, (int16_t)get32(p, P_OFFSET_X));
    OUT(offset_y, (int16_t)get32(p, P_OFFSET_Y));
    OUT(offset_z, (int16_t)get32(p, P_OFFSET_Z));
    OUT(Zsubth, (int16_t)get32(p, P_ZSUBTH));
    OUT(ErrY, (int16_t)get32(p, P_ERR_PASSO));
    return R_OK;
}

short GetDropsInfo(short H, int32_t *d1, int32_t *d2, int32_t *d3, int32_t *d4,
                   int32_t *m1, int32_t *m2, int32_t *m3, int32_t *m4,
                   int32_t *w1, int32_t *w2, int32_t *w3, int32_t *w4)
{
    uint8_t p[PARAM_SIZE];
    int32_t *d[4] = { d1, d2, d3, d4 }, *m[4] = { m1, m2, m3, m4 }, *w[4] = { w1, w2, w3, w4 };
    int i;
    if (!present()) return R_NOPRN;
    LOCK(); load(F_PARAM, p, PARAM_SIZE); UNLOCK();
    for (i = 0; i < 4; i++) {
        OUT(d[i], get32(p, P_DROPS + i * DROPS_SIZE + D_COUNT));
        OUT(m[i], get32(p, P_DROPS + i * DROPS_SIZE + D_MAX));
        OUT(w[i], get32(p, P_DROPS + i * DROPS_SIZE + D_WARNING));
    }
    return R_OK;
}

short GetHeadsInfo(short H, int16_t *s1, int16_t *s2, int16_t *s3, int16_t *s4,
                   int16_t *th1, int16_t *th2, int16_t *th3, int16_t *th4,
                   int16_t *ta1, int16_t *ta2, int16_t *ta3, int16_t *ta4)
{
    uint8_t p[PARAM_SIZE];
    int16_t *s[4] = { s1, s2, s3, s4 }, *th[4] = { th1, th2, th3, th4 };
    int16_t *ta[4] = { ta1, ta2, ta3, ta4 };
    int i;
    if (!present()) return R_NOPRN;
    LOCK(); load(F_PARAM, p, PARAM_SIZE); UNLOCK();
    for (i = 0; i < 4; i++) {
        OUT(s[i], get32(p, P_HP + i * HP_SIZE + HP_HEAD_STATUS));
        OUT(th[i], get32(p, P_HP + i * HP_SIZE + HP_T_HEAD));
        OUT(ta[i], get32(p, P_HP + i * HP_SIZE + HP_T_AMB));
    }
    return R_OK;
}

/* Written as 16-bit values, the two-byte blocks MiniFBTray passes. */
short GetSensorInfo(short H, int16_t *SensMotX, int16_t *SensMotY, int16_t *SensMotZ,
                    int16_t *SensGPIO)
{
    long long v[4];
    if (!present()) return R_NOPRN;
    load_nums(F_SENSORS, v, 4);
    OUT(SensMotX, v[0]); OUT(SensMotY, v[1]); OUT(SensMotZ, v[2]); OUT(SensGPIO, v[3]);
    return R_OK;
}

/* RipH (MiniFB's "print height" option) changes nothing in the simulation. */
short PrnFile2Printer(short H, const char *StrImg, short RipH)
{
    return print_file(StrImg, 0);
}

short ImgFile2Printer(short H, const char *StrImg)
{
    return print_file(StrImg, 1);
}

short Service(short H)
{
    return start_job(JOB_SERVICE);
}

short ChangeHeads(short H)
{
    return start_job(JOB_HEADS);
}

short StopPrint(short H)
{
    if (!present()) return R_NOPRN;
    end_job();
    return R_OK;
}
