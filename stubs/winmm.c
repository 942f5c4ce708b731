/* Stand-in for mciSendStringA of the Windows winmm.dll, built as libwinmm.so beside
 * ClipBoardTranslator.exe. It keeps the state of each opened wave file: open, close, play,
 * pause, stop, seek ... to start|end, and status ... mode|position|length (milliseconds). The
 * length comes from the WAV header and the position from the time played; no sound is made. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <time.h>

#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_DEVICE_OPEN 265
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_INVALID_FILE 296
#define MCIERR_OUT_OF_MEMORY 258

enum mode { STOPPED, PLAYING, PAUSED };

static struct device {
    char name[1024];
    long length, position, started;
    enum mode mode;
} devices[16];

static long now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000L + ts.tv_nsec / 1000000L;
}

/* Reads the next word or "quoted name" of *p into out. */
static void next_word(const char **p, char *out, size_t size)
{
    const char *s = *p;
    size_t n = 0;
    char end = ' ';
    while (*s == ' ')
        s++;
    if (*s == '"')
        end = *s++;
    while (*s && *s != end && n + 1 < size)
        out[n++] = *s++;
    out[n] = 0;
    if (*s == '"')
        s++;
    *p = s;
}

static struct device *find(const char *name)
{
    for (size_t i = 0; i < sizeof devices / sizeof *devices; i++)
        if (strcmp(devices[i].name, name) == 0)
            return &devices[i];
    return NULL;
}

/* The playing time so far; a device that reached its end is stopped there. */
static void update(struct device *d)
{
    if (d->mode != PLAYING)
        return;
    long t = now_ms();
    d->position += t - d->started;
    d->started = t;
    if (d->position >= d->length) {
        d->position = d->length;
        d->mode = STOPPED;
    }
}

/* Length in milliseconds from the "fmt " byte rate and the "data" size; -1 if not a WAV. */
static long wav_length(FILE *f)
{
    unsigned char h[12], c[8], fmt[16];
    uint32_t rate = 0;
    if (fread(h, 1, 12, f) != 12 || memcmp(h, "RIFF", 4) || memcmp(h + 8, "WAVE", 4))
        return -1;
    while (fread(c, 1, 8, f) == 8) {
        uint32_t size = c[4] | c[5] << 8 | c[6] << 16 | (uint32_t)c[7] << 24;
        if (!memcmp(c, "fmt ", 4)) {
            if (size < 16 || fread(fmt, 1, 16, f) != 16)
                return -1;
            rate = fmt[8] | fmt[9] << 8 | fmt[10] << 16 | (uint32_t)fmt[11] << 24;
            fseek(f, size - 16 + (size & 1), SEEK_CUR);
        } else if (!memcmp(c, "data", 4)) {
            long here = ftell(f);
            fseek(f, 0, SEEK_END);
            if (size > (uint64_t)(ftell(f) - here))  /* a streamed WAV's open-ended size */
                size = (uint32_t)(ftell(f) - here);
            return rate ? (long)((uint64_t)size * 1000 / rate) : -1;
        } else {
            fseek(f, size + (size & 1), SEEK_CUR);
        }
    }
    return -1;
}

int mciSendStringA(const char *command, char *ret, unsigned int retlen, intptr_t callback)
{
    char verb[32], name[1024], word[32], item[32];
    const char *p = command;
    struct device *d;
    (void)callback;
    next_word(&p, verb, sizeof verb);
    next_word(&p, name, sizeof name);
    if (strcmp(verb, "open") == 0) {
        FILE *f;
        long length;
        if (find(name))
            return MCIERR_DEVICE_OPEN;
        if (!(f = fopen(name, "rb")))
            return MCIERR_FILE_NOT_FOUND;
        length = wav_length(f);
        fclose(f);
        if (length < 0)
            return MCIERR_INVALID_FILE;
        if (!(d = find("")))
            return MCIERR_OUT_OF_MEMORY;
        memset(d, 0, sizeof *d);
        snprintf(d->name, sizeof d->name, "%s", name);
        d->length = length;
        return 0;
    }
    if (!name[0] || !(d = find(name)))
        return MCIERR_INVALID_DEVICE_NAME;
    update(d);
    if (strcmp(verb, "close") == 0) {
        d->name[0] = 0;
    } else if (strcmp(verb, "play") == 0) {
        if (d->position < d->length) {
            d->mode = PLAYING;
            d->started = now_ms();
        }
    } else if (strcmp(verb, "pause") == 0) {
        if (d->mode == PLAYING)
            d->mode = PAUSED;
    } else if (strcmp(verb, "stop") == 0) {
        d->mode = STOPPED;
    } else if (strcmp(verb, "seek") == 0) {
        next_word(&p, word, sizeof word);
        next_word(&p, item, sizeof item);
        if (strcmp(word, "to") || (strcmp(item, "start") && strcmp(item, "end")))
            return MCIERR_UNRECOGNIZED_COMMAND;
        d->position = strcmp(item, "start") == 0 ? 0 : d->length;
        d->mode = STOPPED;
    } else if (strcmp(verb, "status") == 0) {
        static const char *modes[] = {"stopped", "playing", "paused"};
        char answer[32];
        next_word(&p, item, sizeof item);
        if (strcmp(item, "mode") == 0)
            snprintf(answer, sizeof answer, "%s", modes[d->mode]);
        else if (strcmp(item, "position") == 0)
            snprintf(answer, sizeof answer, "%ld", d->position);
        else if (strcmp(item, "length") == 0)
            snprintf(answer, sizeof answer, "%ld", d->length);
        else
            return MCIERR_UNRECOGNIZED_COMMAND;
        if (ret && retlen > 0)
            snprintf(ret, retlen, "%s", answer);
    } else {
        return MCIERR_UNRECOGNIZED_COMMAND;
    }
    return 0;
}
