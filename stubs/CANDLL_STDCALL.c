/* Stand-in for CANDLL_STDCALL.dll, the CAN adapter's driver, and for the adapter it drives:
   an adapter on a bus that hears its own frames, so a frame written is read back in the order
   written. Built by gcc as libCANDLL_STDCALL.so, which Mono finds for "CANDLL_STDCALL.dll". */
#include <stdint.h>
#include <string.h>
#include <time.h>

typedef struct {
    uint32_t Id;
    uint8_t Size;
    uint8_t Data[8];
    uint8_t Flags;
    uint16_t Timestamp;
} CAN_MSG;

#define CHANNELS 8
#define FRAMES 64 /* the adapter's receive buffer; when full, the oldest frame is lost */

typedef struct {
    int open;
    char port[16];
    CAN_MSG frames[FRAMES];
    int first, count;
} CHANNEL;

static CHANNEL channels[CHANNELS];

/* The channel of an open handle, or NULL. */
static CHANNEL *channel(int Handle)
{
    return Handle >= 1 && Handle <= CHANNELS && channels[Handle - 1].open ? &channels[Handle - 1] : NULL;
}

/* A port is named COM followed by a number. */
static int valid_port(const char *name)
{
    if (strncmp(name, "COM", 3) != 0 || !name[3] || strlen(name) >= sizeof channels[0].port)
        return 0;
    for (name += 3; *name; name++)
        if (*name < '0' || *name > '9')
            return 0;
    return 1;
}

/* Returns the handle of the channel, or -2 when the port can't be opened. */
int CAN_Open(char *ComPort, char *szBitrate, char *acceptance_code, char *acceptance_mask, void *flags, int Mode)
{
    int i, free = -1;
    if (!valid_port(ComPort))
        return -2;
    for (i = CHANNELS - 1; i >= 0; i--) {
        if (channels[i].open && strcmp(channels[i].port, ComPort) == 0)
            return -2;
        if (!channels[i].open)
            free = i;
    }
    if (free < 0)
        return -2;
    channels[free].open = 1;
    channels[free].first = channels[free].count = 0;
    strcpy(channels[free].port, ComPort);
    return free + 1;
}

/* Returns 1, or -4 when the handle is not open; frames not read are dropped. */
int CAN_Close(int Handle)
{
    CHANNEL *c = channel(Handle);
    if (!c)
        return -4;
    c->open = 0;
    return 1;
}

/* Returns 1, or -4 when the handle is not open. The frame is heard back, stamped with the
   millisecond clock. */
int CAN_Write(int Handle, CAN_MSG *msg)
{
    struct timespec now;
    CAN_MSG *frame;
    CHANNEL *c = channel(Handle);
    if (!c)
        return -4;
    if (c->count == FRAMES) {
        c->first = (c->first + 1) % FRAMES;
        c->count--;
    }
    clock_gettime(CLOCK_MONOTONIC, &now);
    frame = &c->frames[(c->first + c->count++) % FRAMES];
    *frame = *msg;
    frame->Timestamp = (uint16_t)(now.tv_sec * 1000 + now.tv_nsec / 1000000);
    return 1;
}

/* Returns 1 with the oldest frame, -5 when no frame waits, or -4 when the handle is not open. */
int CAN_Read(int Handle, CAN_MSG *msg)
{
    CHANNEL *c = channel(Handle);
    if (!c)
        return -4;
    if (c->count == 0)
        return -5;
    *msg = c->frames[c->first];
    c->first = (c->first + 1) % FRAMES;
    c->count--;
    return 1;
}
