/* Stand-in for the data logger on USB serial (921600 baud, 8N1; protocol in the README's logger
 * section). It plays the device on a pseudo-terminal and keeps the state the protocol needs: four
 * 512-byte configuration pages, the dataset list and the download pointer. Its memory card is the
 * image file given to it, in the logger's SD layout: sector 1200 starts AA BB CC DD, then the last
 * written sector (big-endian); sectors 1200-1298 hold 125 big-endian start sectors each from byte
 * 12 (entries >= 1300 are datasets; the first 1000 entries are the logger's slots, listed with
 * number slot + 1, or 0 where empty); each dataset is its sectors from its start. The real-time
 * values ("M") are the records of the newest dataset, played in turn.
 * It registers its pty as an FTDI adapter in DATASTUDIO_SERIAL_BY_ID (default
 * /tmp/datastudio-serial/by-id), where the program's port discovery finds it, and prints the pty.
 * Usage: logger-device CARD_IMAGE [-v FIRMWARE] [-t UNIT_TYPE] [-l N]
 *   -l N: the Nth sector of each download (from 0) arrives cut short once, as on a noisy line. */
#define _GNU_SOURCE
#include <fcntl.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <termios.h>
#include <unistd.h>

#define ACK 0x06
static int tty, card, firmware = 7, unit_type = 100, lose = -1;
static int erased;
static unsigned char pages[4][512];
static char link_path[4096];
static long played;

static void quit(int sig) { (void)sig; unlink(link_path); _exit(0); }

static int get(void)
{
    unsigned char b;
    if (read(tty, &b, 1) != 1) quit(0);
    return b;
}

static void put(const void *data, size_t n)
{
    const unsigned char *p = data;
    while (n > 0) {
        ssize_t w = write(tty, p, n);
        if (w <= 0) quit(0);
        p += w, n -= w;
    }
}

static void put1(int b) { unsigned char c = b; put(&c, 1); }

static void sector(long n, unsigned char *buf)
{
    memset(buf, 0, 512);
    if (pread(card, buf, 512, n * 512) < 0) memset(buf, 0, 512);
}

static long be32(const unsigned char *p) { return (long)p[0] << 24 | p[1] << 16 | p[2] << 8 | p[3]; }

static void be(unsigned char *p, long v, int n) { while (n--) p[n] = v & 0xFF, v >>= 8; }

/* The logger's 1000 dataset slots: the first 1000 table entries, each a start sector or 0 where the
 * entry is below 1300. Returns 1 + the last slot in use; count is the datasets on the whole card. */
static int datasets(long starts[1000], long *last, int *count)
{
    unsigned char buf[512];
    int n = 0, slot = 0;
    *count = 0;
    sector(1200, buf);
    *last = (buf[0] == 0xAA && buf[1] == 0xBB && buf[2] == 0xCC && buf[3] == 0xDD) ? be32(buf + 4) : 0;
    if (erased) return 0;
    for (long s = 1200; s <= 1298; s++) {
        sector(s, buf);
        for (int j = 0; j < 125; j++, slot++) {
            long start = be32(buf + 12 + 4 * j);
            if (slot < 1000) starts[slot] = start < 1300 ? 0 : start;
            if (start < 1300) continue;
            if (slot < 1000) n = slot + 1;
            (*count)++;
        }
    }
    return n;
}

static void send_list(int with_starts)
{
    long starts[1000], last;
    int count, n = datasets(starts, &last, &count);
    unsigned char out[4000] = {0};
    if (!with_starts) {
        unsigned char head[6];
        be(head, count > 65535 ? 65535 : count, 2);
        be(head + 2, last, 4);
        put(head, 6);
        for (int i = 0; i < n; i++) be(out + 2 * i, starts[i] ? i + 1 : 0, 2);
        put(out, 2000);
    } else {
        for (int i = 0; i < n; i++) be(out + 4 * i, starts[i], 4);
        put(out, 4000);
    }
}

