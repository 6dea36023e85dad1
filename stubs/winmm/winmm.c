/*
 * Stand-in for Windows' winmm.dll (mciSendString only), built as libwinmm.so
 * so that Mono resolves the program's Declare "winmm.dll" to it.
 *
 * It answers the MCI command strings that ClassPlayer sends:
 *   open "file" [type T] alias A, close A, set A time format milliseconds,
 *   status A length|position|mode, play A [from N], pause A, stop A,
 *   setaudio A volume to N
 * It makes no sound (there is no audio device here); it keeps the device's
 * bookkeeping: the length is read from the file (MP3 through libmpg123,
 * MIDI through libsmf) and the position runs with the clock while playing,
 * stopping at the length.
 */
#include <mpg123.h>
#include <smf.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define MCIERR_UNRECOGNIZED_KEYWORD 259
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_MISSING_PARAMETER 273
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_OUTOFRANGE 282
#define MCIERR_DUPLICATE_ALIAS 289
#define MCIERR_INVALID_FILE 296
#define MAX_DEVICES 16
#define MAX_TOKENS 16

typedef struct {
    int used;
    char alias[128];
    long length;   /* ms */
    long position; /* ms, at the time 'started' */
    double started;
    int playing;
    int paused;
    int volume;
} device_t;

static device_t devices[MAX_DEVICES];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static double now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000.0 + ts.tv_nsec / 1000000.0;
}

static device_t *find_device(const char *alias)
{
    for (int i = 0; i < MAX_DEVICES; i++)
        if (devices[i].used && strcasecmp(devices[i].alias, alias) == 0)
            return &devices[i];
    return NULL;
}

/* The current position; a device that reaches its length stops there. */
static long current_position(device_t *d)
{
    if (d->playing) {
        long p = d->position + (long)(now_ms() - d->started);
        if (p < d->length)
            return p;
        d->playing = 0;
        d->position = d->length;
    }
    return d->position;
}

static long mp3_length(const char *path)
{
    long ms = -1, rate;
    int channels, encoding;
    mpg123_handle *mh = mpg123_new(NULL, NULL);
    if (mh == NULL)
        return -1;
    if (mpg123_open(mh, path) == MPG123_OK &&
        mpg123_getformat(mh, &rate, &channels, &encoding) == MPG123_OK &&
        mpg123_scan(mh) == MPG123_OK) {
        off_t samples = mpg123_length(mh);
        if (samples > 0 && rate > 0)
            ms = (long)(samples * 1000 / rate);
    }
    mpg123_close(mh);
    mpg123_delete(mh);
    return ms;
}

static long midi_length(const char *path)
{
    smf_t *smf = smf_load(path);
    if (smf == NULL)
        return -1;
    long ms = (long)(smf_get_length_seconds(smf) * 1000.0);
    smf_delete(smf);
    return ms;
}

