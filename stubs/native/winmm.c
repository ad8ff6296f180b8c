/* Stand-in for winmm.dll: MCI (a sound device that plays no sound) and the joystick API.
 *
 * MCI keeps, per alias, the state that MCI keeps: the file's length (from its first MPEG audio
 * frame header or its WAV header), the position, which follows the clock while playing, the mode
 * and the volumes. Errors answer with MCI's error codes. No MM_MCINOTIFY can be posted into
 * Mono's window queue from C, so "notify" is accepted and has no effect.
 *
 * WINMM_JOYSTICK names one file per joystick (a foot pedal), separated by ':'; joystick N is the
 * Nth file and exists only while that file exists. It holds lines "pid=N", "buttons=N",
 * "name=TEXT" and "pressed=N N ..." (the buttons held down now, counted from 1); a run presses
 * and releases a button by rewriting it. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_UNRECOGNIZED_KEYWORD 259
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_BAD_INTEGER 270
#define MCIERR_MISSING_PARAMETER 273
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_OUTOFRANGE 282
#define MCIERR_DUPLICATE_ALIAS 289
#define MCIERR_INVALID_FILE 296

enum { STOPPED, PLAYING, PAUSED };

typedef struct Device {
    char alias[128];
    long length, position, playFrom;
    double startedAt;
    int mode, volume, left, right;
    struct Device *next;
} Device;

static Device *devices;

static double now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000.0 + ts.tv_nsec / 1e6;
}

static Device *find(const char *alias)
{
    Device *d;
    for (d = devices; d; d = d->next)
        if (alias && strcasecmp(d->alias, alias) == 0)
            return d;
    return NULL;
}

/* While playing, the position follows the clock up to the length, where the mode becomes stopped. */
static long position(Device *d)
{
    if (d->mode == PLAYING) {
        d->position = d->playFrom + (long)(now_ms() - d->startedAt);
        if (d->position >= d->length) {
            d->position = d->length;
            d->mode = STOPPED;
        }
    }
    return d->position;
}

static unsigned long le32(const unsigned char *p) { return (unsigned long)p[3] << 24 | p[2] << 16 | p[1] << 8 | p[0]; }

/* Length in milliseconds of an MP3 (first MPEG audio Layer III frame header and the file size) or
 * a WAV (its header); -1 for any other file. */
static long media_length(FILE *f)
{
    static const int kbps1[] = {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320};
    static const int kbps2[] = {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160};
    unsigned char h[12];
    long size, start = 0;
    int c, prev = 0;

    fseek(f, 0, SEEK_END);
    size = ftell(f);
    fseek(f, 0, SEEK_SET);
    if (fread(h, 1, 12, f) < 12)
        return -1;
    if (memcmp(h, "RIFF", 4) == 0 && memcmp(h + 8, "WAVE", 4) == 0) {
        unsigned long byteRate = 0;
        unsigned char chunk[16];
        while (fread(chunk, 1, 8, f) == 8) {
            unsigned long len = le32(chunk + 4);
            if (memcmp(chunk, "data", 4) == 0)
                return byteRate ? (long)(len * 1000.0 / byteRate) : -1;
            if (memcmp(chunk, "fmt ", 4) == 0 && len >= 16 && fread(chunk, 1, 16, f) == 16) {
                byteRate = le32(chunk + 8);
                len -= 16;
            }
            fseek(f, (long)(len + (len & 1)), SEEK_CUR);
        }
        return -1;
    }
    if (memcmp(h, "ID3", 3) == 0) /* ID3v2 tag: syncsafe size, a footer when flag 0x10 is set */
        start = 10 + ((h[6] & 0x7f) << 21 | (h[7] & 0x7f) << 14 | (h[8] & 0x7f) << 7 | (h[9] & 0x7f)) + (h[5] & 0x10 ? 10 : 0);
    fseek(f, start, SEEK_SET);
    while ((c = fgetc(f)) != EOF) {
        if (prev == 0xff && (c & 0xe0) == 0xe0) {
            unsigned char rest[2];
            int version = (c >> 3) & 3, layer = (c >> 1) & 3, bitrate, rate;
            if (fread(rest, 1, 2, f) < 2)
                return -1;
            bitrate = rest[0] >> 4;
            rate = (rest[0] >> 2) & 3;
            if (version != 1 && layer == 1 && bitrate > 0 && bitrate < 15 && rate < 3) {
                long audio = size - (ftell(f) - 4);
                int kbps = version == 3 ? kbps1[bitrate] : kbps2[bitrate];
                return (long)(audio * 8.0 / kbps);
            }
            fseek(f, -2, SEEK_CUR);
        }
        prev = c;
    }
    return -1;
}

