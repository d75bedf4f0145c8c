/* Stand-in for Windows' kernel32.dll (not to be had here), built as libkernel32.so: the two atom
 * functions modHotkeyManagement calls. Atoms count from 0xC000; equal strings, compared without
 * case, share one atom and one more reference. */
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define FIRST_ATOM 0xC000
#define ATOM_COUNT 0x4000

static char *names[ATOM_COUNT];
static int references[ATOM_COUNT];

int GlobalAddAtom(const char *name)
{
    int i, free_slot = -1;

    for (i = 0; i < ATOM_COUNT; i++) {
        if (names[i] && strcasecmp(names[i], name) == 0) {
            references[i]++;
            return FIRST_ATOM + i;
        }
        if (!names[i] && free_slot < 0)
            free_slot = i;
    }
    if (free_slot < 0)
        return 0;
    names[free_slot] = strdup(name);
    references[free_slot] = 1;
    return FIRST_ATOM + free_slot;
}

int GlobalDeleteAtom(int atom)
{
    int i = atom - FIRST_ATOM;

    if (i >= 0 && i < ATOM_COUNT && names[i] && --references[i] == 0) {
        free(names[i]);
        names[i] = NULL;
    }
    return 0;
}
