/* Stand-in for VXI-11.dll, the vendor's Windows library through which M4872AUpdate finds the
 * 4872 LAN-to-GPIB interface on the LAN and talks to it. No library and no unit are here, so
 * this simulates one unit in memory; src/App.config maps the decorated exports onto these names.
 * Only the members that the program calls are written.
 *
 * Settings (environment variables); the unit's starting values are read once, when first needed:
 *   VXI11_ADDRESS   the address the unit answers at (169.254.48.72); empty: no unit answers
 *   VXI11_REVISION  its revision, VXI11_MAC its MAC address (00204A304872),
 *   VXI11_SERIAL    its serial number (48721), VXI11_DATE its firmware date code (190815)
 *   VXI11_NEW_DATE  the date code of the firmware that image 100 carries (200227)
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define NO_UNIT -1   /* no unit at that address, or no connection open */
#define NO_FILE -2   /* the image is missing or unreadable */
#define NO_LINK -3   /* no such link open, or the lock is held by another link */
#define BAD_TYPE -4  /* no such bus status */
#define MAX_LINKS 8
#define FIELD 32

typedef struct { char revision[FIELD], mac[FIELD], serial[FIELD], date[FIELD]; } config;

static config live, saved;      /* what the unit runs with, and what survives a reboot */
static int started, connected, next_link = 1, locked_by;
static int links[MAX_LINKS];

static const char *setting(const char *name, const char *fallback)
{
    const char *value = getenv(name);
    return value ? value : fallback;
}

static void copy(char *to, const char *from)
{
    snprintf(to, FIELD, "%s", from);
}

static void start(void)
{
    if (started) return;
    started = 1;
    copy(saved.revision, setting("VXI11_REVISION", "R-00.02"));
    copy(saved.mac, setting("VXI11_MAC", "00204A304872"));
    copy(saved.serial, setting("VXI11_SERIAL", "48721"));
    copy(saved.date, setting("VXI11_DATE", "190815"));
    live = saved;
}

static const char *address(void)
{
    return setting("VXI11_ADDRESS", "169.254.48.72");
}

static int at_unit(const char *name)
{
    return *address() && strcmp(name, address()) == 0;
}

/* The caller's preset text gives the room: a reply never goes past it. */
static void reply(char *buffer, const char *text, int terminate)
{
    size_t room = strlen(buffer), n = strlen(text);
    if (terminate) {
        if (room == 0) return;
        room--;
    }
    if (n > room) n = room;
    memcpy(buffer, text, n);
    if (terminate) buffer[n] = '\0';
}

/* Action 0 reads a value into the caller's buffer, with no NUL: the program compares the whole
 * buffer. Action 1 writes one; trailing spaces are not part of it. */
static short value(int action, char *buffer, char *field)
{
    start();
    if (!connected) return NO_UNIT;
    if (action == 0) {
        reply(buffer, field, 0);
    } else {
        size_t n = strlen(buffer);
        while (n > 0 && buffer[n - 1] == ' ') n--;
        snprintf(field, FIELD, "%.*s", (int)n, buffer);
    }
    return 0;
}

static int *find_link(int link)
{
    for (int i = 0; link != 0 && i < MAX_LINKS; i++)
        if (links[i] == link) return &links[i];
    return NULL;
}

int findVXIserver(int entry, char *name)
{
    if (entry > 0) return -1;   /* one unit: there is no next */
    if (!*address()) return 0;
    reply(name, address(), 1);
    return 1;
}

int initEth488(char *name)
{
    start();
    if (!at_unit(name)) return NO_UNIT;
    connected = 1;
    return 0;
}

void disconnectEth488(void)
{
    connected = 0;
}

short idnReply(char *buffer)
{
    char text[160];
    start();
    if (!connected) return NO_UNIT;
    snprintf(text, sizeof text, "Contoso Instruments,4872,%s,%s,%s",
             live.revision, live.serial, live.date);
    reply(buffer, text, 1);
    return 0;
}

short mac_address(int action, char *mac) { return value(action, mac, live.mac); }
short fw_revision(int action, char *revision) { return value(action, revision, live.revision); }
short serial_number(int action, char *serial) { return value(action, serial, live.serial); }

/* Image 100 is program space 0: new firmware, and the unit forgets its MAC address and serial
 * number until they are written again. Flash memory keeps all of it across a reboot. */
short flash_file(int image, char *filename)
{
    char chunk[4096];
    FILE *file;
    start();
    if (!connected) return NO_UNIT;
    file = fopen(filename, "rb");
    if (!file) return NO_FILE;
    while (fread(chunk, 1, sizeof chunk, file) == sizeof chunk) {}
    if (ferror(file)) {
        fclose(file);
        return NO_FILE;
    }
    fclose(file);
    if (image == 100) {
        copy(live.date, setting("VXI11_NEW_DATE", "200227"));
        live.mac[0] = live.serial[0] = '\0';
        copy(saved.date, live.date);
        saved.mac[0] = saved.serial[0] = '\0';
    }
    return 0;
}

short commit_config(void)
{
    start();
    if (!connected) return NO_UNIT;
    saved = live;
    return 0;
}

short reboot(void)
{
    start();
    if (!connected) return NO_UNIT;
    live = saved;
    connected = locked_by = 0;
    memset(links, 0, sizeof links);
    return 0;
}

short create_link(char *server, int pad, int sad, int lock, int *link)
{
    int *free_slot = NULL;
    start();
    if (!at_unit(server)) return NO_UNIT;
    for (int i = 0; i < MAX_LINKS && !free_slot; i++)
        if (links[i] == 0) free_slot = &links[i];
    if (!free_slot) return NO_LINK;
    connected = 1;
    *free_slot = *link = next_link++;
    if (lock) locked_by = *link;
    return 0;
}

short destroy_link(int link)
{
    int *slot = find_link(link);
    if (!slot) return NO_LINK;
    if (locked_by == link) locked_by = 0;
    *slot = 0;
    return 0;
}

short device_lock(int link, int flags, int timeout)
{
    if (!find_link(link) || (locked_by && locked_by != link)) return NO_LINK;
    locked_by = link;
    return 0;
}

short device_unlock(int link)
{
    if (!find_link(link) || locked_by != link) return NO_LINK;
    locked_by = 0;
    return 0;
}

/* The unit is system controller and controller in charge at bus address 0 of a quiet bus:
 * 1 REN, 2 SRQ, 3 NDAC, 4 system controller, 5 controller in charge, 6 talker, 7 listener,
 * 8 bus address. */
short queryBusStatus(int link, int type, int *result)
{
    static const int status[] = { 0, 0, 0, 0, 1, 1, 0, 0, 0 };
    if (!find_link(link)) return NO_LINK;
    if (type < 1 || type > 8) return BAD_TYPE;
    *result = status[type];
    return 0;
}