static int reply(char *ret, unsigned int len, long value)
{
    if (ret && len > 0)
        snprintf(ret, len, "%ld", value);
    return 0;
}

static int parse_long(const char *s, long *out)
{
    char *end;
    if (!s)
        return MCIERR_MISSING_PARAMETER;
    *out = strtol(s, &end, 10);
    return *end || end == s ? MCIERR_BAD_INTEGER : 0;
}

/* Splits the command into words; a word in double quotes may hold spaces. */
static int split(char *s, char **words, int max)
{
    int n = 0;
    while (*s && n < max) {
        while (*s == ' ' || *s == '\t')
            s++;
        if (!*s)
            break;
        if (*s == '"') {
            words[n++] = ++s;
            while (*s && *s != '"')
                s++;
        } else {
            words[n++] = s;
            while (*s && *s != ' ' && *s != '\t')
                s++;
        }
        if (*s)
            *s++ = 0;
    }
    return n;
}

static int is(const char *word, const char *name) { return word && strcasecmp(word, name) == 0; }

static int open_device(char **w, int n)
{
    const char *alias = NULL;
    Device *d;
    FILE *f;
    long length;
    int i;
    for (i = 2; i + 1 < n; i += 2) {
        if (is(w[i], "alias"))
            alias = w[i + 1];
        else if (!is(w[i], "type") && !is(w[i], "parent"))
            return MCIERR_UNRECOGNIZED_KEYWORD;
    }
    if (n < 2 || !alias || strlen(alias) >= sizeof d->alias)
        return MCIERR_MISSING_PARAMETER;
    if (find(alias))
        return MCIERR_DUPLICATE_ALIAS;
    if (!(f = fopen(w[1], "rb")))
        return MCIERR_FILE_NOT_FOUND;
    length = media_length(f);
    fclose(f);
    if (length < 0)
        return MCIERR_INVALID_FILE;
    d = calloc(1, sizeof *d);
    strcpy(d->alias, alias);
    d->length = length;
    d->volume = d->left = d->right = 1000;
    d->next = devices;
    devices = d;
    return 0;
}

static void close_device(Device *d)
{
    Device **p;
    for (p = &devices; *p; p = &(*p)->next)
        if (*p == d) {
            *p = d->next;
            free(d);
            return;
        }
}

static int play(Device *d, char **w, int n)
{
    int i, err;
    position(d);
    for (i = 2; i < n; i++) {
        if (is(w[i], "from")) {
            long from;
            if ((err = parse_long(i + 1 < n ? w[++i] : NULL, &from)))
                return err;
            if (from < 0 || from > d->length)
                return MCIERR_OUTOFRANGE;
            d->position = from;
        } else if (!is(w[i], "notify")) {
            return MCIERR_UNRECOGNIZED_KEYWORD;
        }
    }
    d->mode = d->position < d->length ? PLAYING : STOPPED;
    d->playFrom = d->position;
    d->startedAt = now_ms();
    return 0;
}

static int status(Device *d, char **w, int n, char *ret, unsigned int len)
{
    static const char *modes[] = {"stopped", "playing", "paused"};
    const char *item = n > 2 ? w[2] : NULL;
    if (is(item, "length"))
        return reply(ret, len, d->length);
    if (is(item, "position"))
        return reply(ret, len, position(d));
    if (is(item, "mode")) {
        position(d);
        if (ret && len > 0)
            snprintf(ret, len, "%s", modes[d->mode]);
        return 0;
    }
    if (is(item, "volume"))
        return reply(ret, len, d->volume);
    if (n > 3 && is(w[3], "volume") && (is(item, "left") || is(item, "right")))
        return reply(ret, len, is(item, "left") ? d->left : d->right);
    return MCIERR_UNRECOGNIZED_KEYWORD;
}