/* Reads the file's length in ms: a MIDI file by its header, anything else as MP3. */
static int open_file(const char *windows_path, long *length)
{
    char path[4096], magic[4] = {0};
    snprintf(path, sizeof path, "%s", windows_path);
    for (char *c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    FILE *f = fopen(path, "rb");
    if (f == NULL)
        return MCIERR_FILE_NOT_FOUND;
    size_t n = fread(magic, 1, 4, f);
    fclose(f);
    *length = (n == 4 && memcmp(magic, "MThd", 4) == 0) ? midi_length(path) : mp3_length(path);
    return *length > 0 ? 0 : MCIERR_INVALID_FILE;
}

/* Splits the command into words; a quoted word keeps its spaces. */
static int tokenize(char *s, char **tokens)
{
    int n = 0;
    while (*s && n < MAX_TOKENS) {
        while (*s == ' ' || *s == '\t')
            s++;
        if (*s == '\0')
            break;
        if (*s == '"') {
            tokens[n++] = ++s;
            while (*s && *s != '"')
                s++;
        } else {
            tokens[n++] = s;
            while (*s && *s != ' ' && *s != '\t')
                s++;
        }
        if (*s)
            *s++ = '\0';
    }
    return n;
}

static int command_open(char **t, int n)
{
    const char *alias = NULL;
    for (int i = 2; i + 1 < n; i++)
        if (strcasecmp(t[i], "alias") == 0)
            alias = t[i + 1];
    if (n < 2 || alias == NULL)
        return MCIERR_MISSING_PARAMETER;
    if (find_device(alias) != NULL)
        return MCIERR_DUPLICATE_ALIAS;
    long length;
    int result = open_file(t[1], &length);
    if (result != 0)
        return result;
    for (int i = 0; i < MAX_DEVICES; i++) {
        if (!devices[i].used) {
            memset(&devices[i], 0, sizeof devices[i]);
            devices[i].used = 1;
            devices[i].length = length;
            devices[i].volume = 1000;
            snprintf(devices[i].alias, sizeof devices[i].alias, "%s", alias);
            return 0;
        }
    }
    return MCIERR_UNRECOGNIZED_COMMAND;
}

static int command_status(device_t *d, char **t, int n, char *buffer, int size)
{
    if (n < 3)
        return MCIERR_MISSING_PARAMETER;
    char answer[64];
    long position = current_position(d);
    if (strcasecmp(t[2], "length") == 0)
        snprintf(answer, sizeof answer, "%ld", d->length);
    else if (strcasecmp(t[2], "position") == 0)
        snprintf(answer, sizeof answer, "%ld", position);
    else if (strcasecmp(t[2], "mode") == 0)
        snprintf(answer, sizeof answer, "%s", d->playing ? "playing" : d->paused ? "paused" : "stopped");
    else if (strcasecmp(t[2], "volume") == 0)
        snprintf(answer, sizeof answer, "%d", d->volume);
    else
        return MCIERR_UNRECOGNIZED_KEYWORD;
    if (buffer != NULL && size > 0)
        snprintf(buffer, (size_t)size, "%s", answer);
    return 0;
}

static int command_play(device_t *d, char **t, int n)
{
    long from = current_position(d);
    for (int i = 2; i + 1 < n; i++)
        if (strcasecmp(t[i], "from") == 0)
            from = atol(t[i + 1]);
    if (from < 0 || from > d->length)
        return MCIERR_OUTOFRANGE;
    d->position = from;
    d->started = now_ms();
    d->playing = from < d->length;
    d->paused = 0;
    return 0;
}

static int execute(char **t, int n, char *buffer, int size)
{
    if (n < 2)
        return MCIERR_UNRECOGNIZED_COMMAND;
    if (strcasecmp(t[0], "open") == 0)
        return command_open(t, n);
    device_t *d = find_device(t[1]);
    if (d == NULL)
        return MCIERR_INVALID_DEVICE_NAME;
    if (strcasecmp(t[0], "close") == 0) {
        d->used = 0;
        return 0;
    }
    if (strcasecmp(t[0], "set") == 0)
        return 0;
    if (strcasecmp(t[0], "status") == 0)
        return command_status(d, t, n, buffer, size);
    if (strcasecmp(t[0], "play") == 0)
        return command_play(d, t, n);
    if (strcasecmp(t[0], "pause") == 0 || strcasecmp(t[0], "stop") == 0) {
        d->position = current_position(d);
        d->paused = d->playing && strcasecmp(t[0], "pause") == 0;
        d->playing = 0;
        return 0;
    }
    if (strcasecmp(t[0], "setaudio") == 0 && n == 5 && strcasecmp(t[2], "volume") == 0) {
        d->volume = atoi(t[4]);
        return 0;
    }
    return MCIERR_UNRECOGNIZED_COMMAND;
}

int mciSendStringA(const char *command, char *buffer, int size, void *hwnd_callback)
{
    (void)hwnd_callback;
    char copy[4096], *tokens[MAX_TOKENS];
    snprintf(copy, sizeof copy, "%s", command);
    if (buffer != NULL && size > 0)
        buffer[0] = '\0';
    pthread_mutex_lock(&lock);
    int result = execute(tokens, tokenize(copy, tokens), buffer, size);
    pthread_mutex_unlock(&lock);
    return result;
}