/* One real-time snapshot: the 38 big-endian floats of the next record of the newest dataset. */
static void send_real_time(void)
{
    long starts[1000], last;
    int count, n = datasets(starts, &last, &count);
    unsigned char buf[512] = {0};
    long first = n ? starts[n - 1] + 4 : 0, records = n && last >= first ? (last - first + 1) * 3 : 0;
    if (records > 0) {
        long r = played++ % records;
        sector(first + r / 3, buf);
        put(buf + (r % 3) * 162 + 18, 152);
    } else {
        put(buf, 152);
    }
}

/* "dd" + start sector: the sector stream. c = next sector, r = the same sector again, e = end. */
static void download(void)
{
    unsigned char buf[512];
    long n = 0;
    int sent = 0, lost = 0;
    for (int i = 0; i < 4; i++) n = n << 8 | get();
    put1(ACK);
    for (;;) {
        sector(n, buf);
        if (sent == lose && !lost) lost = 1, put(buf, 100);
        else put(buf, 512);
        switch (get()) {
        case 'c': put1(ACK); n++, sent++; break;
        case 'r': put1(ACK); break;
        default: return;
        }
    }
}

int main(int argc, char **argv)
{
    if (argc < 2) { fprintf(stderr, "usage: logger-device CARD_IMAGE [-v FIRMWARE] [-t UNIT_TYPE] [-l N]\n"); return 2; }
    card = open(argv[1], O_RDONLY);
    if (card < 0) { perror(argv[1]); return 1; }
    for (int i = 2; i + 1 < argc; i += 2) {
        if (!strcmp(argv[i], "-v")) firmware = atoi(argv[i + 1]);
        if (!strcmp(argv[i], "-t")) unit_type = atoi(argv[i + 1]);
        if (!strcmp(argv[i], "-l")) lose = atoi(argv[i + 1]);
    }

    int master = posix_openpt(O_RDWR | O_NOCTTY);
    if (master < 0 || grantpt(master) || unlockpt(master)) { perror("pty"); return 1; }
    const char *pty = ptsname(master);
    int keep = open(pty, O_RDWR | O_NOCTTY); /* held open, so the pty stays up between the program's opens */
    struct termios t;
    tcgetattr(keep, &t);
    cfmakeraw(&t);
    tcsetattr(keep, TCSANOW, &t);
    tty = master;

    const char *dir = getenv("DATASTUDIO_SERIAL_BY_ID");
    if (!dir || !*dir) {
        dir = "/tmp/datastudio-serial/by-id";
        mkdir("/tmp/datastudio-serial", 0777);
    }
    mkdir(dir, 0777);
    snprintf(link_path, sizeof link_path, "%s/usb-FTDI_Logger_stand-in_%d-if00-port0", dir, (int)getpid());
    unlink(link_path);
    if (symlink(pty, link_path)) { perror(link_path); return 1; }
    signal(SIGTERM, quit);
    signal(SIGINT, quit);
    signal(SIGHUP, quit);
    printf("%s\n", pty);
    fflush(stdout);

    unsigned char buf[512];
    for (;;) {
        int p;
        switch (get()) {
        case 'v': put1(firmware); break;
        case 'c': put1(unit_type); break;
        case 'D': sector(1200, buf); put(buf, 10); break;
        case 'R': if (get() == 'S') erased = 1, put1(ACK); break;
        case 'z': erased = 1, put1(ACK); break;
        case 's':
            if (get() != 'c' || (p = get() - '0') < 0 || p > 3) break;
            put1(ACK);
            for (int i = 0; i < 512; i++) pages[p][i] = get();
            break;
        case 'r':
            if (get() == 'c' && (p = get() - '0') >= 0 && p <= 3) put(pages[p], 512);
            break;
        case 'S': if (get() == 'S') send_list(0); break;
        case 'N': send_list(1); break;
        case 'M': send_real_time(); break;
        case 'd': if (get() == 'd') download(); break;
        }
    }
}