/* setaudio A [left|right] volume to N */
static int setaudio(Device *d, char **w, int n)
{
    int *target = &d->volume, at = 2, err;
    long value;
    if (n > at && (is(w[at], "left") || is(w[at], "right")))
        target = is(w[at++], "left") ? &d->left : &d->right;
    if (at + 2 >= n || !is(w[at], "volume") || !is(w[at + 1], "to"))
        return MCIERR_UNRECOGNIZED_KEYWORD;
    if ((err = parse_long(w[at + 2], &value)))
        return err;
    if (value < 0 || value > 1000)
        return MCIERR_OUTOFRANGE;
    *target = (int)value;
    return 0;
}

int mciSendStringA(const char *command, char *ret, unsigned int len, void *callback)
{
    char buffer[1024], *w[16];
    Device *d;
    int n, err;
    long value;
    (void)callback;
    if (ret && len > 0)
        ret[0] = 0;
    if (!command || strlen(command) >= sizeof buffer)
        return MCIERR_UNRECOGNIZED_COMMAND;
    strcpy(buffer, command);
    n = split(buffer, w, 16);
    if (n == 0)
        return MCIERR_UNRECOGNIZED_COMMAND;
    if (is(w[0], "open"))
        return open_device(w, n);
    if (!is(w[0], "close") && !is(w[0], "play") && !is(w[0], "pause") && !is(w[0], "resume") && !is(w[0], "stop") &&
        !is(w[0], "seek") && !is(w[0], "status") && !is(w[0], "set") && !is(w[0], "setaudio"))
        return MCIERR_UNRECOGNIZED_COMMAND;
    if (!(d = find(n > 1 ? w[1] : NULL)))
        return MCIERR_INVALID_DEVICE_NAME;
    if (is(w[0], "close")) {
        close_device(d);
        return 0;
    }
    if (is(w[0], "play"))
        return play(d, w, n);
    if (is(w[0], "status"))
        return status(d, w, n, ret, len);
    if (is(w[0], "setaudio"))
        return setaudio(d, w, n);
    if (is(w[0], "set"))
        return n == 5 && is(w[2], "time") && is(w[3], "format") && (is(w[4], "milliseconds") || is(w[4], "ms")) ? 0 : MCIERR_UNRECOGNIZED_KEYWORD;
    position(d);
    if (is(w[0], "seek")) {
        if (n != 4 || !is(w[2], "to"))
            return MCIERR_UNRECOGNIZED_KEYWORD;
        if ((err = parse_long(w[3], &value)))
            return err;
        if (value < 0 || value > d->length)
            return MCIERR_OUTOFRANGE;
        d->position = value;
        d->mode = STOPPED;
    } else if (is(w[0], "pause")) {
        if (d->mode == PLAYING)
            d->mode = PAUSED;
    } else if (is(w[0], "resume")) {
        if (d->mode == PAUSED)
            return play(d, w, 2);
    } else {
        d->mode = STOPPED;
    }
    return 0;
}

int mciGetErrorStringA(int error, char *text, unsigned int len)
{
    const char *message;
    switch (error) {
    case MCIERR_INVALID_DEVICE_NAME: message = "The specified device is not open or is not recognized by MCI."; break;
    case MCIERR_UNRECOGNIZED_KEYWORD: message = "The driver cannot recognize the specified command parameter."; break;
    case MCIERR_UNRECOGNIZED_COMMAND: message = "The driver cannot recognize the specified command."; break;
    case MCIERR_BAD_INTEGER: message = "The specified integer is invalid for this command."; break;
    case MCIERR_MISSING_PARAMETER: message = "The specified command requires a parameter."; break;
    case MCIERR_FILE_NOT_FOUND: message = "The specified file cannot be found."; break;
    case MCIERR_OUTOFRANGE: message = "The specified parameter is out of range for the specified command."; break;
    case MCIERR_DUPLICATE_ALIAS: message = "The specified alias is already being used in this application."; break;
    case MCIERR_INVALID_FILE: message = "The specified file cannot be played on the specified MCI device."; break;
    default:
        if (text && len > 0)
            text[0] = 0;
        return 0;
    }
    if (text && len > 0)
        snprintf(text, len, "%s", message);
    return 1;
}

/* ---- Joystick ---- */

#define JOYERR_PARMS 165
#define JOYERR_UNPLUGGED 167

typedef struct {
    unsigned short wMid, wPid;
    char szPname[32];
    unsigned int wXmin, wXmax, wYmin, wYmax, wZmin, wZmax, wNumButtons, wPeriodMin, wPeriodMax;
    unsigned int wRmin, wRmax, wUmin, wUmax, wVmin, wVmax, wCaps, wMaxAxes, wNumAxes, wMaxButtons;
    char szRegKey[32], szOEMVxD[260];
} JOYCAPSA;

typedef struct {
    unsigned int dwSize, dwFlags, dwXpos, dwYpos, dwZpos, dwRpos, dwUpos, dwVpos;
    unsigned int dwButtons, dwButtonNumber, dwPOV, dwReserved1, dwReserved2;
} JOYINFOEX;

typedef struct {
    int pid, buttons;
    unsigned int pressed;
    char name[32];
} Pedal;

/* Number of the files that WINMM_JOYSTICK names. */
static unsigned int pedal_count(void)
{
    const char *paths = getenv("WINMM_JOYSTICK");
    unsigned int n = paths ? 1 : 0;
    for (; paths && *paths; paths++)
        n += *paths == ':';
    return n;
}

/* Reads pedal id's file; 0 when there is no such device. */
static int read_pedal(size_t id, Pedal *p)
{
    const char *paths = getenv("WINMM_JOYSTICK");
    char path[4096], line[256];
    size_t len;
    FILE *f;
    memset(p, 0, sizeof *p);
    if (id >= pedal_count())
        return 0;
    while (id-- > 0)
        paths = strchr(paths, ':') + 1;
    len = strcspn(paths, ":");
    if (len >= sizeof path)
        return 0;
    memcpy(path, paths, len);
    path[len] = 0;
    if (!(f = fopen(path, "r")))
        return 0;
    while (fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        if (strncmp(line, "pid=", 4) == 0)
            p->pid = atoi(line + 4);
        else if (strncmp(line, "buttons=", 8) == 0)
            p->buttons = atoi(line + 8);
        else if (strncmp(line, "name=", 5) == 0)
            snprintf(p->name, sizeof p->name, "%.31s", line + 5);
        else if (strncmp(line, "pressed=", 8) == 0) {
            char *s = line + 8, *end;
            long b;
            while ((b = strtol(s, &end, 10)), end != s) {
                if (b >= 1 && b <= 32)
                    p->pressed |= 1u << (b - 1);
                s = end;
            }
        }
    }
    fclose(f);
    return 1;
}

unsigned int joyGetNumDevs(void)
{
    return pedal_count();
}

unsigned int joyGetDevCapsA(size_t id, JOYCAPSA *caps, unsigned int size)
{
    Pedal p;
    if (!caps || size < sizeof *caps || !read_pedal(id, &p))
        return JOYERR_PARMS;
    memset(caps, 0, sizeof *caps);
    caps->wPid = (unsigned short)p.pid;
    memcpy(caps->szPname, p.name, sizeof caps->szPname);
    caps->wNumButtons = caps->wMaxButtons = (unsigned int)p.buttons;
    return 0;
}

unsigned int joyGetPosEx(unsigned int id, JOYINFOEX *info)
{
    Pedal p;
    if (!info)
        return JOYERR_PARMS;
    if (!read_pedal(id, &p))
        return JOYERR_UNPLUGGED;
    info->dwButtons = p.pressed;
    info->dwButtonNumber = (unsigned int)__builtin_popcount(p.pressed);
    return 0;
}
